' Holds one popup bar record as 37 typed fields and converts it between the object, a DataSet
' table named PopupBar, editable or read-only property bags, and XML attributes. CreateDataset
' defines the table schema and LoadProperties registers the metadata names that CreatePropertyBag
' and CreatePreviewBag read, so the same 37 names must stay in step across the schema, the row
' copies, the bag specs and LoadProperties. Property setters send each real change through
' PropertyChange, which can cancel it, and then mark the object dirty and re-run Validate.
' Constructors, Fill and the bulk loaders write the fields directly and skip that path. When a
' conversion method fails, ThrowErrors decides whether the exception goes to RaiseError or is
' published, and the method then returns Nothing, False or an empty Hashtable.
Imports System.Data.SqlTypes

Imports beldaVan.Core.Transport

Imports beldaVan.Core.Data.SqlClient
Imports System.Data.SqlClient

Imports System.Xml

Imports PriteLix.SupportModule.UID
Imports System.Web.Mail

Namespace Transport

    ''' <summary>
    ''' Binary serialization takes the private fields. XmlSerializer writes a PopupBar element in
    ''' which each public property marked XmlAttribute becomes an attribute named after it. ID is
    ''' XmlIgnore, so the key appears once, as the IDPopupBar attribute, and reading XML back sets
    ''' it through the IDPopupBar setter.
    ''' </summary>
    <Serializable()> _
    <System.Xml.Serialization.XmlRoot("PopupBar")> _
    Public Class PopupBar
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region " Constructors "
        ''' <summary>
        ''' Mandatory empty constructor for serialization
        ''' </summary>
        Public Sub New()
            ' Passes the same "PopupBar" name that is used for the DataSet table and the XML root
            ' element.
            MyBase.New("PopupBar")
            ' The Validate override only sets _Valid to True, so every new instance starts out
            ' valid whatever its field values are.
            Validate()
        End Sub

        ''' <summary>
        ''' Use settings of module for Cache-Times and caching dependencies
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            ' Same base initialisation as the parameterless constructor, with the given cache
            ' manager added.
            MyBase.New("PopupBar")
            ' The parameter is ByRef but is only read, so the caller's variable still points to
            ' the same manager afterwards.
            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Fully prefill object with given values. 
        ''' </summary>
        ''' <param name="IDPopupBar">The unique id assigned to the record</param>
        Public Sub New(ByVal IDPopupBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal iName As String, ByVal Title As String, ByVal PortalID As Integer, ByVal IsDocking As Integer, ByVal IsDragable As Integer, ByVal PopupAction As Integer, ByVal ShowTitle As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal pOffsetX As Integer, ByVal pOffsetY As Integer, ByVal DelayedShow As Integer, ByVal DelayedHide As Integer, ByVal popupStyle As Integer, ByVal popupCss As String, ByVal popSeed As Integer, ByVal popRepeat As Integer, ByVal popType As Integer, ByVal popItemID As Integer, ByVal popInternal As Boolean, ByVal popTabID As Integer, ByVal popElementsID As Integer, ByVal popPortalID As Integer, ByVal popURL As String, ByVal AppendVars As String, ByVal Message As String, ByVal WindowMessage As String, ByVal WindowScroll As Integer, ByVal WindowSizeX As Integer, ByVal WindowSizeY As Integer, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal urlTarget As String)
            ' Writes the backing fields directly rather than through the property setters. No
            ' PropertyChange is raised and _IsDirty is not touched, so an object built here looks
            ' like an unchanged record. The parameters are positional and mostly Integer, so
            ' swapping two of them still compiles; keep their order in step with Fill and with the
            ' Fill call in FromDataSet.
            MyBase.New("PopupBar")
            _IDPopupBar = IDPopupBar
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _iName = iName
            _Title = Title
            _PortalID = PortalID
            _IsDocking = IsDocking
            _IsDragable = IsDragable
            _PopupAction = PopupAction
            _ShowTitle = ShowTitle
            _pWidth = pWidth
            _pHeight = pHeight
            _pOffsetX = pOffsetX
            _pOffsetY = pOffsetY
            _DelayedShow = DelayedShow
            _DelayedHide = DelayedHide
            _popupStyle = popupStyle
            _popupCss = popupCss
            _popSeed = popSeed
            _popRepeat = popRepeat
            _popType = popType
            _popItemID = popItemID
            _popInternal = popInternal
            _popTabID = popTabID
            _popElementsID = popElementsID
            _popPortalID = popPortalID
            _popURL = popURL
            _AppendVars = AppendVars
            _Message = Message
            _WindowMessage = WindowMessage
            _WindowScroll = WindowScroll
            _WindowSizeX = WindowSizeX
            _WindowSizeY = WindowSizeY
            _AuthorizedRoles = AuthorizedRoles
            _Release = Release
            _LastUpdated = LastUpdated
            _urlTarget = urlTarget
            ' Validate runs once, after every field is in place, rather than once per field as the
            ' setters do.
            Validate()
        End Sub
        ''' <summary>
        ''' Refills an existing instance with the same positional arguments and direct field writes
        ''' as the full constructor. FromDataSet calls it with DataRowView values typed as Object,
        ''' which are converted to each parameter type before the body runs. A DBNull in an Integer
        ''' column therefore throws at the call itself, and no field of that instance is written.
        ''' </summary>
        Public Sub Fill(ByVal IDPopupBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal iName As String, ByVal Title As String, ByVal PortalID As Integer, ByVal IsDocking As Integer, ByVal IsDragable As Integer, ByVal PopupAction As Integer, ByVal ShowTitle As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal pOffsetX As Integer, ByVal pOffsetY As Integer, ByVal DelayedShow As Integer, ByVal DelayedHide As Integer, ByVal popupStyle As Integer, ByVal popupCss As String, ByVal popSeed As Integer, ByVal popRepeat As Integer, ByVal popType As Integer, ByVal popItemID As Integer, ByVal popInternal As Boolean, ByVal popTabID As Integer, ByVal popElementsID As Integer, ByVal popPortalID As Integer, ByVal popURL As String, ByVal AppendVars As String, ByVal Message As String, ByVal WindowMessage As String, ByVal WindowScroll As Integer, ByVal WindowSizeX As Integer, ByVal WindowSizeY As Integer, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal urlTarget As String)
            _IDPopupBar = IDPopupBar
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _iName = iName
            _Title = Title
            _PortalID = PortalID
            _IsDocking = IsDocking
            _IsDragable = IsDragable
            _PopupAction = PopupAction
            _ShowTitle = ShowTitle
            _pWidth = pWidth
            _pHeight = pHeight
            _pOffsetX = pOffsetX
            _pOffsetY = pOffsetY
            _DelayedShow = DelayedShow
            _DelayedHide = DelayedHide
            _popupStyle = popupStyle
            _popupCss = popupCss
            _popSeed = popSeed
            _popRepeat = popRepeat
            _popType = popType
            _popItemID = popItemID
            _popInternal = popInternal
            _popTabID = popTabID
            _popElementsID = popElementsID
            _popPortalID = popPortalID
            _popURL = popURL
            _AppendVars = AppendVars
            _Message = Message
            _WindowMessage = WindowMessage
            _WindowScroll = WindowScroll
            _WindowSizeX = WindowSizeX
            _WindowSizeY = WindowSizeY
            _AuthorizedRoles = AuthorizedRoles
            _Release = Release
            _LastUpdated = LastUpdated
            _urlTarget = urlTarget
            ' Marks the refilled object valid. Fill, like the constructors, leaves the dirty flag
            ' alone.
            Validate()
        End Sub

#End Region

#Region " IConvertible Implementatiion "
        ''' <summary>
        ''' Returns only the record ID as text. It is declared Overloads rather than Overrides, so
        ''' it is chosen when the call is made through a PopupBar-typed reference. Through an
        ''' Object-typed reference, the inherited ToString runs instead.
        ''' </summary>
        Public Overloads Function ToString() As String
            ' Example: a record with ID 42 gives "42". An unsaved record with the default ID gives
            ' "0".
            Return _IDPopupBar.ToString()
        End Function

        ''' <summary>
        ''' Identity is the record ID alone. No other field takes part, so two instances with the
        ''' same ID but different titles compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' The exact runtime types must match. An instance of a subclass never equals a plain
            ' PopupBar, even when the IDs agree.
            If obj Is Nothing OrElse (Me.GetType IsNot obj.GetType) Then
                Return False
            End If
            ' The cast cannot fail after the type check. Example: two fresh objects both keep
            ' _IDPopupBar at 0 and therefore compare equal to each other.
            Return CType(obj, PopupBar).IDPopupBar = IDPopupBar
        End Function
#End Region

#Region " Properties "
        ''' <summary>
        ''' Primary key of the record and the value behind Equals, ToString and most IConvertible
        ''' members. Zero is the default, and ToBoolean treats only values above zero as True.
        ''' </summary>
        Private _IDPopupBar As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' Starts at a fixed date literal, not at the time of construction, unlike _LastUpdated.
        ''' Loaders replace it with the stored value.
        ''' </summary>
        Private _CreatedDate As Date = #1/1/1970#
        ''' <summary>
        ''' String fields default to "" rather than Nothing. Because VB string comparison treats
        ''' Nothing and "" as equal, setting Nothing on a fresh object raises no PropertyChange.
        ''' </summary>
        Private _iName As String = ""
        Private _Title As String = ""
        Private _PortalID As Integer = 0
        Private _IsDocking As Integer = 0
        Private _IsDragable As Integer = 0
        Private _PopupAction As Integer = 0
        Private _ShowTitle As Integer = 0
        Private _pWidth As Integer = 0
        Private _pHeight As Integer = 0
        Private _pOffsetX As Integer = 0
        Private _pOffsetY As Integer = 0
        Private _DelayedShow As Integer = 0
        Private _DelayedHide As Integer = 0
        Private _popupStyle As Integer = 0
        Private _popupCss As String = ""
        Private _popSeed As Integer = 0
        Private _popRepeat As Integer = 0
        Private _popType As Integer = 0
        Private _popItemID As Integer = 0
        ''' <summary>
        ''' Has no initialiser, so it starts as False. It is the only Boolean field and maps to the
        ''' only Boolean column and Boolean bag spec.
        ''' </summary>
        Private _popInternal As Boolean
        Private _popTabID As Integer = 0
        Private _popElementsID As Integer = 0
        Private _popPortalID As Integer = 0
        Private _popURL As String = ""
        Private _AppendVars As String = ""
        Private _Message As String = ""
        Private _WindowMessage As String = ""
        Private _WindowScroll As Integer = 0
        Private _WindowSizeX As Integer = 0
        Private _WindowSizeY As Integer = 0
        Private _AuthorizedRoles As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Stamped with the current time whenever an instance is created. The throwaway objects
        ''' that FromDataSet creates before calling Fill get this value briefly, until Fill replaces
        ''' it.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _urlTarget As String = ""

        ''' <summary>
        ''' Browsable(False) hides this alias from property grids, and XmlIgnore keeps the key from
        ''' being serialized twice. It overrides the base ID, so code written against the base type
        ''' reads and writes the same _IDPopupBar field.
        ''' </summary>
        <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDPopupBar
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value is a no-op: no event is raised, the dirty flag is
                ' unchanged and Validate does not run. Every setter in the class follows this same
                ' guard.
                If Value <> _IDPopupBar Then
                    ' Reset for each attempt, so an earlier cancellation cannot carry over into
                    ' this change.
                    Dim Cancel As Boolean = False
                    ' The new value is passed before the old one. The "IDPopupBar" name is used
                    ' even though the property is ID, so handlers see one name for both entry
                    ' points.
                    PropertyChange(Me, "IDPopupBar", Value, _IDPopupBar, Cancel)
                    ' The change is committed only if Cancel is still False after PropertyChange
                    ' returns. A cancelled change leaves the field, the dirty flag and _Valid as
                    ' they were.
                    If Not Cancel Then
                        ' The dirty flag is set before the field is written. Both steps happen
                        ' together and only for an accepted change.
                        _IsDirty = True
                        _IDPopupBar = Value
                        ' Validate runs after the write, so it sees the new value; in the current
                        ' override this just sets _Valid to True.
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The serialized and grid-visible face of the key. The description attribute documents it
        ''' as the record's unique id.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("IDPopupBar"), System.ComponentModel.Description("The unique id assigned to the record")> _
        Public Property IDPopupBar() As Integer
            Get
                Return _IDPopupBar
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID, so both properties share one guard, one PropertyChange name and
                ' one dirty-flag path.
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored in an Int32 column. Both bags build it with PropertyUserSpec rather than
        ''' PropertySpec, and FromPropertyBag reads it through RawValue.ToInt32 rather than Value.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("CreatedByUsersID")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _CreatedByUsersID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in a DateTime column and exposed as a plain Date PropertySpec in both bags.
        ''' Nothing in this class stamps it; callers or loaders must set it.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("CreatedDate")> _
        Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' Date inequality compares exact ticks, so a value that differs only in
                ' milliseconds still counts as a change and raises PropertyChange.
                If Value <> _CreatedDate Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The editing bag builds it with PropertyTextSpec and the numeric argument 150. The
        ''' preview bag builds it with PropertyRoleSpec instead, like every string field there.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("iName"), System.ComponentModel.Description("")> _
        Public Property iName() As String
            Get
                Return _iName
            End Get
            Set(ByVal Value As String)
                ' VB string inequality treats Nothing and "" as equal. Replacing "" with Nothing,
                ' or the reverse, is therefore a no-op that raises no event.
                If Value <> _iName Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "iName", Value, _iName, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _iName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Besides being stored like the other strings, Title supplies the Hashtable value in
        ''' ToPreviewBags for rows whose ID is missing from the caller's lookup table.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.Description("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                If Value <> _Title Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A separate column from popPortalID; the two are never copied into each other here.
        ''' FromPropertyBag reads it through RawValue.ToInt32.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("PortalID")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PortalID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Held as an Integer, not a Boolean, in the field, the column and both bag specs. Validate
        ''' does not check it, so any Int32 is accepted.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("IsDocking"), System.ComponentModel.Description("")> _
        Public Property IsDocking() As Integer
            Get
                Return _IsDocking
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsDocking Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "IsDocking", Value, _IsDocking, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IsDocking = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer like IsDocking. Its column, bag spec and copy lines sit next to IsDocking's in
        ''' every converter, and the order must stay consistent with the Fill parameters.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("IsDragable")> _
        Public Property IsDragable() As Integer
            Get
                Return _IsDragable
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsDragable Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "IsDragable", Value, _IsDragable, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IsDragable = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A plain Integer with no range check. Its meaning is left to whatever code reads the
        ''' record.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("PopupAction")> _
        Public Property PopupAction() As Integer
            Get
                Return _PopupAction
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PopupAction Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PopupAction", Value, _PopupAction, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PopupAction = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer-typed flag with no range check. Any value, including negatives, passes Validate.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("ShowTitle"), System.ComponentModel.Description("")> _
        Public Property ShowTitle() As Integer
            Get
                Return _ShowTitle
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ShowTitle Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "ShowTitle", Value, _ShowTitle, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _ShowTitle = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' One of four Integer geometry fields (pWidth, pHeight, pOffsetX, pOffsetY) that are
        ''' copied together in every converter. None is range checked, so zero or negative values
        ''' are stored as given.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("pWidth")> _
        Public Property pWidth() As Integer
            Get
                Return _pWidth
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pWidth Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pWidth", Value, _pWidth, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pWidth = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Paired with pWidth; each is copied on its own, and no relation between the two is
        ''' enforced.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("pHeight")> _
        Public Property pHeight() As Integer
            Get
                Return _pHeight
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pHeight Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pHeight", Value, _pHeight, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pHeight = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An offset can legitimately be negative, and nothing here clamps it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("pOffsetX"), System.ComponentModel.Description("")> _
        Public Property pOffsetX() As Integer
            Get
                Return _pOffsetX
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pOffsetX Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pOffsetX", Value, _pOffsetX, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pOffsetX = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Handled exactly like pOffsetX across the schema, the bags and the loaders.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("pOffsetY"), System.ComponentModel.Description("")> _
        Public Property pOffsetY() As Integer
            Get
                Return _pOffsetY
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pOffsetY Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pOffsetY", Value, _pOffsetY, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pOffsetY = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer column and plain PropertySpec. It is independent of DelayedHide, and no ordering
        ''' between the two is checked.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("DelayedShow")> _
        Public Property DelayedShow() As Integer
            Get
                Return _DelayedShow
            End Get
            Set(ByVal Value As Integer)
                If Value <> _DelayedShow Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "DelayedShow", Value, _DelayedShow, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _DelayedShow = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Copied right after DelayedShow in every converter; keep the pair adjacent when adding
        ''' fields so that positional Fill calls stay aligned.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("DelayedHide")> _
        Public Property DelayedHide() As Integer
            Get
                Return _DelayedHide
            End Get
            Set(ByVal Value As Integer)
                If Value <> _DelayedHide Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "DelayedHide", Value, _DelayedHide, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _DelayedHide = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer selector kept next to the string popupCss. The two are independent columns, and
        ''' nothing ties one to the other.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popupStyle"), System.ComponentModel.Description("")> _
        Public Property popupStyle() As Integer
            Get
                Return _popupStyle
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popupStyle Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popupStyle", Value, _popupStyle, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popupStyle = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The editing bag builds it with PropertyTextSpec and the numeric argument 50; the preview
        ''' bag uses PropertyRoleSpec.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popupCss"), System.ComponentModel.Description("")> _
        Public Property popupCss() As String
            Get
                Return _popupCss
            End Get
            Set(ByVal Value As String)
                If Value <> _popupCss Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popupCss", Value, _popupCss, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popupCss = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A plain Integer column and PropertySpec, read through Value in FromPropertyBag.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("popSeed")> _
        Public Property popSeed() As Integer
            Get
                Return _popSeed
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popSeed Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popSeed", Value, _popSeed, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popSeed = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Copied like popSeed; no relation between the two is enforced here.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popRepeat"), System.ComponentModel.Description("")> _
        Public Property popRepeat() As Integer
            Get
                Return _popRepeat
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popRepeat Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popRepeat", Value, _popRepeat, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popRepeat = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer stored as given. No branch in this class depends on its value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popType"), System.ComponentModel.Description("")> _
        Public Property popType() As Integer
            Get
                Return _popType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popType Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popType", Value, _popType, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' One of the ID-like fields that FromPropertyBag reads through RawValue.ToInt32 rather
        ''' than Value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popItemID"), System.ComponentModel.Description("")> _
        Public Property popItemID() As Integer
            Get
                Return _popItemID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popItemID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popItemID", Value, _popItemID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popItemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The only Boolean property. It uses a Boolean column, a Boolean PropertySpec and the
        ''' Value path in FromPropertyBag.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("popInternal")> _
        Public Property popInternal() As Boolean
            Get
                Return _popInternal
            End Get
            Set(ByVal Value As Boolean)
                ' Boolean inequality, so only a real flip from False to True or back raises
                ' PropertyChange.
                If Value <> _popInternal Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popInternal", Value, _popInternal, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popInternal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read through RawValue.ToInt32 in FromPropertyBag, like popItemID, popElementsID and
        ''' popPortalID.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popTabID"), System.ComponentModel.Description("")> _
        Public Property popTabID() As Integer
            Get
                Return _popTabID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popTabID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popTabID", Value, _popTabID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popTabID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Another RawValue.ToInt32 field; an Int32 column and a plain PropertySpec in both bags.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("popElementsID")> _
        Public Property popElementsID() As Integer
            Get
                Return _popElementsID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popElementsID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popElementsID", Value, _popElementsID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Distinct from PortalID. Mixing the two up in the positional Fill call would compile
        ''' silently, because both are Integer.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("popPortalID")> _
        Public Property popPortalID() As Integer
            Get
                Return _popPortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _popPortalID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popPortalID", Value, _popPortalID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popPortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The editing bag builds it with PropertyTextSpec and the numeric argument 400, the only
        ''' field with that value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("popURL"), System.ComponentModel.Description("")> _
        Public Property popURL() As String
            Get
                Return _popURL
            End Get
            Set(ByVal Value As String)
                If Value <> _popURL Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "popURL", Value, _popURL, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _popURL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Passed to PropertyTextSpec with 150, the same number as iName and Title.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("AppendVars"), System.ComponentModel.Description("")> _
        Public Property AppendVars() As String
            Get
                Return _AppendVars
            End Get
            Set(ByVal Value As String)
                If Value <> _AppendVars Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "AppendVars", Value, _AppendVars, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _AppendVars = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' One of the two fields passed to PropertyTextSpec with 4000 in the editing bag.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Message")> _
        Public Property Message() As String
            Get
                Return _Message
            End Get
            Set(ByVal Value As String)
                If Value <> _Message Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Message", Value, _Message, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Message = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Configured like Message in both bags. Its column sits right after Message, and the Fill
        ''' order depends on that.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("WindowMessage")> _
        Public Property WindowMessage() As String
            Get
                Return _WindowMessage
            End Get
            Set(ByVal Value As String)
                If Value <> _WindowMessage Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "WindowMessage", Value, _WindowMessage, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _WindowMessage = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer-typed, with no range check, like the other window settings.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("WindowScroll")> _
        Public Property WindowScroll() As Integer
            Get
                Return _WindowScroll
            End Get
            Set(ByVal Value As Integer)
                If Value <> _WindowScroll Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "WindowScroll", Value, _WindowScroll, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _WindowScroll = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Copied alongside WindowSizeY. No check relates either one to pWidth or pHeight.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("WindowSizeX"), System.ComponentModel.Description("")> _
        Public Property WindowSizeX() As Integer
            Get
                Return _WindowSizeX
            End Get
            Set(ByVal Value As Integer)
                If Value <> _WindowSizeX Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "WindowSizeX", Value, _WindowSizeX, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _WindowSizeX = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Last of the three window Integers; an Int32 column and a plain PropertySpec.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("WindowSizeY"), System.ComponentModel.Description("")> _
        Public Property WindowSizeY() As Integer
            Get
                Return _WindowSizeY
            End Get
            Set(ByVal Value As Integer)
                If Value <> _WindowSizeY Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "WindowSizeY", Value, _WindowSizeY, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _WindowSizeY = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The only string built with PropertyRoleSpec (argument True) in both bags; the other
        ''' strings use PropertyTextSpec in the editing bag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("AuthorizedRoles"), System.ComponentModel.Description("")> _
        Public Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal Value As String)
                If Value <> _AuthorizedRoles Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _AuthorizedRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A plain Integer column and PropertySpec, assigned as given.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToDateTime also returns this value. The setter does not update it on other changes; it
        ''' changes only when a caller or loader assigns it.
        ''' </summary>
        <System.ComponentModel.Description("The last time the record was updated"), System.Xml.Serialization.XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                If Value <> _LastUpdated Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The editing bag builds it with PropertyTextSpec and 50, like popupCss. It is the last
        ''' column and the last Fill parameter, so new fields appended after it must extend every
        ''' converter.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("urlTarget"), System.ComponentModel.Description("")> _
        Public Property urlTarget() As String
            Get
                Return _urlTarget
            End Get
            Set(ByVal Value As String)
                If Value <> _urlTarget Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "urlTarget", Value, _urlTarget, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _urlTarget = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
#End Region

#Region " Methods "

        ''' <summary>
        ''' Sets _Valid to True without looking at any field. Example: setting pWidth to -5 still
        ''' leaves the object valid.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' With no array, builds a one-row table from this object's own fields. With an array,
        ''' builds one row per element, read through its public properties. Returns Nothing when the
        ''' schema cannot be built or a row fails.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objPopupBar() As PopupBar = Nothing) As DataSet
            Dim ds As DataSet
            Dim r As DataRow
            Try
                Dim objPopupBarTmp As PopupBar
                ' CreateDataset replaces ds with a fresh DataSet. If it reports False, control
                ' skips to the final Return Nothing.
                If CreateDataset(ds) Then
                    ' Nothing selects single-record mode. Even an empty array selects the loop,
                    ' which then yields a table with no rows.
                    If objPopupBar Is Nothing Then
                        ' NewRow gives a row with the 37 columns of the schema. Every name
                        ' assigned below must match a column added in CreateDataset.
                        r = ds.Tables("PopupBar").NewRow
                        r.Item("IDPopupBar") = _IDPopupBar
                        r.Item("CreatedByUsersID") = _CreatedByUsersID
                        r.Item("CreatedDate") = _CreatedDate
                        r.Item("iName") = _iName
                        r.Item("Title") = _Title
                        r.Item("PortalID") = _PortalID
                        r.Item("IsDocking") = _IsDocking
                        r.Item("IsDragable") = _IsDragable
                        r.Item("PopupAction") = _PopupAction
                        r.Item("ShowTitle") = _ShowTitle
                        r.Item("pWidth") = _pWidth
                        r.Item("pHeight") = _pHeight
                        r.Item("pOffsetX") = _pOffsetX
                        r.Item("pOffsetY") = _pOffsetY
                        r.Item("DelayedShow") = _DelayedShow
                        r.Item("DelayedHide") = _DelayedHide
                        r.Item("popupStyle") = _popupStyle
                        r.Item("popupCss") = _popupCss
                        r.Item("popSeed") = _popSeed
                        r.Item("popRepeat") = _popRepeat
                        r.Item("popType") = _popType
                        r.Item("popItemID") = _popItemID
                        ' The Boolean field goes into the Boolean column. The other columns take
                        ' Integer, String or Date values matching their declared types.
                        r.Item("popInternal") = _popInternal
                        r.Item("popTabID") = _popTabID
                        r.Item("popElementsID") = _popElementsID
                        r.Item("popPortalID") = _popPortalID
                        r.Item("popURL") = _popURL
                        r.Item("AppendVars") = _AppendVars
                        r.Item("Message") = _Message
                        r.Item("WindowMessage") = _WindowMessage
                        r.Item("WindowScroll") = _WindowScroll
                        r.Item("WindowSizeX") = _WindowSizeX
                        r.Item("WindowSizeY") = _WindowSizeY
                        r.Item("AuthorizedRoles") = _AuthorizedRoles
                        r.Item("Release") = _Release
                        r.Item("LastUpdated") = _LastUpdated
                        r.Item("urlTarget") = _urlTarget
                        ' Rows.Add enforces the IDPopupBar primary key, which matters only in the
                        ' loop; a lone row cannot collide.
                        ds.Tables("PopupBar").Rows.Add(r)
                    Else
                        ' Example: an array with IDs 5, 5 adds the first row and then throws a
                        ' ConstraintException on the second. The catch reports the error, and the
                        ' method returns Nothing rather than a partial table. A Nothing element
                        ' throws as soon as its first property is read.
                        For Each objPopupBarTmp In objPopupBar
                            r = ds.Tables("PopupBar").NewRow
                            ' Reads ID rather than IDPopupBar; both return the same backing field.
                            r.Item("IDPopupBar") = objPopupBarTmp.ID
                            r.Item("CreatedByUsersID") = objPopupBarTmp.CreatedByUsersID
                            r.Item("CreatedDate") = objPopupBarTmp.CreatedDate
                            r.Item("iName") = objPopupBarTmp.iName
                            r.Item("Title") = objPopupBarTmp.Title
                            r.Item("PortalID") = objPopupBarTmp.PortalID
                            r.Item("IsDocking") = objPopupBarTmp.IsDocking
                            r.Item("IsDragable") = objPopupBarTmp.IsDragable
                            r.Item("PopupAction") = objPopupBarTmp.PopupAction
                            r.Item("ShowTitle") = objPopupBarTmp.ShowTitle
                            r.Item("pWidth") = objPopupBarTmp.pWidth
                            r.Item("pHeight") = objPopupBarTmp.pHeight
                            r.Item("pOffsetX") = objPopupBarTmp.pOffsetX
                            r.Item("pOffsetY") = objPopupBarTmp.pOffsetY
                            r.Item("DelayedShow") = objPopupBarTmp.DelayedShow
                            r.Item("DelayedHide") = objPopupBarTmp.DelayedHide
                            r.Item("popupStyle") = objPopupBarTmp.popupStyle
                            r.Item("popupCss") = objPopupBarTmp.popupCss
                            r.Item("popSeed") = objPopupBarTmp.popSeed
                            r.Item("popRepeat") = objPopupBarTmp.popRepeat
                            r.Item("popType") = objPopupBarTmp.popType
                            r.Item("popItemID") = objPopupBarTmp.popItemID
                            r.Item("popInternal") = objPopupBarTmp.popInternal
                            r.Item("popTabID") = objPopupBarTmp.popTabID
                            r.Item("popElementsID") = objPopupBarTmp.popElementsID
                            r.Item("popPortalID") = objPopupBarTmp.popPortalID
                            r.Item("popURL") = objPopupBarTmp.popURL
                            r.Item("AppendVars") = objPopupBarTmp.AppendVars
                            r.Item("Message") = objPopupBarTmp.Message
                            r.Item("WindowMessage") = objPopupBarTmp.WindowMessage
                            r.Item("WindowScroll") = objPopupBarTmp.WindowScroll
                            r.Item("WindowSizeX") = objPopupBarTmp.WindowSizeX
                            r.Item("WindowSizeY") = objPopupBarTmp.WindowSizeY
                            r.Item("AuthorizedRoles") = objPopupBarTmp.AuthorizedRoles
                            r.Item("Release") = objPopupBarTmp.Release
                            r.Item("LastUpdated") = objPopupBarTmp.LastUpdated
                            r.Item("urlTarget") = objPopupBarTmp.urlTarget
                            ds.Tables("PopupBar").Rows.Add(r)
                        Next
                    End If
                    ' Reached only when every row was added.
                    Return ds
                End If
            Catch ex As Exception
                ' ThrowErrors (inherited) chooses between handing the exception to RaiseError and
                ' publishing it through the Exception Management Application Block; in either case
                ' the exception is not rethrown here.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            ' The shared result for a failed schema build and for a caught exception.
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table at TableIndex. With no array, only its first row is loaded into this
        ''' object; with an array, the array is replaced by one new PopupBar per row. Returns False
        ''' on a Nothing DataSet, an empty table or any error.
        ''' </summary>
        Public Function FromDataSet(ByRef dsPopupBar As DataSet, Optional ByRef objPopupBar() As PopupBar = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim v As DataRowView
            ' Checked before the Try, so a Nothing DataSet returns False without going through the
            ' error reporting.
            If dsPopupBar Is Nothing Then Return False
            ' Sets the default result. Only the explicit Return False lines below change it.
            FromDataSet = True
            Try
                ' A TableIndex past the last table throws inside the Try and ends in Return False.
                ' The view has no sort or filter, so rows come in the table's own order.
                Dim dvPopupBar As New DataView(dsPopupBar.Tables(TableIndex))
                If dvPopupBar.Count > 0 Then
                    Dim i As Integer = 0
                    ' Nothing selects single-record mode. A non-Nothing array, even an empty one,
                    ' is overwritten by the ReDim below.
                    If objPopupBar Is Nothing Then
                        ' Only the first row is read; any further rows are ignored in this mode.
                        v = dvPopupBar.Item(0)
                        ' Each line converts an Object to the field's type implicitly. A DBNull
                        ' in, say, PortalID throws after the fields before it were already
                        ' overwritten, leaving the object half-loaded when False is returned.
                        _IDPopupBar = v("IDPopupBar")
                        _CreatedByUsersID = v("CreatedByUsersID")
                        _CreatedDate = v("CreatedDate")
                        _iName = v("iName")
                        _Title = v("Title")
                        _PortalID = v("PortalID")
                        _IsDocking = v("IsDocking")
                        _IsDragable = v("IsDragable")
                        _PopupAction = v("PopupAction")
                        _ShowTitle = v("ShowTitle")
                        _pWidth = v("pWidth")
                        _pHeight = v("pHeight")
                        _pOffsetX = v("pOffsetX")
                        _pOffsetY = v("pOffsetY")
                        _DelayedShow = v("DelayedShow")
                        _DelayedHide = v("DelayedHide")
                        _popupStyle = v("popupStyle")
                        _popupCss = v("popupCss")
                        _popSeed = v("popSeed")
                        _popRepeat = v("popRepeat")
                        _popType = v("popType")
                        _popItemID = v("popItemID")
                        ' The Boolean column converts straight to the Boolean field. Integer
                        ' columns convert in the same way when the table has the expected types.
                        _popInternal = v("popInternal")
                        _popTabID = v("popTabID")
                        _popElementsID = v("popElementsID")
                        _popPortalID = v("popPortalID")
                        _popURL = v("popURL")
                        _AppendVars = v("AppendVars")
                        _Message = v("Message")
                        _WindowMessage = v("WindowMessage")
                        _WindowScroll = v("WindowScroll")
                        _WindowSizeX = v("WindowSizeX")
                        _WindowSizeY = v("WindowSizeY")
                        _AuthorizedRoles = v("AuthorizedRoles")
                        _Release = v("Release")
                        _LastUpdated = v("LastUpdated")
                        ' Single-record mode writes only fields. It neither raises PropertyChange,
                        ' sets _IsDirty nor calls Validate.
                        _urlTarget = v("urlTarget")
                    Else
                        ' Example: 3 rows give ReDim objPopupBar(2), an array indexed 0 to 2,
                        ' exactly one slot per view row.
                        ReDim objPopupBar(dvPopupBar.Count - 1)
                        ' i follows the view order, so element k comes from view row k.
                        For Each v In dvPopupBar
                            ' The new object runs the parameterless constructor, which stamps
                            ' _LastUpdated and calls Validate; Fill then overwrites every field.
                            objPopupBar(i) = New PopupBar
                            ' Arguments follow the Fill parameter order, not the column order,
                            ' although the two currently agree. A DBNull in any column throws
                            ' here, before Fill runs, and leaves this slot with default values.
                            objPopupBar(i).Fill(v("IDPopupBar"), v("CreatedByUsersID"), v("CreatedDate"), v("iName"), v("Title"), v("PortalID"), v("IsDocking"), v("IsDragable"), v("PopupAction"), v("ShowTitle"), v("pWidth"), v("pHeight"), v("pOffsetX"), v("pOffsetY"), v("DelayedShow"), v("DelayedHide"), v("popupStyle"), v("popupCss"), v("popSeed"), v("popRepeat"), v("popType"), v("popItemID"), v("popInternal"), v("popTabID"), v("popElementsID"), v("popPortalID"), v("popURL"), v("AppendVars"), v("Message"), v("WindowMessage"), v("WindowScroll"), v("WindowSizeX"), v("WindowSizeY"), v("AuthorizedRoles"), v("Release"), v("LastUpdated"), v("urlTarget"))
                            ' Advanced only after a successful Fill; on failure the loop ends
                            ' through the catch instead.
                            i += 1
                        Next
                    End If
                Else
                    ' An empty table also clears the caller's array variable, because the
                    ' parameter is ByRef.
                    objPopupBar = Nothing
                    Return False
                End If
            Catch ex As Exception
                ' Same reporting rule as in ToDataSet: either RaiseError or publishing, with no
                ' rethrow here.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Explicit False, because FromDataSet was set to True before the Try.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds an empty DataSet whose single PopupBar table has the 37 typed columns used by
        ''' ToDataSet and FromDataSet, keyed on IDPopupBar.
        ''' </summary>
        Public Function CreateDataset(ByRef dsPopupBar As DataSet) As Boolean
            ' True unless the catch below runs.
            CreateDataset = True
            Try
                ' Replaces the caller's reference with a new DataSet each time, so any DataSet
                ' passed in is not reused or cleared, only detached from that variable.
                dsPopupBar = New DataSet
                Dim t As DataTable
                ' The table name must match the literal that ToDataSet uses in
                ' ds.Tables("PopupBar").
                t = dsPopupBar.Tables.Add("PopupBar")
                Dim c As DataColumn
                ' The first column is kept in c so that it can become the primary key once all
                ' columns exist.
                c = t.Columns.Add("IDPopupBar", Type.GetType("System.Int32"))
                t.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                t.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                t.Columns.Add("iName", Type.GetType("System.String"))
                t.Columns.Add("Title", Type.GetType("System.String"))
                t.Columns.Add("PortalID", Type.GetType("System.Int32"))
                t.Columns.Add("IsDocking", Type.GetType("System.Int32"))
                t.Columns.Add("IsDragable", Type.GetType("System.Int32"))
                t.Columns.Add("PopupAction", Type.GetType("System.Int32"))
                t.Columns.Add("ShowTitle", Type.GetType("System.Int32"))
                t.Columns.Add("pWidth", Type.GetType("System.Int32"))
                t.Columns.Add("pHeight", Type.GetType("System.Int32"))
                t.Columns.Add("pOffsetX", Type.GetType("System.Int32"))
                t.Columns.Add("pOffsetY", Type.GetType("System.Int32"))
                t.Columns.Add("DelayedShow", Type.GetType("System.Int32"))
                t.Columns.Add("DelayedHide", Type.GetType("System.Int32"))
                t.Columns.Add("popupStyle", Type.GetType("System.Int32"))
                t.Columns.Add("popupCss", Type.GetType("System.String"))
                t.Columns.Add("popSeed", Type.GetType("System.Int32"))
                t.Columns.Add("popRepeat", Type.GetType("System.Int32"))
                t.Columns.Add("popType", Type.GetType("System.Int32"))
                t.Columns.Add("popItemID", Type.GetType("System.Int32"))
                ' The only Boolean column, matching the popInternal field.
                t.Columns.Add("popInternal", Type.GetType("System.Boolean"))
                t.Columns.Add("popTabID", Type.GetType("System.Int32"))
                t.Columns.Add("popElementsID", Type.GetType("System.Int32"))
                t.Columns.Add("popPortalID", Type.GetType("System.Int32"))
                t.Columns.Add("popURL", Type.GetType("System.String"))
                t.Columns.Add("AppendVars", Type.GetType("System.String"))
                t.Columns.Add("Message", Type.GetType("System.String"))
                t.Columns.Add("WindowMessage", Type.GetType("System.String"))
                t.Columns.Add("WindowScroll", Type.GetType("System.Int32"))
                t.Columns.Add("WindowSizeX", Type.GetType("System.Int32"))
                t.Columns.Add("WindowSizeY", Type.GetType("System.Int32"))
                t.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
                t.Columns.Add("Release", Type.GetType("System.Int32"))
                ' The second DateTime column; the rest are Int32 or String.
                t.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                t.Columns.Add("urlTarget", Type.GetType("System.String"))
                With t
                    ' Makes IDPopupBar unique within the table. This is why ToDataSet fails on
                    ' duplicate IDs in the array.
                    .PrimaryKey = New DataColumn() {c}
                End With
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the caller's DataSet variable may already hold a partly built
                ' DataSet, so callers should test the result rather than the reference.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds a fresh editing bag and loads its values from this object's fields, or from
        ''' objPopupBar when one is given. Returns Nothing when the bag cannot be built or a value
        ''' fails.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objPopupBar As PopupBar = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                ' The function's own return variable is passed ByRef, so CreatePropertyBag puts
                ' the new bag straight into the result.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' objPopupBar is only read here, even though it is declared ByRef.
                If objPopupBar Is Nothing Then
                    ' InitializeValues is given each stored value. The key strings must match the
                    ' spec names added in CreatePropertyBag.
                    ToPropertyBag.Properties("IDPopupBar").InitializeValues(_IDPopupBar)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("iName").InitializeValues(_iName)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties("IsDocking").InitializeValues(_IsDocking)
                    ToPropertyBag.Properties("IsDragable").InitializeValues(_IsDragable)
                    ToPropertyBag.Properties("PopupAction").InitializeValues(_PopupAction)
                    ToPropertyBag.Properties("ShowTitle").InitializeValues(_ShowTitle)
                    ToPropertyBag.Properties("pWidth").InitializeValues(_pWidth)
                    ToPropertyBag.Properties("pHeight").InitializeValues(_pHeight)
                    ToPropertyBag.Properties("pOffsetX").InitializeValues(_pOffsetX)
                    ToPropertyBag.Properties("pOffsetY").InitializeValues(_pOffsetY)
                    ToPropertyBag.Properties("DelayedShow").InitializeValues(_DelayedShow)
                    ToPropertyBag.Properties("DelayedHide").InitializeValues(_DelayedHide)
                    ToPropertyBag.Properties("popupStyle").InitializeValues(_popupStyle)
                    ToPropertyBag.Properties("popupCss").InitializeValues(_popupCss)
                    ToPropertyBag.Properties("popSeed").InitializeValues(_popSeed)
                    ToPropertyBag.Properties("popRepeat").InitializeValues(_popRepeat)
                    ToPropertyBag.Properties("popType").InitializeValues(_popType)
                    ToPropertyBag.Properties("popItemID").InitializeValues(_popItemID)
                    ToPropertyBag.Properties("popInternal").InitializeValues(_popInternal)
                    ToPropertyBag.Properties("popTabID").InitializeValues(_popTabID)
                    ToPropertyBag.Properties("popElementsID").InitializeValues(_popElementsID)
                    ToPropertyBag.Properties("popPortalID").InitializeValues(_popPortalID)
                    ToPropertyBag.Properties("popURL").InitializeValues(_popURL)
                    ToPropertyBag.Properties("AppendVars").InitializeValues(_AppendVars)
                    ToPropertyBag.Properties("Message").InitializeValues(_Message)
                    ToPropertyBag.Properties("WindowMessage").InitializeValues(_WindowMessage)
                    ToPropertyBag.Properties("WindowScroll").InitializeValues(_WindowScroll)
                    ToPropertyBag.Properties("WindowSizeX").InitializeValues(_WindowSizeX)
                    ToPropertyBag.Properties("WindowSizeY").InitializeValues(_WindowSizeY)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("urlTarget").InitializeValues(_urlTarget)
                Else
                    ' Reads through the other object's public properties; the values are the same
                    ' as its backing fields.
                    ToPropertyBag.Properties("IDPopupBar").InitializeValues(objPopupBar.IDPopupBar)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objPopupBar.CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objPopupBar.CreatedDate)
                    ToPropertyBag.Properties("iName").InitializeValues(objPopupBar.iName)
                    ToPropertyBag.Properties("Title").InitializeValues(objPopupBar.Title)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objPopupBar.PortalID)
                    ToPropertyBag.Properties("IsDocking").InitializeValues(objPopupBar.IsDocking)
                    ToPropertyBag.Properties("IsDragable").InitializeValues(objPopupBar.IsDragable)
                    ToPropertyBag.Properties("PopupAction").InitializeValues(objPopupBar.PopupAction)
                    ToPropertyBag.Properties("ShowTitle").InitializeValues(objPopupBar.ShowTitle)
                    ToPropertyBag.Properties("pWidth").InitializeValues(objPopupBar.pWidth)
                    ToPropertyBag.Properties("pHeight").InitializeValues(objPopupBar.pHeight)
                    ToPropertyBag.Properties("pOffsetX").InitializeValues(objPopupBar.pOffsetX)
                    ToPropertyBag.Properties("pOffsetY").InitializeValues(objPopupBar.pOffsetY)
                    ToPropertyBag.Properties("DelayedShow").InitializeValues(objPopupBar.DelayedShow)
                    ToPropertyBag.Properties("DelayedHide").InitializeValues(objPopupBar.DelayedHide)
                    ToPropertyBag.Properties("popupStyle").InitializeValues(objPopupBar.popupStyle)
                    ToPropertyBag.Properties("popupCss").InitializeValues(objPopupBar.popupCss)
                    ToPropertyBag.Properties("popSeed").InitializeValues(objPopupBar.popSeed)
                    ToPropertyBag.Properties("popRepeat").InitializeValues(objPopupBar.popRepeat)
                    ToPropertyBag.Properties("popType").InitializeValues(objPopupBar.popType)
                    ToPropertyBag.Properties("popItemID").InitializeValues(objPopupBar.popItemID)
                    ToPropertyBag.Properties("popInternal").InitializeValues(objPopupBar.popInternal)
                    ToPropertyBag.Properties("popTabID").InitializeValues(objPopupBar.popTabID)
                    ToPropertyBag.Properties("popElementsID").InitializeValues(objPopupBar.popElementsID)
                    ToPropertyBag.Properties("popPortalID").InitializeValues(objPopupBar.popPortalID)
                    ToPropertyBag.Properties("popURL").InitializeValues(objPopupBar.popURL)
                    ToPropertyBag.Properties("AppendVars").InitializeValues(objPopupBar.AppendVars)
                    ToPropertyBag.Properties("Message").InitializeValues(objPopupBar.Message)
                    ToPropertyBag.Properties("WindowMessage").InitializeValues(objPopupBar.WindowMessage)
                    ToPropertyBag.Properties("WindowScroll").InitializeValues(objPopupBar.WindowScroll)
                    ToPropertyBag.Properties("WindowSizeX").InitializeValues(objPopupBar.WindowSizeX)
                    ToPropertyBag.Properties("WindowSizeY").InitializeValues(objPopupBar.WindowSizeY)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objPopupBar.AuthorizedRoles)
                    ToPropertyBag.Properties("Release").InitializeValues(objPopupBar.Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objPopupBar.LastUpdated)
                    ToPropertyBag.Properties("urlTarget").InitializeValues(objPopupBar.urlTarget)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Any InitializeValues failure discards the partly filled bag.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds an editing bag from one row of a DataSet table rather than from an object.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsPopupBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' A Nothing DataSet still yields a bag, built without the caller's DefaultProperty and
            ' DisplayProperty and with no values initialised.
            If dsPopupBar Is Nothing Then Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
            Dim isFirst As Boolean = True
            Try
                Dim v As DataRowView
                ' The bag is built before the table is touched, so a bad TableIndex throws only
                ' after the bag exists, and the catch then returns Nothing.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' The view is created only to read one row by position, in table order.
                Dim dvPopupBar As New DataView(dsPopupBar.Tables(TableIndex))
                ' Example: with 2 rows and RowIndex 2, the test fails and the bag is returned with
                ' specs but no values. A negative RowIndex passes the test, throws on Item, and
                ' ends in Return Nothing.
                If dvPopupBar.Count > RowIndex Then
                    ' Values go in as the raw Object from the row, with no conversion to the field
                    ' types.
                    v = dvPopupBar.Item(RowIndex)
                    ToPropertyBag.Properties("IDPopupBar").InitializeValues(v("IDPopupBar"))
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(v("CreatedByUsersID"))
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(v("CreatedDate"))
                    ToPropertyBag.Properties("iName").InitializeValues(v("iName"))
                    ToPropertyBag.Properties("Title").InitializeValues(v("Title"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(v("PortalID"))
                    ToPropertyBag.Properties("IsDocking").InitializeValues(v("IsDocking"))
                    ToPropertyBag.Properties("IsDragable").InitializeValues(v("IsDragable"))
                    ToPropertyBag.Properties("PopupAction").InitializeValues(v("PopupAction"))
                    ToPropertyBag.Properties("ShowTitle").InitializeValues(v("ShowTitle"))
                    ToPropertyBag.Properties("pWidth").InitializeValues(v("pWidth"))
                    ToPropertyBag.Properties("pHeight").InitializeValues(v("pHeight"))
                    ToPropertyBag.Properties("pOffsetX").InitializeValues(v("pOffsetX"))
                    ToPropertyBag.Properties("pOffsetY").InitializeValues(v("pOffsetY"))
                    ToPropertyBag.Properties("DelayedShow").InitializeValues(v("DelayedShow"))
                    ToPropertyBag.Properties("DelayedHide").InitializeValues(v("DelayedHide"))
                    ToPropertyBag.Properties("popupStyle").InitializeValues(v("popupStyle"))
                    ToPropertyBag.Properties("popupCss").InitializeValues(v("popupCss"))
                    ToPropertyBag.Properties("popSeed").InitializeValues(v("popSeed"))
                    ToPropertyBag.Properties("popRepeat").InitializeValues(v("popRepeat"))
                    ToPropertyBag.Properties("popType").InitializeValues(v("popType"))
                    ToPropertyBag.Properties("popItemID").InitializeValues(v("popItemID"))
                    ToPropertyBag.Properties("popInternal").InitializeValues(v("popInternal"))
                    ToPropertyBag.Properties("popTabID").InitializeValues(v("popTabID"))
                    ToPropertyBag.Properties("popElementsID").InitializeValues(v("popElementsID"))
                    ToPropertyBag.Properties("popPortalID").InitializeValues(v("popPortalID"))
                    ToPropertyBag.Properties("popURL").InitializeValues(v("popURL"))
                    ToPropertyBag.Properties("AppendVars").InitializeValues(v("AppendVars"))
                    ToPropertyBag.Properties("Message").InitializeValues(v("Message"))
                    ToPropertyBag.Properties("WindowMessage").InitializeValues(v("WindowMessage"))
                    ToPropertyBag.Properties("WindowScroll").InitializeValues(v("WindowScroll"))
                    ToPropertyBag.Properties("WindowSizeX").InitializeValues(v("WindowSizeX"))
                    ToPropertyBag.Properties("WindowSizeY").InitializeValues(v("WindowSizeY"))
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(v("AuthorizedRoles"))
                    ToPropertyBag.Properties("Release").InitializeValues(v("Release"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(v("LastUpdated"))
                    ToPropertyBag.Properties("urlTarget").InitializeValues(v("urlTarget"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Returns Nothing, not the partly filled bag.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Same row-to-bag copy as the DataSet overload of ToPropertyBag, but built with
        ''' CreatePreviewBag, so string fields get PropertyRoleSpec and the bag is marked read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsPopupBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' A Nothing DataSet falls back to CreatePropertyBag, so in that case the bag has the
            ' editing specs and is not marked read-only.
            If dsPopupBar Is Nothing Then Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
            Dim isFirst As Boolean = True
            Try
                Dim v As DataRowView
                ' True is passed for IsReadOnly, so the whole preview bag is locked as soon as it
                ' is created.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvPopupBar As New DataView(dsPopupBar.Tables(TableIndex))
                ' Example: RowIndex 0 on an empty table leaves the bag with specs and no values;
                ' only an exception returns Nothing.
                If dvPopupBar.Count > RowIndex Then
                    v = dvPopupBar.Item(RowIndex)
                    ToPreviewBag.Properties("IDPopupBar").InitializeValues(v("IDPopupBar"))
                    ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(v("CreatedByUsersID"))
                    ToPreviewBag.Properties("CreatedDate").InitializeValues(v("CreatedDate"))
                    ToPreviewBag.Properties("iName").InitializeValues(v("iName"))
                    ToPreviewBag.Properties("Title").InitializeValues(v("Title"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(v("PortalID"))
                    ToPreviewBag.Properties("IsDocking").InitializeValues(v("IsDocking"))
                    ToPreviewBag.Properties("IsDragable").InitializeValues(v("IsDragable"))
                    ToPreviewBag.Properties("PopupAction").InitializeValues(v("PopupAction"))
                    ToPreviewBag.Properties("ShowTitle").InitializeValues(v("ShowTitle"))
                    ToPreviewBag.Properties("pWidth").InitializeValues(v("pWidth"))
                    ToPreviewBag.Properties("pHeight").InitializeValues(v("pHeight"))
                    ToPreviewBag.Properties("pOffsetX").InitializeValues(v("pOffsetX"))
                    ToPreviewBag.Properties("pOffsetY").InitializeValues(v("pOffsetY"))
                    ToPreviewBag.Properties("DelayedShow").InitializeValues(v("DelayedShow"))
                    ToPreviewBag.Properties("DelayedHide").InitializeValues(v("DelayedHide"))
                    ToPreviewBag.Properties("popupStyle").InitializeValues(v("popupStyle"))
                    ToPreviewBag.Properties("popupCss").InitializeValues(v("popupCss"))
                    ToPreviewBag.Properties("popSeed").InitializeValues(v("popSeed"))
                    ToPreviewBag.Properties("popRepeat").InitializeValues(v("popRepeat"))
                    ToPreviewBag.Properties("popType").InitializeValues(v("popType"))
                    ToPreviewBag.Properties("popItemID").InitializeValues(v("popItemID"))
                    ToPreviewBag.Properties("popInternal").InitializeValues(v("popInternal"))
                    ToPreviewBag.Properties("popTabID").InitializeValues(v("popTabID"))
                    ToPreviewBag.Properties("popElementsID").InitializeValues(v("popElementsID"))
                    ToPreviewBag.Properties("popPortalID").InitializeValues(v("popPortalID"))
                    ToPreviewBag.Properties("popURL").InitializeValues(v("popURL"))
                    ToPreviewBag.Properties("AppendVars").InitializeValues(v("AppendVars"))
                    ToPreviewBag.Properties("Message").InitializeValues(v("Message"))
                    ToPreviewBag.Properties("WindowMessage").InitializeValues(v("WindowMessage"))
                    ToPreviewBag.Properties("WindowScroll").InitializeValues(v("WindowScroll"))
                    ToPreviewBag.Properties("WindowSizeX").InitializeValues(v("WindowSizeX"))
                    ToPreviewBag.Properties("WindowSizeY").InitializeValues(v("WindowSizeY"))
                    ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(v("AuthorizedRoles"))
                    ToPreviewBag.Properties("Release").InitializeValues(v("Release"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(v("LastUpdated"))
                    ToPreviewBag.Properties("urlTarget").InitializeValues(v("urlTarget"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Errors discard the preview bag entirely.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Turns every row of the table into its own read-only preview bag. Each bag is a Hashtable
        ''' key, and its value is a display label: the aHash entry for the row's ID when there is
        ''' one, otherwise the row's Title.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsPopupBar As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            ' The result exists before anything else, so a Nothing DataSet returns an empty
            ' Hashtable rather than Nothing.
            ToPreviewBags = New Hashtable
            If dsPopupBar Is Nothing Then Return ToPreviewBags
            Try
                Dim v As DataRowView
                Dim dvPopupBar As New DataView(dsPopupBar.Tables(TableIndex))
                ' One bag per view row, in table order. Every row gets a new bag, so no two keys
                ' are the same object.
                For Each v In dvPopupBar
                    ' VB keeps an uninitialised local declared in a loop across iterations, but
                    ' CreatePreviewBag assigns a new bag through the ByRef argument every time, so
                    ' values never leak from one row to the next.
                    Dim aPopupBar As beldaVan.Core.Support.PropertyBag
                    ' A failed build returns Nothing at once and drops the bags already added,
                    ' unlike an exception, which returns an empty Hashtable.
                    If CreatePreviewBag(aPopupBar, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    aPopupBar.Properties("IDPopupBar").InitializeValues(v("IDPopupBar"))
                    aPopupBar.Properties("CreatedByUsersID").InitializeValues(v("CreatedByUsersID"))
                    aPopupBar.Properties("CreatedDate").InitializeValues(v("CreatedDate"))
                    aPopupBar.Properties("iName").InitializeValues(v("iName"))
                    aPopupBar.Properties("Title").InitializeValues(v("Title"))
                    aPopupBar.Properties("PortalID").InitializeValues(v("PortalID"))
                    aPopupBar.Properties("IsDocking").InitializeValues(v("IsDocking"))
                    aPopupBar.Properties("IsDragable").InitializeValues(v("IsDragable"))
                    aPopupBar.Properties("PopupAction").InitializeValues(v("PopupAction"))
                    aPopupBar.Properties("ShowTitle").InitializeValues(v("ShowTitle"))
                    aPopupBar.Properties("pWidth").InitializeValues(v("pWidth"))
                    aPopupBar.Properties("pHeight").InitializeValues(v("pHeight"))
                    aPopupBar.Properties("pOffsetX").InitializeValues(v("pOffsetX"))
                    aPopupBar.Properties("pOffsetY").InitializeValues(v("pOffsetY"))
                    aPopupBar.Properties("DelayedShow").InitializeValues(v("DelayedShow"))
                    aPopupBar.Properties("DelayedHide").InitializeValues(v("DelayedHide"))
                    aPopupBar.Properties("popupStyle").InitializeValues(v("popupStyle"))
                    aPopupBar.Properties("popupCss").InitializeValues(v("popupCss"))
                    aPopupBar.Properties("popSeed").InitializeValues(v("popSeed"))
                    aPopupBar.Properties("popRepeat").InitializeValues(v("popRepeat"))
                    aPopupBar.Properties("popType").InitializeValues(v("popType"))
                    aPopupBar.Properties("popItemID").InitializeValues(v("popItemID"))
                    aPopupBar.Properties("popInternal").InitializeValues(v("popInternal"))
                    aPopupBar.Properties("popTabID").InitializeValues(v("popTabID"))
                    aPopupBar.Properties("popElementsID").InitializeValues(v("popElementsID"))
                    aPopupBar.Properties("popPortalID").InitializeValues(v("popPortalID"))
                    aPopupBar.Properties("popURL").InitializeValues(v("popURL"))
                    aPopupBar.Properties("AppendVars").InitializeValues(v("AppendVars"))
                    aPopupBar.Properties("Message").InitializeValues(v("Message"))
                    aPopupBar.Properties("WindowMessage").InitializeValues(v("WindowMessage"))
                    aPopupBar.Properties("WindowScroll").InitializeValues(v("WindowScroll"))
                    aPopupBar.Properties("WindowSizeX").InitializeValues(v("WindowSizeX"))
                    aPopupBar.Properties("WindowSizeY").InitializeValues(v("WindowSizeY"))
                    aPopupBar.Properties("AuthorizedRoles").InitializeValues(v("AuthorizedRoles"))
                    aPopupBar.Properties("Release").InitializeValues(v("Release"))
                    aPopupBar.Properties("LastUpdated").InitializeValues(v("LastUpdated"))
                    aPopupBar.Properties("urlTarget").InitializeValues(v("urlTarget"))
                    ' The lookup key is the boxed IDPopupBar value taken from the row. Example: if
                    ' aHash has key 7 and the row's ID is 7, that entry's value is used; a row
                    ' with ID 8 falls through to its Title.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(v("IDPopupBar")) Then
                        ' Uses the value member of the SerialHashTable entry as the label.
                        ToPreviewBags.Add(aPopupBar, aHash.Items(v("IDPopupBar")).value)
                    Else
                        ' Used when aHash is Nothing or lacks the row's ID.
                        ToPreviewBags.Add(aPopupBar, v("Title"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Any exception discards all bags built so far.
                Return New Hashtable
            End Try
        End Function

        ''' <summary>
        ''' Copies bag values back into this object's fields, or into objPopupBar when one is given
        ''' or created. Returns False for a Nothing bag or on any error.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbPopupBar As beldaVan.Core.Support.PropertyBag, Optional ByRef objPopupBar As PopupBar = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag returns False before the Try, with no error reported.
            If pbPopupBar Is Nothing Then Return False
            ' The default result, replaced only by the Return False in the catch.
            FromPropertyBag = True
            Try
                ' And does not short-circuit, so both tests always run; the result equals AndAlso
                ' here because neither side has side effects.
                If CreateIfNothing And objPopupBar Is Nothing Then
                    ' Because the parameter is ByRef, the caller receives the new instance. It is
                    ' filled through its setters, so each value that differs from its default
                    ' raises PropertyChange and marks it dirty.
                    objPopupBar = New PopupBar
                End If
                ' Without a target object, this instance is loaded by direct field writes: no
                ' PropertyChange, no dirty flag and no Validate.
                If objPopupBar Is Nothing Then
                    ' Value is converted implicitly to each field's type; a value of the wrong
                    ' type throws and leaves the earlier fields already overwritten.
                    _IDPopupBar = pbPopupBar.Properties("IDPopupBar").Value
                    ' Six ID-like fields (CreatedByUsersID, PortalID, popItemID, popTabID,
                    ' popElementsID, popPortalID) are read through RawValue.ToInt32; all the
                    ' others use Value. Keep both branches consistent when changing either one.
                    _CreatedByUsersID = pbPopupBar.Properties("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = pbPopupBar.Properties("CreatedDate").Value
                    _iName = pbPopupBar.Properties("iName").Value
                    _Title = pbPopupBar.Properties("Title").Value
                    _PortalID = pbPopupBar.Properties("PortalID").RawValue.ToInt32
                    _IsDocking = pbPopupBar.Properties("IsDocking").Value
                    _IsDragable = pbPopupBar.Properties("IsDragable").Value
                    _PopupAction = pbPopupBar.Properties("PopupAction").Value
                    _ShowTitle = pbPopupBar.Properties("ShowTitle").Value
                    _pWidth = pbPopupBar.Properties("pWidth").Value
                    _pHeight = pbPopupBar.Properties("pHeight").Value
                    _pOffsetX = pbPopupBar.Properties("pOffsetX").Value
                    _pOffsetY = pbPopupBar.Properties("pOffsetY").Value
                    _DelayedShow = pbPopupBar.Properties("DelayedShow").Value
                    _DelayedHide = pbPopupBar.Properties("DelayedHide").Value
                    _popupStyle = pbPopupBar.Properties("popupStyle").Value
                    _popupCss = pbPopupBar.Properties("popupCss").Value
                    _popSeed = pbPopupBar.Properties("popSeed").Value
                    _popRepeat = pbPopupBar.Properties("popRepeat").Value
                    _popType = pbPopupBar.Properties("popType").Value
                    _popItemID = pbPopupBar.Properties("popItemID").RawValue.ToInt32
                    _popInternal = pbPopupBar.Properties("popInternal").Value
                    _popTabID = pbPopupBar.Properties("popTabID").RawValue.ToInt32
                    _popElementsID = pbPopupBar.Properties("popElementsID").RawValue.ToInt32
                    _popPortalID = pbPopupBar.Properties("popPortalID").RawValue.ToInt32
                    _popURL = pbPopupBar.Properties("popURL").Value
                    _AppendVars = pbPopupBar.Properties("AppendVars").Value
                    _Message = pbPopupBar.Properties("Message").Value
                    _WindowMessage = pbPopupBar.Properties("WindowMessage").Value
                    _WindowScroll = pbPopupBar.Properties("WindowScroll").Value
                    _WindowSizeX = pbPopupBar.Properties("WindowSizeX").Value
                    _WindowSizeY = pbPopupBar.Properties("WindowSizeY").Value
                    _AuthorizedRoles = pbPopupBar.Properties("AuthorizedRoles").Value
                    _Release = pbPopupBar.Properties("Release").Value
                    _LastUpdated = pbPopupBar.Properties("LastUpdated").Value
                    _urlTarget = pbPopupBar.Properties("urlTarget").Value
                Else
                    ' With a target object, every value goes through its public setter, so that
                    ' object's PropertyChange handlers can cancel individual fields while the rest
                    ' are still copied.
                    objPopupBar.IDPopupBar = pbPopupBar.Properties("IDPopupBar").Value
                    objPopupBar.CreatedByUsersID = pbPopupBar.Properties("CreatedByUsersID").RawValue.ToInt32
                    objPopupBar.CreatedDate = pbPopupBar.Properties("CreatedDate").Value
                    objPopupBar.iName = pbPopupBar.Properties("iName").Value
                    objPopupBar.Title = pbPopupBar.Properties("Title").Value
                    objPopupBar.PortalID = pbPopupBar.Properties("PortalID").RawValue.ToInt32
                    objPopupBar.IsDocking = pbPopupBar.Properties("IsDocking").Value
                    objPopupBar.IsDragable = pbPopupBar.Properties("IsDragable").Value
                    objPopupBar.PopupAction = pbPopupBar.Properties("PopupAction").Value
                    objPopupBar.ShowTitle = pbPopupBar.Properties("ShowTitle").Value
                    objPopupBar.pWidth = pbPopupBar.Properties("pWidth").Value
                    objPopupBar.pHeight = pbPopupBar.Properties("pHeight").Value
                    objPopupBar.pOffsetX = pbPopupBar.Properties("pOffsetX").Value
                    objPopupBar.pOffsetY = pbPopupBar.Properties("pOffsetY").Value
                    objPopupBar.DelayedShow = pbPopupBar.Properties("DelayedShow").Value
                    objPopupBar.DelayedHide = pbPopupBar.Properties("DelayedHide").Value
                    objPopupBar.popupStyle = pbPopupBar.Properties("popupStyle").Value
                    objPopupBar.popupCss = pbPopupBar.Properties("popupCss").Value
                    objPopupBar.popSeed = pbPopupBar.Properties("popSeed").Value
                    objPopupBar.popRepeat = pbPopupBar.Properties("popRepeat").Value
                    objPopupBar.popType = pbPopupBar.Properties("popType").Value
                    objPopupBar.popItemID = pbPopupBar.Properties("popItemID").RawValue.ToInt32
                    objPopupBar.popInternal = pbPopupBar.Properties("popInternal").Value
                    objPopupBar.popTabID = pbPopupBar.Properties("popTabID").RawValue.ToInt32
                    objPopupBar.popElementsID = pbPopupBar.Properties("popElementsID").RawValue.ToInt32
                    objPopupBar.popPortalID = pbPopupBar.Properties("popPortalID").RawValue.ToInt32
                    objPopupBar.popURL = pbPopupBar.Properties("popURL").Value
                    objPopupBar.AppendVars = pbPopupBar.Properties("AppendVars").Value
                    objPopupBar.Message = pbPopupBar.Properties("Message").Value
                    objPopupBar.WindowMessage = pbPopupBar.Properties("WindowMessage").Value
                    objPopupBar.WindowScroll = pbPopupBar.Properties("WindowScroll").Value
                    objPopupBar.WindowSizeX = pbPopupBar.Properties("WindowSizeX").Value
                    objPopupBar.WindowSizeY = pbPopupBar.Properties("WindowSizeY").Value
                    objPopupBar.AuthorizedRoles = pbPopupBar.Properties("AuthorizedRoles").Value
                    objPopupBar.Release = pbPopupBar.Properties("Release").Value
                    objPopupBar.LastUpdated = pbPopupBar.Properties("LastUpdated").Value
                    objPopupBar.urlTarget = pbPopupBar.Properties("urlTarget").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' The target may already hold some copied values when this returns False.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds a new editable bag with one spec per field, taking the titles, categories and
        ''' descriptions from the Properties collection that LoadProperties fills. Returns the bag,
        ''' or Nothing on failure, and also stores that result in pbBag.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                ' A new bag on every call; the bag the caller passed in is replaced, not reused.
                pbBag = New beldaVan.Core.Support.PropertyBag
                ' Each Me.Properties lookup relies on LoadProperties having registered that exact
                ' name.
                Dim aPropertySpec As New beldaVan.Core.Support.PropertySpec("IDPopupBar", Me.Properties("IDPopupBar").Title, GetType(Integer), Me.Properties("IDPopupBar").Category, Me.Properties("IDPopupBar").Description)
                ' The key spec is always read-only, even in this editing bag.
                aPropertySpec.IsReadOnly = True
                ' DisplayProperty is copied as given, including Nothing, while DefaultProperty
                ' falls back to the key below.
                pbBag.DisplayProperty = DisplayProperty
                ' Example: calling with no DefaultProperty makes "IDPopupBar" the default; passing
                ' "Title" makes Title the default.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDPopupBar"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' The key spec is added first, and the remaining specs follow in the column order
                ' used elsewhere.
                pbBag.Properties.Add(aPropertySpec)
                ' The creator field gets PropertyUserSpec, the only spec of that type, and the
                ' same choice appears in CreatePreviewBag.
                aPropertySpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(Date), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' PropertyTextSpec takes two extra arguments: "" and a number that varies per
                ' field, 150 here.
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("iName", Me.Properties("iName").Title, GetType(String), Me.Properties("iName").Category, Me.Properties("iName").Description, "", 150)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 150)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("IsDocking", Me.Properties("IsDocking").Title, GetType(Integer), Me.Properties("IsDocking").Category, Me.Properties("IsDocking").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("IsDragable", Me.Properties("IsDragable").Title, GetType(Integer), Me.Properties("IsDragable").Category, Me.Properties("IsDragable").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("PopupAction", Me.Properties("PopupAction").Title, GetType(Integer), Me.Properties("PopupAction").Category, Me.Properties("PopupAction").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("ShowTitle", Me.Properties("ShowTitle").Title, GetType(Integer), Me.Properties("ShowTitle").Category, Me.Properties("ShowTitle").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pWidth", Me.Properties("pWidth").Title, GetType(Integer), Me.Properties("pWidth").Category, Me.Properties("pWidth").Description)
                pbBag.Properties.Add(aPropertySpec)

                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pHeight", Me.Properties("pHeight").Title, GetType(Integer), Me.Properties("pHeight").Category, Me.Properties("pHeight").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pOffsetX", Me.Properties("pOffsetX").Title, GetType(Integer), Me.Properties("pOffsetX").Category, Me.Properties("pOffsetX").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pOffsetY", Me.Properties("pOffsetY").Title, GetType(Integer), Me.Properties("pOffsetY").Category, Me.Properties("pOffsetY").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("DelayedShow", Me.Properties("DelayedShow").Title, GetType(Integer), Me.Properties("DelayedShow").Category, Me.Properties("DelayedShow").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("DelayedHide", Me.Properties("DelayedHide").Title, GetType(Integer), Me.Properties("DelayedHide").Category, Me.Properties("DelayedHide").Description)
                pbBag.Properties.Add(aPropertySpec)

                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popupStyle", Me.Properties("popupStyle").Title, GetType(Integer), Me.Properties("popupStyle").Category, Me.Properties("popupStyle").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' popupCss gets 50 as the numeric argument, like urlTarget.
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("popupCss", Me.Properties("popupCss").Title, GetType(String), Me.Properties("popupCss").Category, Me.Properties("popupCss").Description, "", 50)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popSeed", Me.Properties("popSeed").Title, GetType(Integer), Me.Properties("popSeed").Category, Me.Properties("popSeed").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popRepeat", Me.Properties("popRepeat").Title, GetType(Integer), Me.Properties("popRepeat").Category, Me.Properties("popRepeat").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popType", Me.Properties("popType").Title, GetType(Integer), Me.Properties("popType").Category, Me.Properties("popType").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popItemID", Me.Properties("popItemID").Title, GetType(Integer), Me.Properties("popItemID").Category, Me.Properties("popItemID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popInternal", Me.Properties("popInternal").Title, GetType(Boolean), Me.Properties("popInternal").Category, Me.Properties("popInternal").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popTabID", Me.Properties("popTabID").Title, GetType(Integer), Me.Properties("popTabID").Category, Me.Properties("popTabID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popElementsID", Me.Properties("popElementsID").Title, GetType(Integer), Me.Properties("popElementsID").Category, Me.Properties("popElementsID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popPortalID", Me.Properties("popPortalID").Title, GetType(Integer), Me.Properties("popPortalID").Category, Me.Properties("popPortalID").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' popURL gets 400, the only field with that value.
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("popURL", Me.Properties("popURL").Title, GetType(String), Me.Properties("popURL").Category, Me.Properties("popURL").Description, "", 400)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, "", 150)
                pbBag.Properties.Add(aPropertySpec)
                ' Message and WindowMessage get 4000, the largest value passed.
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("Message", Me.Properties("Message").Title, GetType(String), Me.Properties("Message").Category, Me.Properties("Message").Description, "", 4000)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("WindowMessage", Me.Properties("WindowMessage").Title, GetType(String), Me.Properties("WindowMessage").Category, Me.Properties("WindowMessage").Description, "", 4000)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("WindowScroll", Me.Properties("WindowScroll").Title, GetType(Integer), Me.Properties("WindowScroll").Category, Me.Properties("WindowScroll").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("WindowSizeX", Me.Properties("WindowSizeX").Title, GetType(Integer), Me.Properties("WindowSizeX").Category, Me.Properties("WindowSizeX").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("WindowSizeY", Me.Properties("WindowSizeY").Title, GetType(Integer), Me.Properties("WindowSizeY").Category, Me.Properties("WindowSizeY").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' AuthorizedRoles uses PropertyRoleSpec with True in both bag builders, unlike the
                ' other strings here.
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' System.DateTime names the same type as the Date used for CreatedDate.
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("urlTarget", Me.Properties("urlTarget").Title, GetType(String), Me.Properties("urlTarget").Category, Me.Properties("urlTarget").Description, "", 50)
                pbBag.Properties.Add(aPropertySpec)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the ByRef argument is cleared as well, so the caller's variable and
                ' the return value agree.
                pbBag = Nothing
            End Try
            ' Callers test this return value for Nothing to detect failure.
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds a preview bag with the same names and order as CreatePropertyBag, but every
        ''' string field uses PropertyRoleSpec with True, and the whole bag's read-only state is set
        ''' from IsReadOnly.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim aPropertySpec As New beldaVan.Core.Support.PropertySpec("IDPopupBar", Me.Properties("IDPopupBar").Title, GetType(Integer), Me.Properties("IDPopupBar").Category, Me.Properties("IDPopupBar").Description)
                ' The key stays read-only even when IsReadOnly is False.
                aPropertySpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDPopupBar"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(Date), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' Differs from the editing bag, where iName is a PropertyTextSpec with 150.
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("iName", Me.Properties("iName").Title, GetType(String), Me.Properties("iName").Category, Me.Properties("iName").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("IsDocking", Me.Properties("IsDocking").Title, GetType(Integer), Me.Properties("IsDocking").Category, Me.Properties("IsDocking").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("IsDragable", Me.Properties("IsDragable").Title, GetType(Integer), Me.Properties("IsDragable").Category, Me.Properties("IsDragable").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("PopupAction", Me.Properties("PopupAction").Title, GetType(Integer), Me.Properties("PopupAction").Category, Me.Properties("PopupAction").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("ShowTitle", Me.Properties("ShowTitle").Title, GetType(Integer), Me.Properties("ShowTitle").Category, Me.Properties("ShowTitle").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pWidth", Me.Properties("pWidth").Title, GetType(Integer), Me.Properties("pWidth").Category, Me.Properties("pWidth").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pHeight", Me.Properties("pHeight").Title, GetType(Integer), Me.Properties("pHeight").Category, Me.Properties("pHeight").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pOffsetX", Me.Properties("pOffsetX").Title, GetType(Integer), Me.Properties("pOffsetX").Category, Me.Properties("pOffsetX").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("pOffsetY", Me.Properties("pOffsetY").Title, GetType(Integer), Me.Properties("pOffsetY").Category, Me.Properties("pOffsetY").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("DelayedShow", Me.Properties("DelayedShow").Title, GetType(Integer), Me.Properties("DelayedShow").Category, Me.Properties("DelayedShow").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("DelayedHide", Me.Properties("DelayedHide").Title, GetType(Integer), Me.Properties("DelayedHide").Category, Me.Properties("DelayedHide").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popupStyle", Me.Properties("popupStyle").Title, GetType(Integer), Me.Properties("popupStyle").Category, Me.Properties("popupStyle").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' popupCss also switches to PropertyRoleSpec here, dropping the text spec's
                ' numeric argument.
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("popupCss", Me.Properties("popupCss").Title, GetType(String), Me.Properties("popupCss").Category, Me.Properties("popupCss").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popSeed", Me.Properties("popSeed").Title, GetType(Integer), Me.Properties("popSeed").Category, Me.Properties("popSeed").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popRepeat", Me.Properties("popRepeat").Title, GetType(Integer), Me.Properties("popRepeat").Category, Me.Properties("popRepeat").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popType", Me.Properties("popType").Title, GetType(Integer), Me.Properties("popType").Category, Me.Properties("popType").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popItemID", Me.Properties("popItemID").Title, GetType(Integer), Me.Properties("popItemID").Category, Me.Properties("popItemID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popInternal", Me.Properties("popInternal").Title, GetType(Boolean), Me.Properties("popInternal").Category, Me.Properties("popInternal").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popTabID", Me.Properties("popTabID").Title, GetType(Integer), Me.Properties("popTabID").Category, Me.Properties("popTabID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popElementsID", Me.Properties("popElementsID").Title, GetType(Integer), Me.Properties("popElementsID").Category, Me.Properties("popElementsID").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("popPortalID", Me.Properties("popPortalID").Title, GetType(Integer), Me.Properties("popPortalID").Category, Me.Properties("popPortalID").Description)
                pbBag.Properties.Add(aPropertySpec)
                ' popURL loses its 400 text-spec argument in the preview form.
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("popURL", Me.Properties("popURL").Title, GetType(String), Me.Properties("popURL").Category, Me.Properties("popURL").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                ' Both message fields are role specs in the preview bag.
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("Message", Me.Properties("Message").Title, GetType(String), Me.Properties("Message").Category, Me.Properties("Message").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("WindowMessage", Me.Properties("WindowMessage").Title, GetType(String), Me.Properties("WindowMessage").Category, Me.Properties("WindowMessage").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("WindowScroll", Me.Properties("WindowScroll").Title, GetType(Integer), Me.Properties("WindowScroll").Category, Me.Properties("WindowScroll").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("WindowSizeX", Me.Properties("WindowSizeX").Title, GetType(Integer), Me.Properties("WindowSizeX").Category, Me.Properties("WindowSizeX").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("WindowSizeY", Me.Properties("WindowSizeY").Title, GetType(Integer), Me.Properties("WindowSizeY").Category, Me.Properties("WindowSizeY").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(aPropertySpec)
                aPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("urlTarget", Me.Properties("urlTarget").Title, GetType(String), Me.Properties("urlTarget").Category, Me.Properties("urlTarget").Description, True)
                pbBag.Properties.Add(aPropertySpec)
                ' Set last, after every spec has been added. A failure before this line leaves
                ' pbBag cleared by the catch rather than half-configured.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Same failure rule as CreatePropertyBag: both the ByRef argument and the result
                ' become Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        ''' <summary>
        ''' Registers one PropertyDefinition for each of the 37 field names in the inherited
        ''' Properties collection. Both bag builders read Title, Category and Description from these
        ''' entries, so each name must match the spec and column names exactly.
        ''' </summary>
        Protected Overloads Overrides Sub LoadProperties()
            ' Each key is also passed as the definition's own name.
            Properties.Add("IDPopupBar", New beldaVan.Core.Support.PropertyDefinition("IDPopupBar"))
            Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
            Properties.Add("IsDocking", New beldaVan.Core.Support.PropertyDefinition("IsDocking"))
            Properties.Add("IsDragable", New beldaVan.Core.Support.PropertyDefinition("IsDragable"))
            Properties.Add("PopupAction", New beldaVan.Core.Support.PropertyDefinition("PopupAction"))
            Properties.Add("ShowTitle", New beldaVan.Core.Support.PropertyDefinition("ShowTitle"))
            Properties.Add("pWidth", New beldaVan.Core.Support.PropertyDefinition("pWidth"))
            Properties.Add("pHeight", New beldaVan.Core.Support.PropertyDefinition("pHeight"))
            Properties.Add("pOffsetX", New beldaVan.Core.Support.PropertyDefinition("pOffsetX"))
            Properties.Add("pOffsetY", New beldaVan.Core.Support.PropertyDefinition("pOffsetY"))
            Properties.Add("DelayedShow", New beldaVan.Core.Support.PropertyDefinition("DelayedShow"))
            Properties.Add("DelayedHide", New beldaVan.Core.Support.PropertyDefinition("DelayedHide"))
            Properties.Add("popupStyle", New beldaVan.Core.Support.PropertyDefinition("popupStyle"))
            Properties.Add("popupCss", New beldaVan.Core.Support.PropertyDefinition("popupCss"))
            Properties.Add("popSeed", New beldaVan.Core.Support.PropertyDefinition("popSeed"))
            Properties.Add("popRepeat", New beldaVan.Core.Support.PropertyDefinition("popRepeat"))
            Properties.Add("popType", New beldaVan.Core.Support.PropertyDefinition("popType"))
            Properties.Add("popItemID", New beldaVan.Core.Support.PropertyDefinition("popItemID"))
            Properties.Add("popInternal", New beldaVan.Core.Support.PropertyDefinition("popInternal"))
            Properties.Add("popTabID", New beldaVan.Core.Support.PropertyDefinition("popTabID"))
            Properties.Add("popElementsID", New beldaVan.Core.Support.PropertyDefinition("popElementsID"))
            Properties.Add("popPortalID", New beldaVan.Core.Support.PropertyDefinition("popPortalID"))
            Properties.Add("popURL", New beldaVan.Core.Support.PropertyDefinition("popURL"))
            Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
            Properties.Add("Message", New beldaVan.Core.Support.PropertyDefinition("Message"))
            Properties.Add("WindowMessage", New beldaVan.Core.Support.PropertyDefinition("WindowMessage"))
            Properties.Add("WindowScroll", New beldaVan.Core.Support.PropertyDefinition("WindowScroll"))
            Properties.Add("WindowSizeX", New beldaVan.Core.Support.PropertyDefinition("WindowSizeX"))
            Properties.Add("WindowSizeY", New beldaVan.Core.Support.PropertyDefinition("WindowSizeY"))
            Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
            ' The last registration matches the last column, bag spec and Fill parameter; new
            ' fields must be added in all these places.
            Properties.Add("urlTarget", New beldaVan.Core.Support.PropertyDefinition("urlTarget"))
        End Sub


#End Region

#Region " IConvertible Implementation "

        ''' <summary>
        ''' Reports Object, so code that switches on TypeCode treats the record as a general object
        ''' rather than as a number.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Every IConvertible member here ignores the provider argument.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' Example: ID 12 gives True; an unsaved record (ID 0) or a negative ID gives False.
            If _IDPopupBar > 0 Then Return True
            Return False
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' Convert.ToByte throws OverflowException outside 0 to 255. Example: ID 300 throws, ID
            ' 200 gives 200.
            Return Convert.ToByte(_IDPopupBar)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Gives the character whose code equals the ID; a negative ID or one above 65535
            ' throws OverflowException.
            Return Convert.ToChar(_IDPopupBar)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            ' The only conversion not based on the ID: it returns the last-updated timestamp.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Exact for every Int32 ID.
            Return Convert.ToDecimal(_IDPopupBar)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            ' Exact for every Int32 ID.
            Return Convert.ToDouble(_IDPopupBar)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Throws OverflowException outside -32768 to 32767. Example: ID 40000 throws.
            Return Convert.ToInt16(_IDPopupBar)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the field directly, with no conversion and no overflow.
            Return _IDPopupBar
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            ' Widening, so it never overflows.
            Return Convert.ToInt64(_IDPopupBar)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' Throws OverflowException outside -128 to 127. Example: ID 128 throws.
            Return Convert.ToSByte(_IDPopupBar)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' Single has a 24-bit mantissa, so IDs above 16777216 in magnitude can be rounded.
            Return Convert.ToSingle(_IDPopupBar)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Same text as the parameterless ToString. Example: ID 42 gives "42".
            Return Convert.ToString(_IDPopupBar)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Convert.ChangeType works from the boxed Int32 ID. Example: requesting String gives
            ' "42"; requesting a type that Int32 cannot convert to throws InvalidCastException.
            Return Convert.ChangeType(_IDPopupBar, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
            ' Throws OverflowException for a negative ID or one above 65535.
            Return Convert.ToUInt16(_IDPopupBar)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
            ' Throws OverflowException for any negative ID; zero and positive IDs convert exactly.
            Return Convert.ToUInt32(_IDPopupBar)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
            ' Throws OverflowException for any negative ID; every non-negative Int32 fits.
            Return Convert.ToUInt64(_IDPopupBar)
        End Function

#End Region

    End Class

End Namespace
