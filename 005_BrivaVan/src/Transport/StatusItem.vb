' Holds one status item record as a serializable transport object and moves its 35 values between
' four shapes: the object's own fields, a one-table DataSet, a PropertyBag for editing or preview,
' and XML through the attributes on its properties. Within this class, PropertyChange and _IsDirty
' are touched only by the property setters, which compare, notify, allow a veto, mark the record
' dirty and re-run Validate. The constructors, Fill, FromDataSet and the self-target branch of
' FromPropertyBag write fields directly. CreateDataset, CreatePropertyBag, CreatePreviewBag and
' LoadProperties each list the same value names, which the To and From methods fill or read, so a
' name must match in all of them. Failures inside the DataSet and bag conversions are published
' through ExceptionManager and reported as Nothing, False or an empty Hashtable rather than
' thrown, while the IConvertible members expose the record mostly as its integer id.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

''' <summary>
''' Serializable and XmlRoot let the record travel through binary or XML serialization; each public
''' value property carries XmlAttribute with its own name, so the XML element holds every value as
''' an attribute. The class relies on members of its base (_Valid, _IsDirty, Cache, Properties and
''' PropertyChange) and implements IConvertible so that the record converts as if it were its
''' integer id, except for ToDateTime.
''' </summary>
<Serializable(), XmlRoot("StatusItem")> Public Class StatusItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

    ''' <summary>
    ''' Record key. IDStatusItem and the overridden ID both read and write this field, Equals
    ''' compares it, CreateDataset makes its column the primary key, and nearly every IConvertible
    ''' conversion starts from it. Zero is the value of a new record that has not been given an id,
    ''' and ToBoolean treats zero and every negative value as False.
    ''' </summary>
    Private _IDStatusItem As Integer = 0
    ''' <summary>
    ''' String fields start as empty strings rather than Nothing, so a freshly built record has a
    ''' text value in every string slot. Later bulk loads can still store Nothing here, for example
    ''' FromPropertyBag when a bag value is Nothing.
    ''' </summary>
    Private _Title As String = ""
    Private _Tooltip As String = ""
    Private _SortOrder As Integer = 0
    Private _AppendVars As String = ""
    Private _StatusType As Integer = 0
    Private _StatusItemID As Integer = 0
    Private _Selected As Integer = 0
    ''' <summary>
    ''' Boolean fields without an initializer, like this one and the other three flags, start as
    ''' False under VB default value rules.
    ''' </summary>
    Private _Internal As Boolean
    Private _TabID As Integer = 0
    Private _ElementsID As Integer = 0
    Private _StatusPortalID As Integer = 0
    Private _EnableCounts As Integer = 0
    Private _spCountType As String = ""
    Private _AuthorizedRoles As String = ""
    Private _BackgroundColor As String = ""
    Private _BackgroundImage As String = ""
    Private _CssClass As String = ""
    Private _CssText As String = ""
    Private _IconHeight As Integer = 0
    Private _IconImage As String = ""
    Private _IconWidth As Integer = 0
    Private _IsDivider As Boolean
    Private _RequireLogin As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Set from the local clock when the instance is created, so a blank record from either short
    ''' constructor already carries a timestamp. The full constructor, Fill, FromDataSet and
    ''' FromPropertyBag overwrite it, and no other property change in this class refreshes it;
    ''' callers must assign it themselves when they want it to track edits.
    ''' </summary>
    Private _LastUpdated As DateTime = Now()
    Private _xWidth As String = ""
    Private _xHeight As String = ""
    Private _CanMerge As Boolean
    Private _CellAlign As Integer = 0
    Private _StatusBarID As Integer = 0
    Private _sURL As String = ""
    Private _CssOnClass As String = ""
    Private _CellvAlign As Integer = 0
    Private _ShowTitle As Boolean
    ''' <summary>
    ''' Accepts every state: the record is marked valid whatever its field values are. Constructors,
    ''' Fill and each accepted property change call it, so a rule added here would run after each of
    ''' those writes; FromDataSet and the self-target branch of FromPropertyBag do not call it, so
    ''' records loaded that way are not re-checked.
    ''' </summary>
    Public Overrides Sub Validate()

        _Valid = True

    End Sub
    ''' <summary>
    ''' Parameterless constructor, the one XML serialization needs and the one FromDataSet and
    ''' FromPropertyBag use when they create fresh records. All fields keep their declared defaults,
    ''' and no cache is attached.
    ''' </summary>
    Public Sub New()

        ' The name given to the base matches the table name CreateDataset creates and the XmlRoot
        ' name on the class.
        MyBase.New("StatusItem")

        Validate()

    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor, but also stores the given cache manager in the
    ''' inherited Cache member before validation runs. The argument is ByRef yet the constructor
    ''' never reassigns it, so the caller's variable is left as it was.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)

        MyBase.New("StatusItem")

        Cache = aCache

        Validate()

    End Sub
    ''' <summary>
    ''' Builds a complete record in one call, with parameters in the same order as the CreateDataset
    ''' columns. Values go straight into the fields, so no PropertyChange is raised and _IsDirty is
    ''' not set; the new object does not look edited. Validate runs once, after every field is
    ''' written.
    ''' </summary>
    Public Sub New(ByVal IDStatusItem As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal SortOrder As Integer, ByVal AppendVars As String, ByVal StatusType As Integer, ByVal StatusItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal StatusPortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal CssText As String, ByVal IconHeight As Integer, ByVal IconImage As String, ByVal IconWidth As Integer, ByVal IsDivider As Boolean, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal xWidth As String, ByVal xHeight As String, ByVal CanMerge As Boolean, ByVal CellAlign As Integer, ByVal StatusBarID As Integer, ByVal sURL As String, ByVal CssOnClass As String, ByVal CellvAlign As Integer, ByVal ShowTitle As Boolean)

        MyBase.New("StatusItem")

        _IDStatusItem = IDStatusItem
        _Title = Title
        _Tooltip = Tooltip
        _SortOrder = SortOrder
        _AppendVars = AppendVars
        _StatusType = StatusType
        _StatusItemID = StatusItemID
        _Selected = Selected
        _Internal = Internal
        _TabID = TabID
        _ElementsID = ElementsID
        _StatusPortalID = StatusPortalID
        _EnableCounts = EnableCounts
        _spCountType = spCountType
        _AuthorizedRoles = AuthorizedRoles
        _BackgroundColor = BackgroundColor
        _BackgroundImage = BackgroundImage
        _CssClass = CssClass
        _CssText = CssText
        _IconHeight = IconHeight
        _IconImage = IconImage
        _IconWidth = IconWidth
        _IsDivider = IsDivider
        _RequireLogin = RequireLogin
        _Release = Release
        _LastUpdated = LastUpdated
        _xWidth = xWidth
        _xHeight = xHeight
        _CanMerge = CanMerge
        _CellAlign = CellAlign
        _StatusBarID = StatusBarID
        _sURL = sURL
        _CssOnClass = CssOnClass
        _CellvAlign = CellvAlign
        _ShowTitle = ShowTitle

        Validate()

    End Sub
    ''' <summary>
    ''' Overwrites every field of an existing instance in the constructor's parameter order, again
    ''' bypassing the setters: no change events, no chance to veto and no dirty flag. FromDataSet
    ''' uses it to load each array element from a row. Because the arguments are positional, adding
    ''' a field means changing this signature, the full constructor and that call in FromDataSet
    ''' together, keeping the same order.
    ''' </summary>
    Public Sub Fill(ByVal IDStatusItem As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal SortOrder As Integer, ByVal AppendVars As String, ByVal StatusType As Integer, ByVal StatusItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal StatusPortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal CssText As String, ByVal IconHeight As Integer, ByVal IconImage As String, ByVal IconWidth As Integer, ByVal IsDivider As Boolean, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal xWidth As String, ByVal xHeight As String, ByVal CanMerge As Boolean, ByVal CellAlign As Integer, ByVal StatusBarID As Integer, ByVal sURL As String, ByVal CssOnClass As String, ByVal CellvAlign As Integer, ByVal ShowTitle As Boolean)

        _IDStatusItem = IDStatusItem
        _Title = Title
        _Tooltip = Tooltip
        _SortOrder = SortOrder
        _AppendVars = AppendVars
        _StatusType = StatusType
        _StatusItemID = StatusItemID
        _Selected = Selected
        _Internal = Internal
        _TabID = TabID
        _ElementsID = ElementsID
        _StatusPortalID = StatusPortalID
        _EnableCounts = EnableCounts
        _spCountType = spCountType
        _AuthorizedRoles = AuthorizedRoles
        _BackgroundColor = BackgroundColor
        _BackgroundImage = BackgroundImage
        _CssClass = CssClass
        _CssText = CssText
        _IconHeight = IconHeight
        _IconImage = IconImage
        _IconWidth = IconWidth
        _IsDivider = IsDivider
        _RequireLogin = RequireLogin
        _Release = Release
        _LastUpdated = LastUpdated
        _xWidth = xWidth
        _xHeight = xHeight
        _CanMerge = CanMerge
        _CellAlign = CellAlign
        _StatusBarID = StatusBarID
        _sURL = sURL
        _CssOnClass = CssOnClass
        _CellvAlign = CellvAlign
        _ShowTitle = ShowTitle

        ' Validation runs once for the whole bulk write rather than once per field as the setters
        ' do.
        Validate()

    End Sub
    ''' <summary>
    ''' Declared Shadows rather than Overrides, so this id-as-text version runs only when the call
    ''' is made through a StatusItem-typed reference; through an Object reference, Object.ToString
    ''' runs instead. For id 42 it returns "42".
    ''' </summary>
    Public Shadows Function ToString() As String
        Return _IDStatusItem.ToString()
    End Function
    ''' <summary>
    ''' Two records are equal when they have exactly the same runtime type and the same
    ''' IDStatusItem; every other field is ignored. The exact-type test means a subclass instance
    ''' never equals a plain StatusItem with the same id, and two new records that both still hold
    ''' id 0 compare equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing OrElse Not [GetType]() Is obj.GetType() Then

            Return False

        End If

        Return CType(obj, StatusItem).IDStatusItem = IDStatusItem

    End Function
    ''' <summary>
    ''' Overrides the base ID and shares the _IDStatusItem field with IDStatusItem. XmlIgnore keeps
    ''' it out of XML so the id is written once, through the IDStatusItem attribute, and
    ''' Browsable(False) hides it from property grids. Its setter is the single change path for the
    ''' id, because IDStatusItem forwards its setter here.
    ''' </summary>
    <XmlIgnore(), Browsable(False)> Public Overrides Property ID() As Integer
        Get
            Return _IDStatusItem
        End Get
        Set(ByVal Value As Integer)

            ' Assigning the current value does nothing: no event, no dirty flag, no validation.
            ' Example: with id 5, setting 5 returns at once, while setting 6 goes on to the change
            ' notification.
            If Value <> _IDStatusItem Then

                Dim cancel As Boolean

                ' The notification uses the name "IDStatusItem", not "ID", so listeners see one
                ' name whichever property the caller used. The arguments are the new value, then
                ' the old one, then the cancel flag, which starts as False.
                PropertyChange(Me, "IDStatusItem", Value, _IDStatusItem, cancel)

                ' The change is applied only if cancel is still False after PropertyChange
                ' returns; a vetoed change leaves the field, the dirty flag and validity exactly
                ' as they were, and the caller is not told.
                If Not cancel Then

                    ' The dirty flag is set only on this path through the setters; records
                    ' produced by the constructors, Fill or the bulk loads never have it set by
                    ' this class.
                    _IsDirty = True
                    _IDStatusItem = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    ''' <summary>
    ''' Public, serialized face of the id. The getter reads the field directly, while the setter
    ''' hands off to ID so the no-op check, veto and dirty marking happen in one place. The name
    ''' "IDStatusItem" is also the XML attribute, the dataset column, the bag key and the definition
    ''' key, so a rename must touch all of them.
    ''' </summary>
    <XmlAttribute("IDStatusItem"), Description("The unique id assigned to the record")> Public Property IDStatusItem() As Integer
        Get
            Return _IDStatusItem
        End Get
        Set(ByVal Value As Integer)
            ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Title matters beyond display: ToPreviewBags uses the row's Title as the Hashtable value
    ''' whenever aHash gives no override. The setter follows the same compare, notify, veto, mark
    ''' dirty and validate sequence as the id.
    ''' </summary>
    <XmlAttribute("Title"), Description("")> Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)

            ' VB's string <> treats Nothing and an empty string as equal, so assigning Nothing
            ' when the field holds "" (or the reverse) counts as no change and the field keeps its
            ' old value. Other comparisons follow the Option Compare setting in effect for the
            ' project.
            If Value <> _Title Then

                Dim cancel As Boolean

                PropertyChange(Me, "Title", Value, _Title, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _Title = Value

                    ' Validate runs after each accepted single change, so setting ten properties
                    ' one by one validates ten times, while Fill validates once and FromDataSet
                    ' not at all.
                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("Tooltip"), Description("")> Public Property Tooltip() As String
        Get
            Return _Tooltip
        End Get
        Set(ByVal Value As String)

            If Value <> _Tooltip Then

                Dim cancel As Boolean

                PropertyChange(Me, "Tooltip", Value, _Tooltip, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _Tooltip = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    ''' <summary>
    ''' Integer properties such as this one use numeric &lt;&gt;, so any different value, negative
    ''' ones included, counts as a change; no range is enforced here or in Validate.
    ''' </summary>
    <XmlAttribute("SortOrder"), Description("")> Public Property SortOrder() As Integer
        Get
            Return _SortOrder
        End Get
        Set(ByVal Value As Integer)

            If Value <> _SortOrder Then

                Dim cancel As Boolean

                PropertyChange(Me, "SortOrder", Value, _SortOrder, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _SortOrder = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("AppendVars"), Description("")> Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)

            If Value <> _AppendVars Then

                Dim cancel As Boolean

                PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _AppendVars = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("StatusType"), Description("")> Public Property StatusType() As Integer
        Get
            Return _StatusType
        End Get
        Set(ByVal Value As Integer)

            If Value <> _StatusType Then

                Dim cancel As Boolean

                PropertyChange(Me, "StatusType", Value, _StatusType, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _StatusType = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("StatusItemID"), Description("")> Public Property StatusItemID() As Integer
        Get
            Return _StatusItemID
        End Get
        Set(ByVal Value As Integer)

            If Value <> _StatusItemID Then

                Dim cancel As Boolean

                PropertyChange(Me, "StatusItemID", Value, _StatusItemID, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _StatusItemID = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("Selected"), Description("")> Public Property Selected() As Integer
        Get
            Return _Selected
        End Get
        Set(ByVal Value As Integer)

            If Value <> _Selected Then

                Dim cancel As Boolean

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
    ''' LoadProperties labels this flag as choosing between an internal and an external link
    ''' reference, in the Link Information category; the setter treats it as a plain Boolean with
    ''' the usual change handling.
    ''' </summary>
    <XmlAttribute("Internal"), Description("")> Public Property Internal() As Boolean
        Get
            Return _Internal
        End Get
        Set(ByVal Value As Boolean)

            If Value <> _Internal Then

                Dim cancel As Boolean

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
    ''' One of the five integer properties that FromPropertyBag reads through RawValue.ToInt32()
    ''' instead of CType of Value; its definition in LoadProperties carries a title, description and
    ''' the Link Information category.
    ''' </summary>
    <XmlAttribute("TabID"), Description("")> Public Property TabID() As Integer
        Get
            Return _TabID
        End Get
        Set(ByVal Value As Integer)

            If Value <> _TabID Then

                Dim cancel As Boolean

                PropertyChange(Me, "TabID", Value, _TabID, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _TabID = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("ElementsID"), Description("")> Public Property ElementsID() As Integer
        Get
            Return _ElementsID
        End Get
        Set(ByVal Value As Integer)

            If Value <> _ElementsID Then

                Dim cancel As Boolean

                PropertyChange(Me, "ElementsID", Value, _ElementsID, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _ElementsID = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("StatusPortalID"), Description("")> Public Property StatusPortalID() As Integer
        Get
            Return _StatusPortalID
        End Get
        Set(ByVal Value As Integer)

            If Value <> _StatusPortalID Then

                Dim cancel As Boolean

                PropertyChange(Me, "StatusPortalID", Value, _StatusPortalID, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _StatusPortalID = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("EnableCounts"), Description("")> Public Property EnableCounts() As Integer
        Get
            Return _EnableCounts
        End Get
        Set(ByVal Value As Integer)

            If Value <> _EnableCounts Then

                Dim cancel As Boolean

                PropertyChange(Me, "EnableCounts", Value, _EnableCounts, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _EnableCounts = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("spCountType"), Description("")> Public Property spCountType() As String
        Get
            Return _spCountType
        End Get
        Set(ByVal Value As String)

            If Value <> _spCountType Then

                Dim cancel As Boolean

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
    ''' Held as a single string; the setter neither parses nor checks it. Both bag builders give it
    ''' a PropertyRoleSpec, the only value that uses that spec type instead of PropertyTextSpec or
    ''' PropertySpec.
    ''' </summary>
    <XmlAttribute("AuthorizedRoles"), Description("")> Public Property AuthorizedRoles() As String
        Get
            Return _AuthorizedRoles
        End Get
        Set(ByVal Value As String)

            If Value <> _AuthorizedRoles Then

                Dim cancel As Boolean

                PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _AuthorizedRoles = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("BackgroundColor"), Description("")> Public Property BackgroundColor() As String
        Get
            Return _BackgroundColor
        End Get
        Set(ByVal Value As String)

            If Value <> _BackgroundColor Then

                Dim cancel As Boolean

                PropertyChange(Me, "BackgroundColor", Value, _BackgroundColor, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _BackgroundColor = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("BackgroundImage"), Description("")> Public Property BackgroundImage() As String
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal Value As String)

            If Value <> _BackgroundImage Then

                Dim cancel As Boolean

                PropertyChange(Me, "BackgroundImage", Value, _BackgroundImage, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _BackgroundImage = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("CssClass"), Description("")> Public Property CssClass() As String
        Get
            Return _CssClass
        End Get
        Set(ByVal Value As String)

            If Value <> _CssClass Then

                Dim cancel As Boolean

                PropertyChange(Me, "CssClass", Value, _CssClass, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _CssClass = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("CssText"), Description("")> Public Property CssText() As String
        Get
            Return _CssText
        End Get
        Set(ByVal Value As String)

            If Value <> _CssText Then

                Dim cancel As Boolean

                PropertyChange(Me, "CssText", Value, _CssText, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _CssText = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("IconHeight"), Description("")> Public Property IconHeight() As Integer
        Get
            Return _IconHeight
        End Get
        Set(ByVal Value As Integer)

            If Value <> _IconHeight Then

                Dim cancel As Boolean

                PropertyChange(Me, "IconHeight", Value, _IconHeight, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _IconHeight = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("IconImage"), Description("")> Public Property IconImage() As String
        Get
            Return _IconImage
        End Get
        Set(ByVal Value As String)

            If Value <> _IconImage Then

                Dim cancel As Boolean

                PropertyChange(Me, "IconImage", Value, _IconImage, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _IconImage = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("IconWidth"), Description("")> Public Property IconWidth() As Integer
        Get
            Return _IconWidth
        End Get
        Set(ByVal Value As Integer)

            If Value <> _IconWidth Then

                Dim cancel As Boolean

                PropertyChange(Me, "IconWidth", Value, _IconWidth, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _IconWidth = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("IsDivider"), Description("")> Public Property IsDivider() As Boolean
        Get
            Return _IsDivider
        End Get
        Set(ByVal Value As Boolean)

            If Value <> _IsDivider Then

                Dim cancel As Boolean

                PropertyChange(Me, "IsDivider", Value, _IsDivider, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _IsDivider = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("RequireLogin"), Description("")> Public Property RequireLogin() As Integer
        Get
            Return _RequireLogin
        End Get
        Set(ByVal Value As Integer)

            If Value <> _RequireLogin Then

                Dim cancel As Boolean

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
    ''' Presented under the title "Status" with the description registered in LoadProperties,
    ''' although its property, column, XML attribute and bag key are all named Release.
    ''' </summary>
    <XmlAttribute("Release"), Description("")> Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)

            If Value <> _Release Then

                Dim cancel As Boolean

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
    ''' No setter in this class stamps this value automatically, so it changes only when assigned.
    ''' It is also what ToDateTime returns, the one IConvertible conversion not based on the id.
    ''' </summary>
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As DateTime
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As DateTime)

            ' DateTime <> compares ticks and ignores Kind, so two times one tick apart count as a
            ' change, while the same instant stored as local and as UTC with equal ticks counts as
            ' no change.
            If Value <> _LastUpdated Then

                Dim cancel As Boolean

                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _LastUpdated = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("xWidth"), Description("")> Public Property xWidth() As String
        Get
            Return _xWidth
        End Get
        Set(ByVal Value As String)

            If Value <> _xWidth Then

                Dim cancel As Boolean

                PropertyChange(Me, "xWidth", Value, _xWidth, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _xWidth = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("xHeight"), Description("")> Public Property xHeight() As String
        Get
            Return _xHeight
        End Get
        Set(ByVal Value As String)

            If Value <> _xHeight Then

                Dim cancel As Boolean

                PropertyChange(Me, "xHeight", Value, _xHeight, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _xHeight = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("CanMerge"), Description("")> Public Property CanMerge() As Boolean
        Get
            Return _CanMerge
        End Get
        Set(ByVal Value As Boolean)

            If Value <> _CanMerge Then

                Dim cancel As Boolean

                PropertyChange(Me, "CanMerge", Value, _CanMerge, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _CanMerge = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("CellAlign"), Description("")> Public Property CellAlign() As Integer
        Get
            Return _CellAlign
        End Get
        Set(ByVal Value As Integer)

            If Value <> _CellAlign Then

                Dim cancel As Boolean

                PropertyChange(Me, "CellAlign", Value, _CellAlign, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _CellAlign = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    ''' <summary>
    ''' Another of the integer values FromPropertyBag reads through RawValue.ToInt32(); here it
    ''' behaves like any other integer property.
    ''' </summary>
    <XmlAttribute("StatusBarID"), Description("")> Public Property StatusBarID() As Integer
        Get
            Return _StatusBarID
        End Get
        Set(ByVal Value As Integer)

            If Value <> _StatusBarID Then

                Dim cancel As Boolean

                PropertyChange(Me, "StatusBarID", Value, _StatusBarID, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _StatusBarID = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("sURL"), Description("")> Public Property sURL() As String
        Get
            Return _sURL
        End Get
        Set(ByVal Value As String)

            If Value <> _sURL Then

                Dim cancel As Boolean

                PropertyChange(Me, "sURL", Value, _sURL, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _sURL = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("CssOnClass"), Description("")> Public Property CssOnClass() As String
        Get
            Return _CssOnClass
        End Get
        Set(ByVal Value As String)

            If Value <> _CssOnClass Then

                Dim cancel As Boolean

                PropertyChange(Me, "CssOnClass", Value, _CssOnClass, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _CssOnClass = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    <XmlAttribute("CellvAlign"), Description("")> Public Property CellvAlign() As Integer
        Get
            Return _CellvAlign
        End Get
        Set(ByVal Value As Integer)

            If Value <> _CellvAlign Then

                Dim cancel As Boolean

                PropertyChange(Me, "CellvAlign", Value, _CellvAlign, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _CellvAlign = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    ''' <summary>
    ''' Last of the 35 values. Every list that enumerates the fields (the full constructor, Fill,
    ''' CreateDataset, the To and From methods, both bag builders and LoadProperties) ends with it,
    ''' so a new field should be appended in each of those places at the same position.
    ''' </summary>
    <XmlAttribute("ShowTitle"), Description("")> Public Property ShowTitle() As Boolean
        Get
            Return _ShowTitle
        End Get
        Set(ByVal Value As Boolean)

            If Value <> _ShowTitle Then

                Dim cancel As Boolean

                PropertyChange(Me, "ShowTitle", Value, _ShowTitle, cancel)

                If Not cancel Then

                    _IsDirty = True
                    _ShowTitle = Value

                    Validate()

                End If

            End If

        End Set
    End Property
    ''' <summary>
    ''' Builds a fresh one-table DataSet through CreateDataset and adds rows to it: one row from
    ''' this instance when no array is given, or one row per element of the supplied array. It
    ''' returns Nothing if the schema cannot be built or if any row fails, with the error published
    ''' rather than thrown. The array parameter is ByRef but is only read.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objStatusItem() As StatusItem = Nothing) As DataSet

        Try

            Dim dsStatusItem As DataSet

            ' If CreateDataset fails it has already published the error, and control falls through
            ' to the final Return Nothing without adding anything.
            If CreateDataset(dsStatusItem) Then

                ' Nothing selects single-record mode; any array, even one with no elements,
                ' selects list mode. An empty array yields a DataSet whose table has no rows.
                If objStatusItem Is Nothing Then

                    Dim dRow As DataRow

                    ' NewRow takes its columns from CreateDataset, so each name assigned below
                    ' must match a column added there exactly; an unknown name makes the DataRow
                    ' indexer throw ArgumentException, and the whole call returns Nothing.
                    dRow = dsStatusItem.Tables("StatusItem").NewRow()

                    dRow("IDStatusItem") = _IDStatusItem
                    dRow("Title") = _Title
                    dRow("Tooltip") = _Tooltip
                    dRow("SortOrder") = _SortOrder
                    dRow("AppendVars") = _AppendVars
                    dRow("StatusType") = _StatusType
                    dRow("StatusItemID") = _StatusItemID
                    dRow("Selected") = _Selected
                    dRow("Internal") = _Internal
                    dRow("TabID") = _TabID
                    dRow("ElementsID") = _ElementsID
                    dRow("StatusPortalID") = _StatusPortalID
                    dRow("EnableCounts") = _EnableCounts
                    dRow("spCountType") = _spCountType
                    dRow("AuthorizedRoles") = _AuthorizedRoles
                    dRow("BackgroundColor") = _BackgroundColor
                    dRow("BackgroundImage") = _BackgroundImage
                    dRow("CssClass") = _CssClass
                    dRow("CssText") = _CssText
                    dRow("IconHeight") = _IconHeight
                    dRow("IconImage") = _IconImage
                    dRow("IconWidth") = _IconWidth
                    dRow("IsDivider") = _IsDivider
                    dRow("RequireLogin") = _RequireLogin
                    dRow("Release") = _Release
                    dRow("LastUpdated") = _LastUpdated
                    dRow("xWidth") = _xWidth
                    dRow("xHeight") = _xHeight
                    dRow("CanMerge") = _CanMerge
                    dRow("CellAlign") = _CellAlign
                    dRow("StatusBarID") = _StatusBarID
                    dRow("sURL") = _sURL
                    dRow("CssOnClass") = _CssOnClass
                    dRow("CellvAlign") = _CellvAlign
                    dRow("ShowTitle") = _ShowTitle
                    ' Adding the row is the point where the IDStatusItem primary key is checked
                    ' against rows already in the table; in this branch the table was empty, so a
                    ' single row always passes that check.
                    dsStatusItem.Tables("StatusItem").Rows.Add(dRow)

                Else

                    ' Elements are read through their public properties, one row each, in array
                    ' order. Because IDStatusItem is the primary key, two elements with the same
                    ' id fail: with ids 3 and 3, the second Rows.Add throws ConstraintException,
                    ' which is published, and the method returns Nothing rather than a partial
                    ' set. A Nothing element throws too, with the same outcome.
                    For Each StatusItemitem As StatusItem In objStatusItem

                        Dim dRow As DataRow

                        dRow = dsStatusItem.Tables("StatusItem").NewRow()

                        ' ID() is the overridden property, which returns the same field as
                        ' IDStatusItem.
                        dRow("IDStatusItem") = StatusItemitem.ID()
                        dRow("Title") = StatusItemitem.Title
                        dRow("Tooltip") = StatusItemitem.Tooltip
                        dRow("SortOrder") = StatusItemitem.SortOrder
                        dRow("AppendVars") = StatusItemitem.AppendVars
                        dRow("StatusType") = StatusItemitem.StatusType
                        dRow("StatusItemID") = StatusItemitem.StatusItemID
                        dRow("Selected") = StatusItemitem.Selected
                        dRow("Internal") = StatusItemitem.Internal
                        dRow("TabID") = StatusItemitem.TabID
                        dRow("ElementsID") = StatusItemitem.ElementsID
                        dRow("StatusPortalID") = StatusItemitem.StatusPortalID
                        dRow("EnableCounts") = StatusItemitem.EnableCounts
                        dRow("spCountType") = StatusItemitem.spCountType
                        dRow("AuthorizedRoles") = StatusItemitem.AuthorizedRoles
                        dRow("BackgroundColor") = StatusItemitem.BackgroundColor
                        dRow("BackgroundImage") = StatusItemitem.BackgroundImage
                        dRow("CssClass") = StatusItemitem.CssClass
                        dRow("CssText") = StatusItemitem.CssText
                        dRow("IconHeight") = StatusItemitem.IconHeight
                        dRow("IconImage") = StatusItemitem.IconImage
                        dRow("IconWidth") = StatusItemitem.IconWidth
                        dRow("IsDivider") = StatusItemitem.IsDivider
                        dRow("RequireLogin") = StatusItemitem.RequireLogin
                        dRow("Release") = StatusItemitem.Release
                        dRow("LastUpdated") = StatusItemitem.LastUpdated
                        dRow("xWidth") = StatusItemitem.xWidth
                        dRow("xHeight") = StatusItemitem.xHeight
                        dRow("CanMerge") = StatusItemitem.CanMerge
                        dRow("CellAlign") = StatusItemitem.CellAlign
                        dRow("StatusBarID") = StatusItemitem.StatusBarID
                        dRow("sURL") = StatusItemitem.sURL
                        dRow("CssOnClass") = StatusItemitem.CssOnClass
                        dRow("CellvAlign") = StatusItemitem.CellvAlign
                        dRow("ShowTitle") = StatusItemitem.ShowTitle
                        dsStatusItem.Tables("StatusItem").Rows.Add(dRow)

                    Next

                End If

                ' The DataSet is returned only after every row was added; any exception skips this
                ' line and leads to Nothing.
                Return dsStatusItem

            End If

        Catch exp As Exception

            ' Publishing hands the exception to the exception management block, and execution then
            ' continues to Return Nothing, so callers must test the result for Nothing.
            ExceptionManager.Publish(exp)

        End Try

        Return Nothing

    End Function
    ''' <summary>
    ''' Loads from one table of a DataSet, the first by default, either into this instance or into a
    ''' new array. It returns True after loading at least one row, and False for a Nothing dataset,
    ''' an empty table or any exception. Rows are read through a DataView, so deleted rows are
    ''' skipped and, with no sort set, rows come in table order.
    ''' </summary>
    Public Overloads Function FromDataSet(ByRef dsStatusItem As DataSet, Optional ByRef objStatusItem() As StatusItem = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

        ' A Nothing dataset returns False without touching the array argument, unlike the
        ' empty-table case below, which sets it to Nothing.
        If dsStatusItem Is Nothing Then Return False

        Dim blnReturn As Boolean = True

        Try

            Dim dvItems As DataView

            ' An out-of-range TableIndex throws here; the catch publishes it and the method
            ' returns False.
            dvItems = New DataView(dsStatusItem.Tables(TableIndex))

            If dvItems.Count > 0 Then

                Dim intIndex As Integer = 0

                ' As in ToDataSet, passing Nothing means loading into this instance; pass any
                ' array, even an empty one, to receive one new StatusItem per row through the
                ' ByRef argument.
                If objStatusItem Is Nothing Then

                    Dim dRowView As DataRowView

                    ' Only the first row is used in this mode and any others are ignored. Every
                    ' column is converted with CType, so a DBNull cell throws
                    ' InvalidCastException; the catch publishes it and the method returns False,
                    ' with the fields assigned before that column already overwritten.
                    dRowView = dvItems.Item(0)

                    ' Fields are written directly: no PropertyChange, no dirty flag and no
                    ' Validate call, so the load replaces state without any notification. The
                    ' column order here follows CreateDataset.
                    _IDStatusItem = CType(dRowView("IDStatusItem"), Integer)
                    _Title = CType(dRowView("Title"), String)
                    _Tooltip = CType(dRowView("Tooltip"), String)
                    _SortOrder = CType(dRowView("SortOrder"), Integer)
                    _AppendVars = CType(dRowView("AppendVars"), String)
                    _StatusType = CType(dRowView("StatusType"), Integer)
                    _StatusItemID = CType(dRowView("StatusItemID"), Integer)
                    _Selected = CType(dRowView("Selected"), Integer)
                    _Internal = CType(dRowView("Internal"), Boolean)
                    _TabID = CType(dRowView("TabID"), Integer)
                    _ElementsID = CType(dRowView("ElementsID"), Integer)
                    _StatusPortalID = CType(dRowView("StatusPortalID"), Integer)
                    _EnableCounts = CType(dRowView("EnableCounts"), Integer)
                    _spCountType = CType(dRowView("spCountType"), String)
                    _AuthorizedRoles = CType(dRowView("AuthorizedRoles"), String)
                    _BackgroundColor = CType(dRowView("BackgroundColor"), String)
                    _BackgroundImage = CType(dRowView("BackgroundImage"), String)
                    _CssClass = CType(dRowView("CssClass"), String)
                    _CssText = CType(dRowView("CssText"), String)
                    _IconHeight = CType(dRowView("IconHeight"), Integer)
                    _IconImage = CType(dRowView("IconImage"), String)
                    _IconWidth = CType(dRowView("IconWidth"), Integer)
                    _IsDivider = CType(dRowView("IsDivider"), Boolean)
                    _RequireLogin = CType(dRowView("RequireLogin"), Integer)
                    _Release = CType(dRowView("Release"), Integer)
                    _LastUpdated = CType(dRowView("LastUpdated"), DateTime)
                    _xWidth = CType(dRowView("xWidth"), String)
                    _xHeight = CType(dRowView("xHeight"), String)
                    _CanMerge = CType(dRowView("CanMerge"), Boolean)
                    _CellAlign = CType(dRowView("CellAlign"), Integer)
                    _StatusBarID = CType(dRowView("StatusBarID"), Integer)
                    _sURL = CType(dRowView("sURL"), String)
                    _CssOnClass = CType(dRowView("CssOnClass"), String)
                    _CellvAlign = CType(dRowView("CellvAlign"), Integer)
                    _ShowTitle = CType(dRowView("ShowTitle"), Boolean)

                Else

                    ' The array is reallocated to exactly the row count: 3 rows give ReDim (2),
                    ' that is indices 0 to 2, replacing whatever array the caller passed in.
                    ' intIndex walks that range in step with the For Each.
                    ReDim objStatusItem(dvItems.Count - 1)

                    Dim dRowView As DataRowView

                    For Each dRowView In dvItems
                        ' Each element is a new record from the parameterless constructor, so no
                        ' cache is attached, and Fill loads it positionally without change events
                        ' and then validates it once.
                        objStatusItem(intIndex) = New StatusItem
                        objStatusItem(intIndex).Fill(CType(dRowView("IDStatusItem"), Integer), CType(dRowView("Title"), String), CType(dRowView("Tooltip"), String), CType(dRowView("SortOrder"), Integer), CType(dRowView("AppendVars"), String), CType(dRowView("StatusType"), Integer), CType(dRowView("StatusItemID"), Integer), CType(dRowView("Selected"), Integer), CType(dRowView("Internal"), Boolean), CType(dRowView("TabID"), Integer), CType(dRowView("ElementsID"), Integer), CType(dRowView("StatusPortalID"), Integer), CType(dRowView("EnableCounts"), Integer), CType(dRowView("spCountType"), String), CType(dRowView("AuthorizedRoles"), String), CType(dRowView("BackgroundColor"), String), CType(dRowView("BackgroundImage"), String), CType(dRowView("CssClass"), String), CType(dRowView("CssText"), String), CType(dRowView("IconHeight"), Integer), CType(dRowView("IconImage"), String), CType(dRowView("IconWidth"), Integer), CType(dRowView("IsDivider"), Boolean), CType(dRowView("RequireLogin"), Integer), CType(dRowView("Release"), Integer), CType(dRowView("LastUpdated"), DateTime), CType(dRowView("xWidth"), String), CType(dRowView("xHeight"), String), CType(dRowView("CanMerge"), Boolean), CType(dRowView("CellAlign"), Integer), CType(dRowView("StatusBarID"), Integer), CType(dRowView("sURL"), String), CType(dRowView("CssOnClass"), String), CType(dRowView("CellvAlign"), Integer), CType(dRowView("ShowTitle"), Boolean))
                        intIndex += 1
                    Next

                End If

            Else

                ' An empty table clears the caller's array reference and reports False; this
                ' instance keeps its previous values.
                objStatusItem = Nothing
                blnReturn = False

            End If

        Catch exp As Exception

            ' In list mode a failure leaves the reallocated array in the caller's hands, holding
            ' the records created before the failing row and Nothing in later slots; only the
            ' False result tells the caller the load did not finish.
            ExceptionManager.Publish(exp)
            blnReturn = False

        End Try

        Return blnReturn

    End Function
    ''' <summary>
    ''' Builds a new DataSet holding one table named "StatusItem" with 35 typed columns in field
    ''' order, and makes IDStatusItem its primary key. The DataSet comes back through the ByRef
    ''' argument, and the Boolean result tells whether building succeeded. ToDataSet fills this
    ''' schema, and FromDataSet and the bag methods read columns by the same names.
    ''' </summary>
    Public Function CreateDataset(ByRef dsStatusItem As DataSet) As Boolean

        Dim blnReturn As Boolean = True

        Try

            ' A new DataSet replaces whatever the caller's variable held, so an existing dataset
            ' passed in is neither reused nor extended.
            dsStatusItem = New DataSet

            Dim dtbTable As DataTable = dsStatusItem.Tables.Add("StatusItem")
            Dim clmTemp As DataColumn

            ' The id column is kept in clmTemp so the primary key can be set from it once every
            ' column exists. Column types are found by name with Type.GetType, which resolves
            ' these core system types without an assembly name.
            clmTemp = dtbTable.Columns.Add("IDStatusItem", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("Title", Type.GetType("System.String"))
            dtbTable.Columns.Add("Tooltip", Type.GetType("System.String"))
            dtbTable.Columns.Add("SortOrder", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("AppendVars", Type.GetType("System.String"))
            dtbTable.Columns.Add("StatusType", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("StatusItemID", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("Selected", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("Internal", Type.GetType("System.Boolean"))
            dtbTable.Columns.Add("TabID", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("ElementsID", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("StatusPortalID", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("EnableCounts", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("spCountType", Type.GetType("System.String"))
            dtbTable.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
            dtbTable.Columns.Add("BackgroundColor", Type.GetType("System.String"))
            dtbTable.Columns.Add("BackgroundImage", Type.GetType("System.String"))
            dtbTable.Columns.Add("CssClass", Type.GetType("System.String"))
            dtbTable.Columns.Add("CssText", Type.GetType("System.String"))
            dtbTable.Columns.Add("IconHeight", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("IconImage", Type.GetType("System.String"))
            dtbTable.Columns.Add("IconWidth", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("IsDivider", Type.GetType("System.Boolean"))
            dtbTable.Columns.Add("RequireLogin", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("Release", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            dtbTable.Columns.Add("xWidth", Type.GetType("System.String"))
            dtbTable.Columns.Add("xHeight", Type.GetType("System.String"))
            dtbTable.Columns.Add("CanMerge", Type.GetType("System.Boolean"))
            dtbTable.Columns.Add("CellAlign", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("StatusBarID", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("sURL", Type.GetType("System.String"))
            dtbTable.Columns.Add("CssOnClass", Type.GetType("System.String"))
            dtbTable.Columns.Add("CellvAlign", Type.GetType("System.Int32"))
            dtbTable.Columns.Add("ShowTitle", Type.GetType("System.Boolean"))

            ' Making the id column the primary key also makes it unique and non-null, so Rows.Add
            ' rejects a second row with the same id or a row without an id, and rows can be looked
            ' up by id with Rows.Find.
            dtbTable.PrimaryKey = New DataColumn() {clmTemp}

        Catch exp As Exception

            ExceptionManager.Publish(exp)
            ' On failure the Boolean turns False, but the ByRef argument still holds the DataSet
            ' built up to the failing column.
            blnReturn = False

        End Try

        Return blnReturn

    End Function
    ''' <summary>
    ''' Creates an editable bag through CreatePropertyBag and sets each value from this instance, or
    ''' from the supplied record when one is given. The function name doubles as the local result:
    ''' CreatePropertyBag stores the new bag into it through its ByRef parameter. It returns Nothing
    ''' if the bag cannot be built or if setting any value fails.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objStatusItem As StatusItem = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            ' CreatePropertyBag returns the same bag it stored in ToPropertyBag, or Nothing after
            ' publishing an error; on Nothing the method stops before setting any values.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            ' Without a record, values come straight from this instance's fields; with one, from
            ' that record's public properties. The record parameter is ByRef but is only read.
            If objStatusItem Is Nothing Then

                ' Each key must match a spec name added by CreatePropertyBag; the keys here, the
                ' spec names and the LoadProperties names are the same 35 strings.
                ToPropertyBag.Properties("IDStatusItem").InitializeValues(_IDStatusItem)
                ToPropertyBag.Properties("Title").InitializeValues(_Title)
                ToPropertyBag.Properties("Tooltip").InitializeValues(_Tooltip)
                ToPropertyBag.Properties("SortOrder").InitializeValues(_SortOrder)
                ToPropertyBag.Properties("AppendVars").InitializeValues(_AppendVars)
                ToPropertyBag.Properties("StatusType").InitializeValues(_StatusType)
                ToPropertyBag.Properties("StatusItemID").InitializeValues(_StatusItemID)
                ToPropertyBag.Properties("Selected").InitializeValues(_Selected)
                ToPropertyBag.Properties("Internal").InitializeValues(_Internal)
                ToPropertyBag.Properties("TabID").InitializeValues(_TabID)
                ToPropertyBag.Properties("ElementsID").InitializeValues(_ElementsID)
                ToPropertyBag.Properties("StatusPortalID").InitializeValues(_StatusPortalID)
                ToPropertyBag.Properties("EnableCounts").InitializeValues(_EnableCounts)
                ToPropertyBag.Properties("spCountType").InitializeValues(_spCountType)
                ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                ToPropertyBag.Properties("BackgroundColor").InitializeValues(_BackgroundColor)
                ToPropertyBag.Properties("BackgroundImage").InitializeValues(_BackgroundImage)
                ToPropertyBag.Properties("CssClass").InitializeValues(_CssClass)
                ToPropertyBag.Properties("CssText").InitializeValues(_CssText)
                ToPropertyBag.Properties("IconHeight").InitializeValues(_IconHeight)
                ToPropertyBag.Properties("IconImage").InitializeValues(_IconImage)
                ToPropertyBag.Properties("IconWidth").InitializeValues(_IconWidth)
                ToPropertyBag.Properties("IsDivider").InitializeValues(_IsDivider)
                ToPropertyBag.Properties("RequireLogin").InitializeValues(_RequireLogin)
                ToPropertyBag.Properties("Release").InitializeValues(_Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                ToPropertyBag.Properties("xWidth").InitializeValues(_xWidth)
                ToPropertyBag.Properties("xHeight").InitializeValues(_xHeight)
                ToPropertyBag.Properties("CanMerge").InitializeValues(_CanMerge)
                ToPropertyBag.Properties("CellAlign").InitializeValues(_CellAlign)
                ToPropertyBag.Properties("StatusBarID").InitializeValues(_StatusBarID)
                ToPropertyBag.Properties("sURL").InitializeValues(_sURL)
                ToPropertyBag.Properties("CssOnClass").InitializeValues(_CssOnClass)
                ToPropertyBag.Properties("CellvAlign").InitializeValues(_CellvAlign)
                ToPropertyBag.Properties("ShowTitle").InitializeValues(_ShowTitle)

            Else

                ToPropertyBag.Properties("IDStatusItem").InitializeValues(objStatusItem.IDStatusItem)
                ToPropertyBag.Properties("Title").InitializeValues(objStatusItem.Title)
                ToPropertyBag.Properties("Tooltip").InitializeValues(objStatusItem.Tooltip)
                ToPropertyBag.Properties("SortOrder").InitializeValues(objStatusItem.SortOrder)
                ToPropertyBag.Properties("AppendVars").InitializeValues(objStatusItem.AppendVars)
                ToPropertyBag.Properties("StatusType").InitializeValues(objStatusItem.StatusType)
                ToPropertyBag.Properties("StatusItemID").InitializeValues(objStatusItem.StatusItemID)
                ToPropertyBag.Properties("Selected").InitializeValues(objStatusItem.Selected)
                ToPropertyBag.Properties("Internal").InitializeValues(objStatusItem.Internal)
                ToPropertyBag.Properties("TabID").InitializeValues(objStatusItem.TabID)
                ToPropertyBag.Properties("ElementsID").InitializeValues(objStatusItem.ElementsID)
                ToPropertyBag.Properties("StatusPortalID").InitializeValues(objStatusItem.StatusPortalID)
                ToPropertyBag.Properties("EnableCounts").InitializeValues(objStatusItem.EnableCounts)
                ToPropertyBag.Properties("spCountType").InitializeValues(objStatusItem.spCountType)
                ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objStatusItem.AuthorizedRoles)
                ToPropertyBag.Properties("BackgroundColor").InitializeValues(objStatusItem.BackgroundColor)
                ToPropertyBag.Properties("BackgroundImage").InitializeValues(objStatusItem.BackgroundImage)
                ToPropertyBag.Properties("CssClass").InitializeValues(objStatusItem.CssClass)
                ToPropertyBag.Properties("CssText").InitializeValues(objStatusItem.CssText)
                ToPropertyBag.Properties("IconHeight").InitializeValues(objStatusItem.IconHeight)
                ToPropertyBag.Properties("IconImage").InitializeValues(objStatusItem.IconImage)
                ToPropertyBag.Properties("IconWidth").InitializeValues(objStatusItem.IconWidth)
                ToPropertyBag.Properties("IsDivider").InitializeValues(objStatusItem.IsDivider)
                ToPropertyBag.Properties("RequireLogin").InitializeValues(objStatusItem.RequireLogin)
                ToPropertyBag.Properties("Release").InitializeValues(objStatusItem.Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(objStatusItem.LastUpdated)
                ToPropertyBag.Properties("xWidth").InitializeValues(objStatusItem.xWidth)
                ToPropertyBag.Properties("xHeight").InitializeValues(objStatusItem.xHeight)
                ToPropertyBag.Properties("CanMerge").InitializeValues(objStatusItem.CanMerge)
                ToPropertyBag.Properties("CellAlign").InitializeValues(objStatusItem.CellAlign)
                ToPropertyBag.Properties("StatusBarID").InitializeValues(objStatusItem.StatusBarID)
                ToPropertyBag.Properties("sURL").InitializeValues(objStatusItem.sURL)
                ToPropertyBag.Properties("CssOnClass").InitializeValues(objStatusItem.CssOnClass)
                ToPropertyBag.Properties("CellvAlign").InitializeValues(objStatusItem.CellvAlign)
                ToPropertyBag.Properties("ShowTitle").InitializeValues(objStatusItem.ShowTitle)

            End If

        Catch exp As Exception

            ExceptionManager.Publish(exp)
            ' The catch replaces the result with Nothing, so a bag with only some values set is
            ' never handed out.
            ToPropertyBag = Nothing

        End Try

    End Function
    ''' <summary>
    ''' Builds an editable bag and fills it from one row of a DataSet table chosen by RowIndex and
    ''' TableIndex, both zero by default. Values are passed as the objects read from the row, with
    ''' no CType, so a DBNull cell is passed on as DBNull rather than failing here.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsStatusItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' Without a dataset the method still returns a bag with every spec but no values set,
        ' built with the default DefaultProperty and no DisplayProperty, whatever the caller
        ' passed for those two.
        If dsStatusItem Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)

        Dim blnReturn As Boolean = True

        Try

            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim dvItems As DataView

            dvItems = New DataView(dsStatusItem.Tables(TableIndex))

            ' A RowIndex at or past the row count leaves the bag built but unfilled instead of
            ' failing: with 2 rows, RowIndex 1 fills from the second row and RowIndex 2 returns
            ' the empty bag. A negative RowIndex passes this test and then the DataView indexer
            ' throws, so the result is Nothing.
            If dvItems.Count > RowIndex Then

                Dim dRowView As DataRowView

                dRowView = dvItems.Item(RowIndex)

                ' Cells are read by column name, so the chosen table must use the CreateDataset
                ' names even when TableIndex points at a table not built by this class.
                ToPropertyBag.Properties("IDStatusItem").InitializeValues(dRowView("IDStatusItem"))
                ToPropertyBag.Properties("Title").InitializeValues(dRowView("Title"))
                ToPropertyBag.Properties("Tooltip").InitializeValues(dRowView("Tooltip"))
                ToPropertyBag.Properties("SortOrder").InitializeValues(dRowView("SortOrder"))
                ToPropertyBag.Properties("AppendVars").InitializeValues(dRowView("AppendVars"))
                ToPropertyBag.Properties("StatusType").InitializeValues(dRowView("StatusType"))
                ToPropertyBag.Properties("StatusItemID").InitializeValues(dRowView("StatusItemID"))
                ToPropertyBag.Properties("Selected").InitializeValues(dRowView("Selected"))
                ToPropertyBag.Properties("Internal").InitializeValues(dRowView("Internal"))
                ToPropertyBag.Properties("TabID").InitializeValues(dRowView("TabID"))
                ToPropertyBag.Properties("ElementsID").InitializeValues(dRowView("ElementsID"))
                ToPropertyBag.Properties("StatusPortalID").InitializeValues(dRowView("StatusPortalID"))
                ToPropertyBag.Properties("EnableCounts").InitializeValues(dRowView("EnableCounts"))
                ToPropertyBag.Properties("spCountType").InitializeValues(dRowView("spCountType"))
                ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(dRowView("AuthorizedRoles"))
                ToPropertyBag.Properties("BackgroundColor").InitializeValues(dRowView("BackgroundColor"))
                ToPropertyBag.Properties("BackgroundImage").InitializeValues(dRowView("BackgroundImage"))
                ToPropertyBag.Properties("CssClass").InitializeValues(dRowView("CssClass"))
                ToPropertyBag.Properties("CssText").InitializeValues(dRowView("CssText"))
                ToPropertyBag.Properties("IconHeight").InitializeValues(dRowView("IconHeight"))
                ToPropertyBag.Properties("IconImage").InitializeValues(dRowView("IconImage"))
                ToPropertyBag.Properties("IconWidth").InitializeValues(dRowView("IconWidth"))
                ToPropertyBag.Properties("IsDivider").InitializeValues(dRowView("IsDivider"))
                ToPropertyBag.Properties("RequireLogin").InitializeValues(dRowView("RequireLogin"))
                ToPropertyBag.Properties("Release").InitializeValues(dRowView("Release"))
                ToPropertyBag.Properties("LastUpdated").InitializeValues(dRowView("LastUpdated"))
                ToPropertyBag.Properties("xWidth").InitializeValues(dRowView("xWidth"))
                ToPropertyBag.Properties("xHeight").InitializeValues(dRowView("xHeight"))
                ToPropertyBag.Properties("CanMerge").InitializeValues(dRowView("CanMerge"))
                ToPropertyBag.Properties("CellAlign").InitializeValues(dRowView("CellAlign"))
                ToPropertyBag.Properties("StatusBarID").InitializeValues(dRowView("StatusBarID"))
                ToPropertyBag.Properties("sURL").InitializeValues(dRowView("sURL"))
                ToPropertyBag.Properties("CssOnClass").InitializeValues(dRowView("CssOnClass"))
                ToPropertyBag.Properties("CellvAlign").InitializeValues(dRowView("CellvAlign"))
                ToPropertyBag.Properties("ShowTitle").InitializeValues(dRowView("ShowTitle"))

            End If

        Catch exp As Exception

            ExceptionManager.Publish(exp)

            ToPropertyBag = Nothing

        End Try

    End Function
    ''' <summary>
    ''' Uses the same row selection as the DataSet overload of ToPropertyBag, but the bag comes from
    ''' CreatePreviewBag with IsReadOnly True, so the whole bag is flagged read-only rather than
    ''' only the id. An out-of-range RowIndex again yields a bag with no values set.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsStatusItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' A Nothing dataset returns at once with a bag whose values are unset and whose default
        ' and display properties ignore the caller's arguments.
        If dsStatusItem Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)

        Dim blnReturn As Boolean = True

        Try

            ' CreatePreviewBag stores the new bag in the function result through its ByRef
            ' parameter; if it returns Nothing, the call ends with Nothing.
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim dvItems As DataView

            dvItems = New DataView(dsStatusItem.Tables(TableIndex))

            If dvItems.Count > RowIndex Then

                Dim dRowView As DataRowView

                dRowView = dvItems.Item(RowIndex)

                ToPreviewBag.Properties("IDStatusItem").InitializeValues(dRowView("IDStatusItem"))
                ToPreviewBag.Properties("Title").InitializeValues(dRowView("Title"))
                ToPreviewBag.Properties("Tooltip").InitializeValues(dRowView("Tooltip"))
                ToPreviewBag.Properties("SortOrder").InitializeValues(dRowView("SortOrder"))
                ToPreviewBag.Properties("AppendVars").InitializeValues(dRowView("AppendVars"))
                ToPreviewBag.Properties("StatusType").InitializeValues(dRowView("StatusType"))
                ToPreviewBag.Properties("StatusItemID").InitializeValues(dRowView("StatusItemID"))
                ToPreviewBag.Properties("Selected").InitializeValues(dRowView("Selected"))
                ToPreviewBag.Properties("Internal").InitializeValues(dRowView("Internal"))
                ToPreviewBag.Properties("TabID").InitializeValues(dRowView("TabID"))
                ToPreviewBag.Properties("ElementsID").InitializeValues(dRowView("ElementsID"))
                ToPreviewBag.Properties("StatusPortalID").InitializeValues(dRowView("StatusPortalID"))
                ToPreviewBag.Properties("EnableCounts").InitializeValues(dRowView("EnableCounts"))
                ToPreviewBag.Properties("spCountType").InitializeValues(dRowView("spCountType"))
                ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(dRowView("AuthorizedRoles"))
                ToPreviewBag.Properties("BackgroundColor").InitializeValues(dRowView("BackgroundColor"))
                ToPreviewBag.Properties("BackgroundImage").InitializeValues(dRowView("BackgroundImage"))
                ToPreviewBag.Properties("CssClass").InitializeValues(dRowView("CssClass"))
                ToPreviewBag.Properties("CssText").InitializeValues(dRowView("CssText"))
                ToPreviewBag.Properties("IconHeight").InitializeValues(dRowView("IconHeight"))
                ToPreviewBag.Properties("IconImage").InitializeValues(dRowView("IconImage"))
                ToPreviewBag.Properties("IconWidth").InitializeValues(dRowView("IconWidth"))
                ToPreviewBag.Properties("IsDivider").InitializeValues(dRowView("IsDivider"))
                ToPreviewBag.Properties("RequireLogin").InitializeValues(dRowView("RequireLogin"))
                ToPreviewBag.Properties("Release").InitializeValues(dRowView("Release"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(dRowView("LastUpdated"))
                ToPreviewBag.Properties("xWidth").InitializeValues(dRowView("xWidth"))
                ToPreviewBag.Properties("xHeight").InitializeValues(dRowView("xHeight"))
                ToPreviewBag.Properties("CanMerge").InitializeValues(dRowView("CanMerge"))
                ToPreviewBag.Properties("CellAlign").InitializeValues(dRowView("CellAlign"))
                ToPreviewBag.Properties("StatusBarID").InitializeValues(dRowView("StatusBarID"))
                ToPreviewBag.Properties("sURL").InitializeValues(dRowView("sURL"))
                ToPreviewBag.Properties("CssOnClass").InitializeValues(dRowView("CssOnClass"))
                ToPreviewBag.Properties("CellvAlign").InitializeValues(dRowView("CellvAlign"))
                ToPreviewBag.Properties("ShowTitle").InitializeValues(dRowView("ShowTitle"))

            End If

        Catch exp As Exception

            ExceptionManager.Publish(exp)

            ToPreviewBag = Nothing

        End Try

    End Function
    ''' <summary>
    ''' Turns every row of one DataSet table into a read-only preview bag and collects them in a
    ''' Hashtable keyed by the bag object itself, with a display value for each. The value is looked
    ''' up in aHash by the row id as text and falls back to the row's Title. A Nothing dataset or
    ''' any exception gives an empty Hashtable, while a failure to build a bag gives Nothing.
    ''' </summary>
    Public Overloads Function ToPreviewBags(ByRef dsStatusItem As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

        Dim ReturnTable As New Hashtable

        If dsStatusItem Is Nothing Then Return ReturnTable

        Try

            Dim dvItems As DataView

            dvItems = New DataView(dsStatusItem.Tables(TableIndex))

            Dim dRowView As DataRowView
            Dim objItem As beldaVan.Core.Support.PropertyBag

            ' Rows come from a DataView over the chosen table, so deleted rows are skipped; the
            ' returned Hashtable keeps no order, so callers cannot recover the table order from
            ' it.
            For Each dRowView In dvItems

                ' A fresh bag is created for each row, so entries never share a bag. If building
                ' one fails, the method returns Nothing at once and drops the entries already
                ' collected, a different result from the empty Hashtable returned for other
                ' failures.
                If CreatePreviewBag(objItem, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                objItem.Properties("IDStatusItem").InitializeValues(dRowView("IDStatusItem"))
                objItem.Properties("Title").InitializeValues(dRowView("Title"))
                objItem.Properties("Tooltip").InitializeValues(dRowView("Tooltip"))
                objItem.Properties("SortOrder").InitializeValues(dRowView("SortOrder"))
                objItem.Properties("AppendVars").InitializeValues(dRowView("AppendVars"))
                objItem.Properties("StatusType").InitializeValues(dRowView("StatusType"))
                objItem.Properties("StatusItemID").InitializeValues(dRowView("StatusItemID"))
                objItem.Properties("Selected").InitializeValues(dRowView("Selected"))
                objItem.Properties("Internal").InitializeValues(dRowView("Internal"))
                objItem.Properties("TabID").InitializeValues(dRowView("TabID"))
                objItem.Properties("ElementsID").InitializeValues(dRowView("ElementsID"))
                objItem.Properties("StatusPortalID").InitializeValues(dRowView("StatusPortalID"))
                objItem.Properties("EnableCounts").InitializeValues(dRowView("EnableCounts"))
                objItem.Properties("spCountType").InitializeValues(dRowView("spCountType"))
                objItem.Properties("AuthorizedRoles").InitializeValues(dRowView("AuthorizedRoles"))
                objItem.Properties("BackgroundColor").InitializeValues(dRowView("BackgroundColor"))
                objItem.Properties("BackgroundImage").InitializeValues(dRowView("BackgroundImage"))
                objItem.Properties("CssClass").InitializeValues(dRowView("CssClass"))
                objItem.Properties("CssText").InitializeValues(dRowView("CssText"))
                objItem.Properties("IconHeight").InitializeValues(dRowView("IconHeight"))
                objItem.Properties("IconImage").InitializeValues(dRowView("IconImage"))
                objItem.Properties("IconWidth").InitializeValues(dRowView("IconWidth"))
                objItem.Properties("IsDivider").InitializeValues(dRowView("IsDivider"))
                objItem.Properties("RequireLogin").InitializeValues(dRowView("RequireLogin"))
                objItem.Properties("Release").InitializeValues(dRowView("Release"))
                objItem.Properties("LastUpdated").InitializeValues(dRowView("LastUpdated"))
                objItem.Properties("xWidth").InitializeValues(dRowView("xWidth"))
                objItem.Properties("xHeight").InitializeValues(dRowView("xHeight"))
                objItem.Properties("CanMerge").InitializeValues(dRowView("CanMerge"))
                objItem.Properties("CellAlign").InitializeValues(dRowView("CellAlign"))
                objItem.Properties("StatusBarID").InitializeValues(dRowView("StatusBarID"))
                objItem.Properties("sURL").InitializeValues(dRowView("sURL"))
                objItem.Properties("CssOnClass").InitializeValues(dRowView("CssOnClass"))
                objItem.Properties("CellvAlign").InitializeValues(dRowView("CellvAlign"))
                objItem.Properties("ShowTitle").InitializeValues(dRowView("ShowTitle"))

                ' The row id is turned into text for the lookup, so a row with id 7 is looked up
                ' under "7". AndAlso skips the lookup entirely when no aHash was given.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(dRowView("IDStatusItem"), String)) Then

                    ' On a hit, the value member of the entry aHash returns becomes the Hashtable
                    ' value for this bag.
                    ReturnTable.Add(objItem, aHash(CType(dRowView("IDStatusItem"), String)).value)

                Else

                    ' On a miss, the raw Title cell is stored as the value, so a DBNull title is
                    ' stored as DBNull rather than as text.
                    ReturnTable.Add(objItem, dRowView("Title"))

                End If

            Next

        Catch exp As Exception

            ExceptionManager.Publish(exp)

            ' Any exception, for example a failed conversion of an id to text, replaces the result
            ' with a new empty Hashtable, so entries gathered before the failure are dropped.
            ReturnTable = New Hashtable

        End Try

        Return ReturnTable

    End Function
    ''' <summary>
    ''' Copies all 35 values from a property bag into this instance or into a target record,
    ''' returning False for a missing bag or any exception and True otherwise. With CreateIfNothing
    ''' True and no target, a new StatusItem is created and handed back through the ByRef target, so
    ''' the caller receives the loaded record.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbStatusItem As beldaVan.Core.Support.PropertyBag, Optional ByRef objStatusItem As StatusItem = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

        If pbStatusItem Is Nothing Then Return False

        Dim blnReturn As Boolean = True

        Try

            ' And evaluates both operands, which is harmless here as both are simple tests. When
            ' the flag is False and no target is given, the values are loaded into this instance
            ' instead.
            If CreateIfNothing And objStatusItem Is Nothing Then objStatusItem = New StatusItem

            ' Loading into this instance writes fields directly, skipping change events, the dirty
            ' flag and Validate, whereas loading into a target goes through its property setters
            ' in the branch below.
            If objStatusItem Is Nothing Then

                ' Most values are read from the spec's Value and converted with CType; a Nothing
                ' Value becomes 0, False, Nothing or the default Date, while a value of an
                ' incompatible type throws and ends the load with False, leaving the fields set
                ' before it already changed.
                _IDStatusItem = CType(pbStatusItem.Properties("IDStatusItem").Value, Integer)
                _Title = CType(pbStatusItem.Properties("Title").Value, String)
                _Tooltip = CType(pbStatusItem.Properties("Tooltip").Value, String)
                _SortOrder = CType(pbStatusItem.Properties("SortOrder").Value, Integer)
                _AppendVars = CType(pbStatusItem.Properties("AppendVars").Value, String)
                _StatusType = CType(pbStatusItem.Properties("StatusType").Value, Integer)
                ' StatusItemID, TabID, ElementsID, StatusPortalID and StatusBarID are read through
                ' RawValue.ToInt32() instead of CType of Value; keep each property on the same
                ' reading path in both branches when editing.
                _StatusItemID = pbStatusItem.Properties("StatusItemID").RawValue.ToInt32()
                _Selected = CType(pbStatusItem.Properties("Selected").Value, Integer)
                _Internal = CType(pbStatusItem.Properties("Internal").Value, Boolean)
                _TabID = pbStatusItem.Properties("TabID").RawValue.ToInt32()
                _ElementsID = pbStatusItem.Properties("ElementsID").RawValue.ToInt32()
                _StatusPortalID = pbStatusItem.Properties("StatusPortalID").RawValue.ToInt32()
                _EnableCounts = CType(pbStatusItem.Properties("EnableCounts").Value, Integer)
                _spCountType = CType(pbStatusItem.Properties("spCountType").Value, String)
                _AuthorizedRoles = CType(pbStatusItem.Properties("AuthorizedRoles").Value, String)
                _BackgroundColor = CType(pbStatusItem.Properties("BackgroundColor").Value, String)
                _BackgroundImage = CType(pbStatusItem.Properties("BackgroundImage").Value, String)
                _CssClass = CType(pbStatusItem.Properties("CssClass").Value, String)
                _CssText = CType(pbStatusItem.Properties("CssText").Value, String)
                _IconHeight = CType(pbStatusItem.Properties("IconHeight").Value, Integer)
                _IconImage = CType(pbStatusItem.Properties("IconImage").Value, String)
                _IconWidth = CType(pbStatusItem.Properties("IconWidth").Value, Integer)
                _IsDivider = CType(pbStatusItem.Properties("IsDivider").Value, Boolean)
                _RequireLogin = CType(pbStatusItem.Properties("RequireLogin").Value, Integer)
                _Release = CType(pbStatusItem.Properties("Release").Value, Integer)
                _LastUpdated = CType(pbStatusItem.Properties("LastUpdated").Value, DateTime)
                _xWidth = CType(pbStatusItem.Properties("xWidth").Value, String)
                _xHeight = CType(pbStatusItem.Properties("xHeight").Value, String)
                _CanMerge = CType(pbStatusItem.Properties("CanMerge").Value, Boolean)
                _CellAlign = CType(pbStatusItem.Properties("CellAlign").Value, Integer)
                _StatusBarID = pbStatusItem.Properties("StatusBarID").RawValue.ToInt32()
                _sURL = CType(pbStatusItem.Properties("sURL").Value, String)
                _CssOnClass = CType(pbStatusItem.Properties("CssOnClass").Value, String)
                _CellvAlign = CType(pbStatusItem.Properties("CellvAlign").Value, Integer)
                _ShowTitle = CType(pbStatusItem.Properties("ShowTitle").Value, Boolean)

            Else

                ' Each assignment runs the target's setter: unchanged values are skipped, changed
                ' ones raise PropertyChange and may be vetoed, and accepted ones mark the target
                ' dirty and re-validate it. A veto on one property does not stop the others from
                ' being applied, and the True result does not report it.
                objStatusItem.IDStatusItem = CType(pbStatusItem.Properties("IDStatusItem").Value, Integer)
                objStatusItem.Title = CType(pbStatusItem.Properties("Title").Value, String)
                objStatusItem.Tooltip = CType(pbStatusItem.Properties("Tooltip").Value, String)
                objStatusItem.SortOrder = CType(pbStatusItem.Properties("SortOrder").Value, Integer)
                objStatusItem.AppendVars = CType(pbStatusItem.Properties("AppendVars").Value, String)
                objStatusItem.StatusType = CType(pbStatusItem.Properties("StatusType").Value, Integer)
                objStatusItem.StatusItemID = pbStatusItem.Properties("StatusItemID").RawValue.ToInt32()
                objStatusItem.Selected = CType(pbStatusItem.Properties("Selected").Value, Integer)
                objStatusItem.Internal = CType(pbStatusItem.Properties("Internal").Value, Boolean)
                objStatusItem.TabID = pbStatusItem.Properties("TabID").RawValue.ToInt32()
                objStatusItem.ElementsID = pbStatusItem.Properties("ElementsID").RawValue.ToInt32()
                objStatusItem.StatusPortalID = pbStatusItem.Properties("StatusPortalID").RawValue.ToInt32()
                objStatusItem.EnableCounts = CType(pbStatusItem.Properties("EnableCounts").Value, Integer)
                objStatusItem.spCountType = CType(pbStatusItem.Properties("spCountType").Value, String)
                objStatusItem.AuthorizedRoles = CType(pbStatusItem.Properties("AuthorizedRoles").Value, String)
                objStatusItem.BackgroundColor = CType(pbStatusItem.Properties("BackgroundColor").Value, String)
                objStatusItem.BackgroundImage = CType(pbStatusItem.Properties("BackgroundImage").Value, String)
                objStatusItem.CssClass = CType(pbStatusItem.Properties("CssClass").Value, String)
                objStatusItem.CssText = CType(pbStatusItem.Properties("CssText").Value, String)
                objStatusItem.IconHeight = CType(pbStatusItem.Properties("IconHeight").Value, Integer)
                objStatusItem.IconImage = CType(pbStatusItem.Properties("IconImage").Value, String)
                objStatusItem.IconWidth = CType(pbStatusItem.Properties("IconWidth").Value, Integer)
                objStatusItem.IsDivider = CType(pbStatusItem.Properties("IsDivider").Value, Boolean)
                objStatusItem.RequireLogin = CType(pbStatusItem.Properties("RequireLogin").Value, Integer)
                objStatusItem.Release = CType(pbStatusItem.Properties("Release").Value, Integer)
                objStatusItem.LastUpdated = CType(pbStatusItem.Properties("LastUpdated").Value, DateTime)
                objStatusItem.xWidth = CType(pbStatusItem.Properties("xWidth").Value, String)
                objStatusItem.xHeight = CType(pbStatusItem.Properties("xHeight").Value, String)
                objStatusItem.CanMerge = CType(pbStatusItem.Properties("CanMerge").Value, Boolean)
                objStatusItem.CellAlign = CType(pbStatusItem.Properties("CellAlign").Value, Integer)
                objStatusItem.StatusBarID = pbStatusItem.Properties("StatusBarID").RawValue.ToInt32()
                objStatusItem.sURL = CType(pbStatusItem.Properties("sURL").Value, String)
                objStatusItem.CssOnClass = CType(pbStatusItem.Properties("CssOnClass").Value, String)
                objStatusItem.CellvAlign = CType(pbStatusItem.Properties("CellvAlign").Value, Integer)
                objStatusItem.ShowTitle = CType(pbStatusItem.Properties("ShowTitle").Value, Boolean)

            End If

        Catch exp As Exception

            ExceptionManager.Publish(exp)
            ' An exception stops the copy partway; values already assigned stay in place, and
            ' False is the only sign of it.
            blnReturn = False

        End Try

        Return blnReturn

    End Function
    ''' <summary>
    ''' Builds a new bag with one spec per value, in field order, and returns it both through pbBag
    ''' and as the result, or Nothing on failure. Titles, categories and descriptions come from the
    ''' Properties definitions that LoadProperties registers, so every name used here must be
    ''' registered there. Only the id spec is flagged read-only; the bag's own IsReadOnly is not set
    ''' here.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            Dim psSpec As beldaVan.Core.Support.PropertySpec

            pbBag = New beldaVan.Core.Support.PropertyBag

            ' The id spec is built first and flagged read-only, so the key cannot be edited
            ' through the bag; it is added to the bag only after the default and display
            ' properties are set.
            psSpec = New beldaVan.Core.Support.PropertySpec("IDStatusItem", Properties("IDStatusItem").Title, GetType(System.Int32), Properties("IDStatusItem").Category, Properties("IDStatusItem").Description)
            psSpec.IsReadOnly = True

            pbBag.DisplayProperty = DisplayProperty

            ' With no DefaultProperty given, the id becomes the default property; DisplayProperty
            ' is copied as passed, so it may be Nothing.
            If DefaultProperty Is Nothing Then

                pbBag.DefaultProperty = "IDStatusItem"

            Else

                pbBag.DefaultProperty = DefaultProperty

            End If

            pbBag.Properties.Add(psSpec)
            ' String values use PropertyTextSpec with a trailing True, integers, Booleans and the
            ' date use plain PropertySpec, and AuthorizedRoles alone uses PropertyRoleSpec. The
            ' declared types mirror the column types in CreateDataset, so values copied from rows
            ' match their specs.
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Tooltip", Properties("Tooltip").Title, GetType(System.String), Properties("Tooltip").Category, Properties("Tooltip").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("SortOrder", Properties("SortOrder").Title, GetType(System.Int32), Properties("SortOrder").Category, Properties("SortOrder").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusType", Properties("StatusType").Title, GetType(System.Int32), Properties("StatusType").Category, Properties("StatusType").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusItemID", Properties("StatusItemID").Title, GetType(System.Int32), Properties("StatusItemID").Category, Properties("StatusItemID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Selected", Properties("Selected").Title, GetType(System.Int32), Properties("Selected").Category, Properties("Selected").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(System.Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(System.Int32), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusPortalID", Properties("StatusPortalID").Title, GetType(System.Int32), Properties("StatusPortalID").Category, Properties("StatusPortalID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("EnableCounts", Properties("EnableCounts").Title, GetType(System.Int32), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("spCountType", Properties("spCountType").Title, GetType(System.String), Properties("spCountType").Category, Properties("spCountType").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(System.String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BackgroundColor", Properties("BackgroundColor").Title, GetType(System.String), Properties("BackgroundColor").Category, Properties("BackgroundColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BackgroundImage", Properties("BackgroundImage").Title, GetType(System.String), Properties("BackgroundImage").Category, Properties("BackgroundImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("CssClass", Properties("CssClass").Title, GetType(System.String), Properties("CssClass").Category, Properties("CssClass").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("CssText", Properties("CssText").Title, GetType(System.String), Properties("CssText").Category, Properties("CssText").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("IconHeight", Properties("IconHeight").Title, GetType(System.Int32), Properties("IconHeight").Category, Properties("IconHeight").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("IconImage", Properties("IconImage").Title, GetType(System.String), Properties("IconImage").Category, Properties("IconImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("IconWidth", Properties("IconWidth").Title, GetType(System.Int32), Properties("IconWidth").Category, Properties("IconWidth").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("IsDivider", Properties("IsDivider").Title, GetType(System.Boolean), Properties("IsDivider").Category, Properties("IsDivider").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(System.Int32), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xWidth", Properties("xWidth").Title, GetType(System.String), Properties("xWidth").Category, Properties("xWidth").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xHeight", Properties("xHeight").Title, GetType(System.String), Properties("xHeight").Category, Properties("xHeight").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CanMerge", Properties("CanMerge").Title, GetType(System.Boolean), Properties("CanMerge").Category, Properties("CanMerge").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CellAlign", Properties("CellAlign").Title, GetType(System.Int32), Properties("CellAlign").Category, Properties("CellAlign").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusBarID", Properties("StatusBarID").Title, GetType(System.Int32), Properties("StatusBarID").Category, Properties("StatusBarID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("sURL", Properties("sURL").Title, GetType(System.String), Properties("sURL").Category, Properties("sURL").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("CssOnClass", Properties("CssOnClass").Title, GetType(System.String), Properties("CssOnClass").Category, Properties("CssOnClass").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CellvAlign", Properties("CellvAlign").Title, GetType(System.Int32), Properties("CellvAlign").Category, Properties("CellvAlign").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(System.Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
            pbBag.Properties.Add(psSpec)

        Catch exp As Exception

            ExceptionManager.Publish(exp)

            ' Clearing pbBag also clears the caller's variable, because it is ByRef, so a bag
            ' missing some specs never escapes.
            pbBag = Nothing

        End Try

        Return pbBag

    End Function
    ''' <summary>
    ''' Builds the same specs as CreatePropertyBag in the same order and then sets the bag's own
    ''' IsReadOnly flag, True unless the caller passes False. ToPreviewBag and ToPreviewBags always
    ''' pass True. The two spec lists are separate copies, so a change to one must be made in the
    ''' other as well.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            Dim psSpec As beldaVan.Core.Support.PropertySpec

            pbBag = New beldaVan.Core.Support.PropertyBag

            psSpec = New beldaVan.Core.Support.PropertySpec("IDStatusItem", Properties("IDStatusItem").Title, GetType(System.Int32), Properties("IDStatusItem").Category, Properties("IDStatusItem").Description)
            psSpec.IsReadOnly = True

            pbBag.DisplayProperty = DisplayProperty

            If DefaultProperty Is Nothing Then

                pbBag.DefaultProperty = "IDStatusItem"

            Else

                pbBag.DefaultProperty = DefaultProperty

            End If

            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Tooltip", Properties("Tooltip").Title, GetType(System.String), Properties("Tooltip").Category, Properties("Tooltip").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("SortOrder", Properties("SortOrder").Title, GetType(System.Int32), Properties("SortOrder").Category, Properties("SortOrder").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusType", Properties("StatusType").Title, GetType(System.Int32), Properties("StatusType").Category, Properties("StatusType").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusItemID", Properties("StatusItemID").Title, GetType(System.Int32), Properties("StatusItemID").Category, Properties("StatusItemID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Selected", Properties("Selected").Title, GetType(System.Int32), Properties("Selected").Category, Properties("Selected").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(System.Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(System.Int32), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusPortalID", Properties("StatusPortalID").Title, GetType(System.Int32), Properties("StatusPortalID").Category, Properties("StatusPortalID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("EnableCounts", Properties("EnableCounts").Title, GetType(System.Int32), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("spCountType", Properties("spCountType").Title, GetType(System.String), Properties("spCountType").Category, Properties("spCountType").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(System.String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BackgroundColor", Properties("BackgroundColor").Title, GetType(System.String), Properties("BackgroundColor").Category, Properties("BackgroundColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BackgroundImage", Properties("BackgroundImage").Title, GetType(System.String), Properties("BackgroundImage").Category, Properties("BackgroundImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("CssClass", Properties("CssClass").Title, GetType(System.String), Properties("CssClass").Category, Properties("CssClass").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("CssText", Properties("CssText").Title, GetType(System.String), Properties("CssText").Category, Properties("CssText").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("IconHeight", Properties("IconHeight").Title, GetType(System.Int32), Properties("IconHeight").Category, Properties("IconHeight").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("IconImage", Properties("IconImage").Title, GetType(System.String), Properties("IconImage").Category, Properties("IconImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("IconWidth", Properties("IconWidth").Title, GetType(System.Int32), Properties("IconWidth").Category, Properties("IconWidth").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("IsDivider", Properties("IsDivider").Title, GetType(System.Boolean), Properties("IsDivider").Category, Properties("IsDivider").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(System.Int32), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xWidth", Properties("xWidth").Title, GetType(System.String), Properties("xWidth").Category, Properties("xWidth").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xHeight", Properties("xHeight").Title, GetType(System.String), Properties("xHeight").Category, Properties("xHeight").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CanMerge", Properties("CanMerge").Title, GetType(System.Boolean), Properties("CanMerge").Category, Properties("CanMerge").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CellAlign", Properties("CellAlign").Title, GetType(System.Int32), Properties("CellAlign").Category, Properties("CellAlign").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("StatusBarID", Properties("StatusBarID").Title, GetType(System.Int32), Properties("StatusBarID").Category, Properties("StatusBarID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("sURL", Properties("sURL").Title, GetType(System.String), Properties("sURL").Category, Properties("sURL").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("CssOnClass", Properties("CssOnClass").Title, GetType(System.String), Properties("CssOnClass").Category, Properties("CssOnClass").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CellvAlign", Properties("CellvAlign").Title, GetType(System.Int32), Properties("CellvAlign").Category, Properties("CellvAlign").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(System.Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
            pbBag.Properties.Add(psSpec)

            ' The read-only flag is applied last, after every spec is in place; a failure before
            ' this line clears the bag instead.
            pbBag.IsReadOnly = IsReadOnly

        Catch exp As Exception

            ExceptionManager.Publish(exp)

            pbBag = Nothing

        End Try

        Return pbBag

    End Function
    ''' <summary>
    ''' Registers one definition per value, keyed by the same 35 names the bag builders use when
    ''' they read Title, Category and Description. A few entries give explicit title, description
    ''' and category text, such as Release shown as "Status"; the rest pass only the name. A
    ''' property added to the bags needs an entry here under the same name.
    ''' </summary>
    Protected Overloads Overrides Sub LoadProperties()
        Properties.Add("IDStatusItem", New beldaVan.Core.Support.PropertyDefinition("IDStatusItem"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
        Properties.Add("Tooltip", New beldaVan.Core.Support.PropertyDefinition("Tooltip"))
        Properties.Add("SortOrder", New beldaVan.Core.Support.PropertyDefinition("SortOrder"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars", "Append Variables", "The variables to append to the link", "Link Information"))
        Properties.Add("StatusType", New beldaVan.Core.Support.PropertyDefinition("StatusType"))
        Properties.Add("StatusItemID", New beldaVan.Core.Support.PropertyDefinition("StatusItemID"))
        Properties.Add("Selected", New beldaVan.Core.Support.PropertyDefinition("Selected"))
        Properties.Add("Internal", New beldaVan.Core.Support.PropertyDefinition("Internal", "Internal", "Whether the link is an internal or external reference", "Link Information"))
        Properties.Add("TabID", New beldaVan.Core.Support.PropertyDefinition("TabID", "Tab ID", "The tab to have focus on links", "Link Information"))
        Properties.Add("ElementsID", New beldaVan.Core.Support.PropertyDefinition("ElementsID"))
        Properties.Add("StatusPortalID", New beldaVan.Core.Support.PropertyDefinition("StatusPortalID"))
        Properties.Add("EnableCounts", New beldaVan.Core.Support.PropertyDefinition("EnableCounts"))
        Properties.Add("spCountType", New beldaVan.Core.Support.PropertyDefinition("spCountType"))
        Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles", "Authorized Roles", "The roles permitted to view the product item", "Administration"))
        Properties.Add("BackgroundColor", New beldaVan.Core.Support.PropertyDefinition("BackgroundColor"))
        Properties.Add("BackgroundImage", New beldaVan.Core.Support.PropertyDefinition("BackgroundImage"))
        Properties.Add("CssClass", New beldaVan.Core.Support.PropertyDefinition("CssClass"))
        Properties.Add("CssText", New beldaVan.Core.Support.PropertyDefinition("CssText"))
        Properties.Add("IconHeight", New beldaVan.Core.Support.PropertyDefinition("IconHeight"))
        Properties.Add("IconImage", New beldaVan.Core.Support.PropertyDefinition("IconImage"))
        Properties.Add("IconWidth", New beldaVan.Core.Support.PropertyDefinition("IconWidth"))
        Properties.Add("IsDivider", New beldaVan.Core.Support.PropertyDefinition("IsDivider"))
        Properties.Add("RequireLogin", New beldaVan.Core.Support.PropertyDefinition("RequireLogin"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        Properties.Add("xWidth", New beldaVan.Core.Support.PropertyDefinition("xWidth"))
        Properties.Add("xHeight", New beldaVan.Core.Support.PropertyDefinition("xHeight"))
        Properties.Add("CanMerge", New beldaVan.Core.Support.PropertyDefinition("CanMerge"))
        Properties.Add("CellAlign", New beldaVan.Core.Support.PropertyDefinition("CellAlign"))
        Properties.Add("StatusBarID", New beldaVan.Core.Support.PropertyDefinition("StatusBarID"))
        Properties.Add("sURL", New beldaVan.Core.Support.PropertyDefinition("sURL"))
        Properties.Add("CssOnClass", New beldaVan.Core.Support.PropertyDefinition("CssOnClass"))
        Properties.Add("CellvAlign", New beldaVan.Core.Support.PropertyDefinition("CellvAlign"))
        Properties.Add("ShowTitle", New beldaVan.Core.Support.PropertyDefinition("ShowTitle"))
    End Sub
    ''' <summary>
    ''' Reports Object as the type code, so conversion code that switches on the type code treats
    ''' the record as a general object, even though each To method below converts its id.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function
    ''' <summary>
    ''' True only for positive ids: id 12 gives True, while 0 and any negative id give False. The
    ''' provider is ignored here, as it is in every conversion of this class.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean

        If _IDStatusItem > 0 Then Return True

        Return False

    End Function
    ''' <summary>
    ''' Convert.ToByte throws OverflowException when the id is outside 0 to 255: id 300 fails, while
    ''' id 200 gives 200.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Convert.ToChar turns the id into the character with that code; a negative id or one above
    ''' 65535 throws OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Returns LastUpdated as stored, without using the id or the provider.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function
    ''' <summary>
    ''' Decimal, like Double below, holds every Integer exactly, so these two conversions never
    ''' overflow or round.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDStatusItem)
    End Function
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Convert.ToInt16 throws OverflowException for ids outside -32768 to 32767, for example 40000.
    ''' </summary>
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Returns the field directly without Convert, the same value that ID and IDStatusItem read.
    ''' </summary>
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDStatusItem
    End Function
    ''' <summary>
    ''' A widening conversion; every Integer id fits in a Long.
    ''' </summary>
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDStatusItem)
    End Function
    ''' <summary>
    ''' SByte covers -128 to 127, so an id of 128 or more throws OverflowException.
    ''' </summary>
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Single keeps 24 bits of precision, so ids larger than 16777216 in magnitude may round to the
    ''' nearest value it can hold; no exception is raised.
    ''' </summary>
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Implements IConvertible.ToString and, being Shadows, hides the inherited ToString overloads
    ''' by name. It ignores the provider and gives the same text as the parameterless ToString, for
    ''' example "42" for id 42.
    ''' </summary>
    Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Hands the id to Convert.ChangeType, so the target type decides the outcome: String gives the
    ''' id as text, Int64 widens it, and a type an Integer cannot become, such as DateTime, throws
    ''' InvalidCastException. Asking for StatusItem itself fails too, because the id is converted,
    ''' not the record.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDStatusItem, conversionType)
    End Function
    ''' <summary>
    ''' Unsigned conversions throw OverflowException for any negative id, and this one also fails
    ''' above 65535.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDStatusItem)
    End Function
    ''' <summary>
    ''' Fails only for negative ids, because every non-negative Integer fits, as it also does for
    ''' ToUInt64 below.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDStatusItem)
    End Function
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDStatusItem)
    End Function
End Class

End Namespace
