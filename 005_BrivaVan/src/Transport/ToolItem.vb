' Holds one item's settings: string, Integer and Boolean values, each kept in a private field
' behind a public property that XmlSerializer maps to an XML attribute of the same name. Every
' setter follows one path: a value equal to the stored one is ignored, PropertyChange from Base
' receives the new and old values and may veto, then the setter marks the object dirty, stores the
' value and calls Validate. The setters share only the _IsDirty flag, which any accepted change
' sets and none of them clears. The call order matters: PropertyChange must see the old value
' before it is overwritten, and Validate must run after the field holds the new one.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Transport

Namespace Transport
Partial Public Class ToolItem
    Inherits Base
    Implements IConvertible
#Region " Private Declarations "
#Region " Internal Declarations "
    ''' <summary>
    ''' Backing fields start at their type defaults: strings as Nothing, Integers as 0, Booleans as
    ''' False. The properties below only change them through the guarded setters, so a default can
    ''' be replaced only by a different value that PropertyChange does not cancel.
    ''' </summary>
    Private _gWidth As String
    Private _iCausesValidation As Boolean
    Private _iClientSideOnClick As String
    Private _iCssDown As String
    Private _iCssOver As String
    Private _iHeight As String
    Private _GroupID As String
    Private _iID As String
    Private _iImage As String
    Private _iImageDown As String
    Private _iImageOver As String
    Private _iIsDisabled As Boolean
    ''' <summary>
    ''' Plain Integer with no range check in this part; any value, negative ones included, is stored
    ''' if PropertyChange allows it.
    ''' </summary>
    Private _iItemType As Integer
    Private _iShortCut As String
    Private _iLIcon As String
    Private _iLIconDown As String
    Private _iLIconOver As String
    ''' <summary>
    ''' Icon sizes are Integers, unlike gWidth, iHeight and iWidth, which are strings, so those
    ''' three are compared as text and the icon sizes numerically.
    ''' </summary>
    Private _iLIconWidth As Integer
    Private _iLIconHeight As Integer
    Private _iRIcon As String
    Private _iRIconDown As String
    Private _iRIconOver As String
    Private _iRIconWidth As Integer
    Private _iRIconHeight As Integer
    ''' <summary>
    ''' NoWrap and GroupID carry no "i" prefix, and their XML attribute names follow the property
    ''' names exactly as written.
    ''' </summary>
    Private _NoWrap As Boolean
    Private _iSearchText As String
    Private _iSCssDown As String
    Private _iSCssOver As String
    Private _iSImage As String
    Private _iSImageDown As String
    Private _iSImageOver As String
    Private _iSLIcon As String
    Private _iSLIconDown As String
    Private _iSLIconOver As String
    Private _iSRIcon As String
    Private _iSRIconDown As String
    Private _iSRIconOver As String
    Private _iURLTarget As String
    Private _iCss As String
    Private _iSCss As String
    Private _iTextAlign As Integer
    Private _iWidth As String
#End Region
#End Region
#Region " Public Properties "
    ''' <summary>
    ''' The XmlAttribute name fixes the attribute in serialized XML; renaming this string makes XML
    ''' written earlier no longer fill the property on read.
    ''' </summary>
    <Description(""), XmlAttribute("gWidth")> _
    Public Property gWidth() As String
        Get
            Return _gWidth
        End Get
        Set(ByVal Value As String)
            ' In Visual Basic, comparing strings with <> treats Nothing and "" as equal. On a
            ' fresh object, where _gWidth is Nothing, setting "" is therefore a no-op:
            ' PropertyChange is not called, the object is not marked dirty and the field stays
            ' Nothing.
            If Value <> _gWidth Then
                ' cancel starts False, so the change is applied unless PropertyChange sets
                ' the flag. When it comes back True, the field, the dirty flag and validation are
                ' all left as they were.
                Dim cancel As Boolean = False
                ' The property name is passed as a literal and must be kept in step with the
                ' property if it is renamed, since it is the only thing telling PropertyChange
                ' which value is changing.
                PropertyChange(Me, "gWidth", Value, _gWidth, cancel)
                If Not cancel Then
                    ' Dirty is set before the field is stored and before Validate runs, so if
                    ' Validate throws, the new value and the dirty flag are already in place.
                    _IsDirty = True
                    _gWidth = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean attributes are written as "true" or "false". Because Boolean is a value type,
    ''' XmlSerializer emits this attribute even when it holds the default False.
    ''' </summary>
    <XmlAttribute("iCausesValidation"), Description("")> _
    Public Property iCausesValidation() As Boolean
        Get
            Return _iCausesValidation
        End Get
        Set(ByVal Value As Boolean)
            ' On a fresh object, assigning False matches the default and changes nothing.
            ' Assigning True calls PropertyChange with True as the new value and False as the old
            ' one.
            If Value <> _iCausesValidation Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iCausesValidation", Value, _iCausesValidation, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iCausesValidation = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Strings are stored exactly as given, with no trimming or case folding, so "x" and " x" count
    ''' as different values and each such change passes through PropertyChange.
    ''' </summary>
    <XmlAttribute("iClientSideOnClick"), Description("")> _
    Public Property iClientSideOnClick() As String
        Get
            Return _iClientSideOnClick
        End Get
        Set(ByVal Value As String)
            If Value <> _iClientSideOnClick Then
                Dim cancel As Boolean = False
                ' _iClientSideOnClick is read here before the assignment further down, so the
                ' old-value argument is the value being replaced.
                PropertyChange(Me, "iClientSideOnClick", Value, _iClientSideOnClick, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iClientSideOnClick = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' When XmlSerializer reads an object back, it calls this setter for each attribute present. A
    ''' non-empty value therefore runs PropertyChange, sets dirty and calls Validate during loading.
    ''' </summary>
    <XmlAttribute("iCssDown"), Description("")> _
    Public Property iCssDown() As String
        Get
            Return _iCssDown
        End Get
        Set(ByVal Value As String)
            ' String <> follows the project's Option Compare setting. Under Binary, changing "Btn"
            ' to "btn" counts as a change; under Text it does not, and the setter returns without
            ' effect.
            If Value <> _iCssDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iCssDown", Value, _iCssDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iCssDown = Value
                    ' Validate runs once per accepted property change, so setting several
                    ' properties in a row validates several times, each time with the fields
                    ' assigned so far.
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A cancelled change does not clear the dirty flag either, so an object already dirty from an
    ''' earlier change stays dirty.
    ''' </summary>
    <XmlAttribute("iCssOver"), Description("")> _
    Public Property iCssOver() As String
        Get
            Return _iCssOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iCssOver Then
                Dim cancel As Boolean = False
                ' With cancel left False, the code below applies the change unconditionally;
                ' cancel is the only veto the setter checks.
                PropertyChange(Me, "iCssOver", Value, _iCssOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iCssOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Height is a string, so "20" to "020" counts as a change, even though both read as the same
    ''' number.
    ''' </summary>
    <Description(""), XmlAttribute("iHeight")> _
    Public Property iHeight() As String
        Get
            Return _iHeight
        End Get
        Set(ByVal Value As String)
            If Value <> _iHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iHeight", Value, _iHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iHeight = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' No format or uniqueness check is made on GroupID here; any string is accepted unless
    ''' PropertyChange cancels it.
    ''' </summary>
    <Description(""), XmlAttribute("GroupID")> _
    Public Property GroupID() As String
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As String)
            If Value <> _GroupID Then
                Dim cancel As Boolean = False
                ' Because _GroupID is passed as the old value, a handler can compare old and new
                ' values, for example when moving the item from one group to another.
                PropertyChange(Me, "GroupID", Value, _GroupID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _GroupID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' As with the other strings, assigning "" to an iID that is Nothing, or Nothing to one that is
    ''' "", is treated as equal and leaves the stored form unchanged.
    ''' </summary>
    <XmlAttribute("iID"), Description("")> _
    Public Property iID() As String
        Get
            Return _iID
        End Get
        Set(ByVal Value As String)
            If Value <> _iID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iID", Value, _iID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A string attribute whose field is Nothing is omitted by XmlSerializer, while "" is written
    ''' as an empty attribute. Since the setter treats the two as equal, which one is stored depends
    ''' on how the field was first set.
    ''' </summary>
    <Description(""), XmlAttribute("iImage")> _
    Public Property iImage() As String
        Get
            Return _iImage
        End Get
        Set(ByVal Value As String)
            If Value <> _iImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iImage", Value, _iImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iImage = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern as iImage, under its own attribute name.
    ''' </summary>
    <Description(""), XmlAttribute("iImageDown")> _
    Public Property iImageDown() As String
        Get
            Return _iImageDown
        End Get
        Set(ByVal Value As String)
            ' Worked case: with _iImageDown = "a.gif", assigning "a.gif" again returns at once,
            ' while "b.gif" calls PropertyChange with "b.gif" and "a.gif".
            If Value <> _iImageDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iImageDown", Value, _iImageDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iImageDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The name passed to PropertyChange below is "iImageOver", matching this attribute.
    ''' </summary>
    <XmlAttribute("iImageOver"), Description("")> _
    Public Property iImageOver() As String
        Get
            Return _iImageOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iImageOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iImageOver", Value, _iImageOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iImageOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Toggling True and then back to False makes two accepted changes: PropertyChange runs twice
    ''' and the object stays dirty even though the value returns to where it began.
    ''' </summary>
    <XmlAttribute("iIsDisabled"), Description("")> _
    Public Property iIsDisabled() As Boolean
        Get
            Return _iIsDisabled
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _iIsDisabled Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iIsDisabled", Value, _iIsDisabled, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iIsDisabled = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer compared numerically; on a fresh object setting 0 is a no-op, and any other value,
    ''' negative included, goes to PropertyChange.
    ''' </summary>
    <XmlAttribute("iItemType"), Description("")> _
    Public Property iItemType() As Integer
        Get
            Return _iItemType
        End Get
        Set(ByVal Value As Integer)
            ' No mapping from number to meaning exists in this part; the value is stored as given.
            If Value <> _iItemType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iItemType", Value, _iItemType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iItemType = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shortcut text is stored as a raw string with no parsing or validation here beyond whatever
    ''' Validate does.
    ''' </summary>
    <XmlAttribute("iShortCut"), Description("")> _
    Public Property iShortCut() As String
        Get
            Return _iShortCut
        End Get
        Set(ByVal Value As String)
            If Value <> _iShortCut Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iShortCut", Value, _iShortCut, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iShortCut = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Left-icon normal state; the Down and Over properties that follow use the same guarded setter
    ''' with their own fields.
    ''' </summary>
    <Description(""), XmlAttribute("iLIcon")> _
    Public Property iLIcon() As String
        Get
            Return _iLIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _iLIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIcon", Value, _iLIcon, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iLIcon = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting this property has no effect on iLIcon or iLIconOver; each field is set on its own.
    ''' </summary>
    <XmlAttribute("iLIconDown"), Description("")> _
    Public Property iLIconDown() As String
        Get
            Return _iLIconDown
        End Get
        Set(ByVal Value As String)
            If Value <> _iLIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconDown", Value, _iLIconDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iLIconDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern; the literal "iLIconOver" must match the property name.
    ''' </summary>
    <Description(""), XmlAttribute("iLIconOver")> _
    Public Property iLIconOver() As String
        Get
            Return _iLIconOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iLIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconOver", Value, _iLIconOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iLIconOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Numeric size: 0 is both the default and a no-op target on a fresh object, and negative
    ''' values are not rejected in this setter.
    ''' </summary>
    <Description(""), XmlAttribute("iLIconWidth")> _
    Public Property iLIconWidth() As Integer
        Get
            Return _iLIconWidth
        End Get
        Set(ByVal Value As Integer)
            If Value <> _iLIconWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconWidth", Value, _iLIconWidth, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iLIconWidth = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changing width and height takes two separate setter calls, with Validate running after each,
    ''' so Validate first sees the new height alongside the old width.
    ''' </summary>
    <XmlAttribute("iLIconHeight"), Description("")> _
    Public Property iLIconHeight() As Integer
        Get
            Return _iLIconHeight
        End Get
        Set(ByVal Value As Integer)
            If Value <> _iLIconHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconHeight", Value, _iLIconHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iLIconHeight = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Right-icon normal state; it mirrors iLIcon field for field.
    ''' </summary>
    <Description(""), XmlAttribute("iRIcon")> _
    Public Property iRIcon() As String
        Get
            Return _iRIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _iRIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIcon", Value, _iRIcon, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iRIcon = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under the "iRIconDown" attribute name.
    ''' </summary>
    <XmlAttribute("iRIconDown"), Description("")> _
    Public Property iRIconDown() As String
        Get
            Return _iRIconDown
        End Get
        Set(ByVal Value As String)
            If Value <> _iRIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconDown", Value, _iRIconDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iRIconDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern; the old value passed is _iRIconOver as it stood before the assignment.
    ''' </summary>
    <Description(""), XmlAttribute("iRIconOver")> _
    Public Property iRIconOver() As String
        Get
            Return _iRIconOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iRIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconOver", Value, _iRIconOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iRIconOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer width with default 0; it is compared numerically, unlike the string widths.
    ''' </summary>
    <XmlAttribute("iRIconWidth"), Description("")> _
    Public Property iRIconWidth() As Integer
        Get
            Return _iRIconWidth
        End Get
        Set(ByVal Value As Integer)
            If Value <> _iRIconWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconWidth", Value, _iRIconWidth, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iRIconWidth = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' As with the left icon, height and width are set and validated separately.
    ''' </summary>
    <XmlAttribute("iRIconHeight"), Description("")> _
    Public Property iRIconHeight() As Integer
        Get
            Return _iRIconHeight
        End Get
        Set(ByVal Value As Integer)
            If Value <> _iRIconHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconHeight", Value, _iRIconHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iRIconHeight = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean with default False, written to XML whatever its value because it is a value type.
    ''' </summary>
    <Description(""), XmlAttribute("NoWrap")> _
    Public Property NoWrap() As Boolean
        Get
            Return _NoWrap
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _NoWrap Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "NoWrap", Value, _NoWrap, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _NoWrap = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored verbatim; a change only in letter case counts as a change exactly as far as Option
    ''' Compare allows.
    ''' </summary>
    <XmlAttribute("iSearchText"), Description("")> _
    Public Property iSearchText() As String
        Get
            Return _iSearchText
        End Get
        Set(ByVal Value As String)
            If Value <> _iSearchText Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSearchText", Value, _iSearchText, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSearchText = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The "S" variants from here on follow the same pattern as their unprefixed counterparts but
    ''' keep separate fields, so setting one never touches the other.
    ''' </summary>
    <Description(""), XmlAttribute("iSCssDown")> _
    Public Property iSCssDown() As String
        Get
            Return _iSCssDown
        End Get
        Set(ByVal Value As String)
            If Value <> _iSCssDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSCssDown", Value, _iSCssDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSCssDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under the "iSCssOver" attribute name.
    ''' </summary>
    <Description(""), XmlAttribute("iSCssOver")> _
    Public Property iSCssOver() As String
        Get
            Return _iSCssOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iSCssOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSCssOver", Value, _iSCssOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSCssOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern; the literal passed to PropertyChange is "iSImage".
    ''' </summary>
    <XmlAttribute("iSImage"), Description("")> _
    Public Property iSImage() As String
        Get
            Return _iSImage
        End Get
        Set(ByVal Value As String)
            If Value <> _iSImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSImage", Value, _iSImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSImage = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern for the down-state image of the "S" set.
    ''' </summary>
    <XmlAttribute("iSImageDown"), Description("")> _
    Public Property iSImageDown() As String
        Get
            Return _iSImageDown
        End Get
        Set(ByVal Value As String)
            If Value <> _iSImageDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSImageDown", Value, _iSImageDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSImageDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern for the over-state image of the "S" set.
    ''' </summary>
    <Description(""), XmlAttribute("iSImageOver")> _
    Public Property iSImageOver() As String
        Get
            Return _iSImageOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iSImageOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSImageOver", Value, _iSImageOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSImageOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern; independent of iLIcon.
    ''' </summary>
    <Description(""), XmlAttribute("iSLIcon")> _
    Public Property iSLIcon() As String
        Get
            Return _iSLIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _iSLIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSLIcon", Value, _iSLIcon, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSLIcon = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under "iSLIconDown".
    ''' </summary>
    <XmlAttribute("iSLIconDown"), Description("")> _
    Public Property iSLIconDown() As String
        Get
            Return _iSLIconDown
        End Get
        Set(ByVal Value As String)
            If Value <> _iSLIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSLIconDown", Value, _iSLIconDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSLIconDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under "iSLIconOver".
    ''' </summary>
    <Description(""), XmlAttribute("iSLIconOver")> _
    Public Property iSLIconOver() As String
        Get
            Return _iSLIconOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iSLIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSLIconOver", Value, _iSLIconOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSLIconOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern; independent of iRIcon.
    ''' </summary>
    <XmlAttribute("iSRIcon"), Description("")> _
    Public Property iSRIcon() As String
        Get
            Return _iSRIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _iSRIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSRIcon", Value, _iSRIcon, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSRIcon = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under "iSRIconDown".
    ''' </summary>
    <Description(""), XmlAttribute("iSRIconDown")> _
    Public Property iSRIconDown() As String
        Get
            Return _iSRIconDown
        End Get
        Set(ByVal Value As String)
            If Value <> _iSRIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSRIconDown", Value, _iSRIconDown, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSRIconDown = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under "iSRIconOver".
    ''' </summary>
    <XmlAttribute("iSRIconOver"), Description("")> _
    Public Property iSRIconOver() As String
        Get
            Return _iSRIconOver
        End Get
        Set(ByVal Value As String)
            If Value <> _iSRIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSRIconOver", Value, _iSRIconOver, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSRIconOver = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as a raw string; the setter does not check it against any fixed set of values.
    ''' </summary>
    <Description(""), XmlAttribute("iURLTarget")> _
    Public Property iURLTarget() As String
        Get
            Return _iURLTarget
        End Get
        Set(ByVal Value As String)
            If Value <> _iURLTarget Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iURLTarget", Value, _iURLTarget, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iURLTarget = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern; independent of iSCss and of the Down and Over class strings.
    ''' </summary>
    <Description(""), XmlAttribute("iCss")> _
    Public Property iCss() As String
        Get
            Return _iCss
        End Get
        Set(ByVal Value As String)
            If Value <> _iCss Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iCss", Value, _iCss, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iCss = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern under the "iSCss" attribute name.
    ''' </summary>
    <XmlAttribute("iSCss"), Description("")> _
    Public Property iSCss() As String
        Get
            Return _iSCss
        End Get
        Set(ByVal Value As String)
            If Value <> _iSCss Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSCss", Value, _iSCss, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iSCss = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with default 0; values are not limited to any range in this setter.
    ''' </summary>
    <Description(""), XmlAttribute("iTextAlign")> _
    Public Property iTextAlign() As Integer
        Get
            Return _iTextAlign
        End Get
        Set(ByVal Value As Integer)
            If Value <> _iTextAlign Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iTextAlign", Value, _iTextAlign, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iTextAlign = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The last property, a string like gWidth and iHeight, so it shares the Nothing-equals-"" rule
    ''' of string comparison.
    ''' </summary>
    <Description(""), XmlAttribute("iWidth")> _
    Public Property iWidth() As String
        Get
            Return _iWidth
        End Get
        Set(ByVal Value As String)
            ' As in every setter here, an accepted change leaves _IsDirty True, and nothing in
            ' this class resets it.
            If Value <> _iWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iWidth", Value, _iWidth, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iWidth = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
#End Region
End Class
End Namespace
