' Holds one toolbar record as forty typed fields and moves it between four shapes: the object
' itself, a single-table DataSet, editor property bags, and XML through the XmlRoot and
' XmlAttribute attributes. Data comes in through the constructors, Fill, FromDataSet or
' FromPropertyBag. It goes out through ToDataSet, the bag builders and the IConvertible members,
' and most of those IConvertible members reduce the object to its key. Every path looks values up
' by the same forty names, so the schema, both bag builders and LoadProperties must stay in step
' with the fields. Public setters route each change through the inherited PropertyChange hook,
' which can cancel it, while Fill and the bulk loaders write fields directly. Conversion errors
' are caught and either handed to RaiseError or published through ExceptionManager, depending on
' ThrowErrors.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
''' <summary>
''' Serializable marks the type for runtime serialization, and XmlRoot makes XmlSerializer name the
''' root element ToolBar. Each public property that carries XmlAttribute is written as an attribute
''' of that element, while ID is excluded by XmlIgnore so the key appears only once, as IDToolBar.
''' XmlSerializer needs the public parameterless constructor below and writes values through the
''' property setters. Deserializing therefore raises PropertyChange and sets _IsDirty for every
''' value that differs from the field's declared default; an attribute equal to the default, such as
''' an empty Title, changes nothing.
''' </summary>
<Serializable(), XmlRoot("ToolBar")> _
Public Class ToolBar
    Inherits beldaVan.Transport.Base
    Implements System.IConvertible

#Region " Overrides "

    ''' <summary>
    ''' Every constructor, Fill and each accepted property change call this check last. It has no
    ''' rules yet and always marks the object valid by setting the inherited _Valid flag, so any
    ''' value the setters accept leaves the object valid. A rule added here runs after the field has
    ''' already been written, so it can only flag the object, not undo the assignment; stopping an
    ''' assignment is what the sendCancel flag in the setters does.
    ''' </summary>
    Public Overrides Sub Validate()
        '*** Here you can-perform Validation on all the
        '*** business Properties.
        _Valid = True
    End Sub
#End Region

#Region " New "

    ''' <summary>
    ''' Parameterless constructor used by XmlSerializer, by FromDataSet for each array element and
    ''' by FromPropertyBag when CreateIfNothing is set. The fields keep their declared initial
    ''' values, so the object starts with key 0, empty strings, False flags and LastUpdated set to
    ''' the moment of construction.
    ''' </summary>
    Public Sub New()
        ' The literal passed to the base constructor is the same ToolBar name used for the DataSet
        ' table in CreateDataset and for the XmlRoot element.
        MyBase.New("ToolBar") 'Name should be the name of the DataChild class

        ' Runs after the base constructor and the field initializers, so any rule sees the
        ' declared defaults rather than zeroed memory.
        Validate()
    End Sub
    ''' <summary>
    ''' Starts in the same state as the parameterless constructor but attaches a CacheManager
    ''' through the inherited Cache property. The argument is ByRef but is only read, so the
    ''' caller's variable is never replaced.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("ToolBar") 'Name should be the name of the DataChild class
        ' The cache is assigned before Validate so that any rule added there can already reach it.
        Me.Cache = aCache

        Validate()
    End Sub
    ''' <summary>
    ''' Builds a fully populated instance in one call. The parameters are positional and follow the
    ''' same field order as Fill, so callers must keep that order exactly: for example, Title is the
    ''' fourth argument and CssClass the fortieth. Values go straight into the fields without
    ''' PropertyChange, so no change notification is raised and _IsDirty is not touched.
    ''' </summary>
    Public Sub New(ByVal IDToolBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal LastUpdated As Date, ByVal Alignment As Integer, ByVal CauseValiation As Boolean, ByVal DefaultISelectedCssDown As String, ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, ByVal DefaultTarget As String, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String)
        MyBase.New("ToolBar") 'Name should be the name of the DataChild class
        ' A Nothing string argument is stored as Nothing, unlike the declared empty-string
        ' defaults, and every later reader of that field sees Nothing.
        _IDToolBar = IDToolBar
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _Release = Release
        _AppendVars = AppendVars
        _LastUpdated = LastUpdated
        _Alignment = Alignment
        _CauseValiation = CauseValiation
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

        ' Validate comes last so any rule sees the complete set of forty values rather than a
        ' half-filled object.
        Validate()
    End Sub
#End Region

#Region " Fill "

    ''' <summary>
    ''' Overwrites all forty fields of an existing instance in the same positional order as the full
    ''' constructor; FromDataSet uses it to load each array element. Like the constructor, it
    ''' bypasses the property setters. PropertyChange is not raised, _IsDirty keeps whatever value
    ''' it had, and nothing can cancel a value, so callers that need change tracking must assign
    ''' through the properties instead.
    ''' </summary>
    Public Sub Fill(ByVal IDToolBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal LastUpdated As Date, ByVal Alignment As Integer, ByVal CauseValiation As Boolean, ByVal DefaultISelectedCssDown As String, ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, ByVal DefaultTarget As String, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String)
        ' Equals and ToString read this field, so after Fill the object compares equal to any
        ' other ToolBar carrying the same key, whatever the other thirty-nine values are.
        _IDToolBar = IDToolBar
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _Release = Release
        _AppendVars = AppendVars
        ' LastUpdated is taken from the argument and Fill does not stamp the current time, so the
        ' construction-time default is always replaced here.
        _LastUpdated = LastUpdated
        _Alignment = Alignment
        _CauseValiation = CauseValiation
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

        ' Runs after the last field write so rules see the new values; it is the only step besides
        ' the field writes.
        Validate()
    End Sub
#End Region

#Region " ToString and Equals (Provides comparison) "

    ''' <summary>
    ''' Returns only the key as text: key 12 gives "12" and a new unsaved object gives "0". It sits
    ''' beside the IConvertible ToString(provider) overload, which returns the same text.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return _IDToolBar.ToString
    End Function

    ''' <summary>
    ''' Two toolbars are equal when they have exactly the same runtime type and the same key; all
    ''' other fields are ignored. Two objects with key 5 but different titles compare equal, while a
    ''' derived-type instance with key 5 does not equal a ToolBar with key 5 because GetType
    ''' differs. Two new objects still at key 0 also compare equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The type test runs before the cast, so DirectCast below cannot throw for Nothing or for
        ' an object of another type.
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
            Return False
        End If

        ' Both sides are read through the IDToolBar getter, which returns the backing field
        ' directly.
        Return DirectCast(obj, ToolBar).IDToolBar = Me.IDToolBar
    End Function
#End Region

    ''' <summary>
    ''' Backing field for the record key, read by ID, IDToolBar, Equals, ToString and most
    ''' IConvertible conversions. Zero is the unsaved default, and ToBoolean treats only values
    ''' above zero as True.
    ''' </summary>
    Private _IDToolBar As Integer = 0
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' A fixed literal default for the creation date. It is kept until a constructor, Fill, a
    ''' loader or the setter replaces it.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    Private _Title As String = ""
    Private _PortalID As Integer = 0
    Private _Release As Integer = 0
    Private _AppendVars As String = ""
    ''' <summary>
    ''' Now is evaluated when each instance is initialized, so a fresh object carries its
    ''' construction time. No setter refreshes it, and ToDateTime returns this field.
    ''' </summary>
    Private _LastUpdated As Date = Now
    Private _Alignment As Integer = 0
    ''' <summary>
    ''' Boolean fields without an initializer start False, the language default; the same holds for
    ''' the other flag fields below.
    ''' </summary>
    Private _CauseValiation As Boolean
    Private _DefaultISelectedCssDown As String = ""
    Private _DefaultISelectedCssOver As String = ""
    Private _DefaultGroupCss As String = ""
    Private _DefaultGroupSelectedCss As String = ""
    Private _DefaultItemCss As String = ""
    Private _DefaultItemCssDown As String = ""
    Private _DefaultItemCssOver As String = ""
    Private _DefaultISelectCss As String = ""
    Private _DefaultISelectCssDown As String = ""
    Private _DefaultISelectCssOver As String = ""
    Private _DefaultItemSpacing As Integer = 0
    Private _DefaultTarget As String = ""
    Private _FloatingAlignment As Integer = 0
    Private _FloatingOffsetX As Integer = 0
    Private _FloatingOffsetY As Integer = 0
    ''' <summary>
    ''' Height and width are held as strings, so any unit or format text is stored unchanged;
    ''' nothing in this class parses them.
    ''' </summary>
    Private _mHeight As String = ""
    Private _HideSelectElements As Boolean
    Private _HighlightExpandPath As Boolean
    Private _HighlightSelectedPath As Boolean
    Private _IsContextMenu As Boolean
    Private _IsMovable As Boolean
    ''' <summary>
    ''' Carried unchanged through every conversion. CreatePropertyBag passes 400 as the trailing
    ''' spec argument for this field, the largest number given to any text field.
    ''' </summary>
    Private _MenuData As String = ""
    Private _MenuStyle As Integer = 0
    Private _OffsetX As Integer = 0
    Private _OffsetY As Integer = 0
    ''' <summary>
    ''' Held as free text with no format check; nothing in this class reads it as a colour value.
    ''' </summary>
    Private _ShadowColor As String = ""
    Private _ShadowEnabled As Boolean
    Private _ShadowOffset As Integer = 0
    Private _mWidth As String = ""
    Private _CssClass As String = ""

#Region " Base Properties "

    ''' <summary>
    ''' Overrides the base key property and maps it onto _IDToolBar. Browsable False hides it from
    ''' property grids, and XmlIgnore keeps it out of XML because IDToolBar already serializes the
    ''' same value. Its setter is the single place where key changes are checked, announced and
    ''' applied, and the IDToolBar setter delegates here.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False), XmlIgnore()> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDToolBar
        End Get
        Set(ByVal Value As Integer)
            ' Starts False on every assignment and is passed to PropertyChange together with the
            ' new and old values. If it is True after that call, the change is dropped: the field
            ' is not written and the object is not marked dirty.
            Dim sendCancel As Boolean = False

            ' Equal values are ignored before any notification, so assigning the current key again
            ' raises no PropertyChange and leaves _IsDirty as it was. For example, setting key 8
            ' to 8 does nothing, while setting it to 9 notifies with new value 9 and old value 8.
            If Value <> _IDToolBar Then
                ' The change is announced as IDToolBar, not ID, so listeners see the same name
                ' whichever of the two properties was assigned.
                PropertyChange(Me, "IDToolBar", Value, _IDToolBar, sendCancel)
                If Not sendCancel Then
                    ' The dirty flag and the field are written only after the change has survived
                    ' PropertyChange; Validate then runs on the new value.
                    _IsDirty = True
                    _IDToolBar = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property
#End Region

#Region " Properties "

    ''' <summary>
    ''' The public, serialized form of the key. Its getter reads the field directly and its setter
    ''' forwards to ID, so the equality check, PropertyChange call and dirty marking live in one
    ''' place. Setting IDToolBar to its current value therefore also does nothing.
    ''' </summary>
    <Description("The unique id assigned to the record"), XmlAttribute("IDToolBar")> Public Property IDToolBar() As Integer
        Get
            Return _IDToolBar
        End Get
        Set(ByVal Value As Integer)
            ' Assigning through ID rather than the field keeps cancellation and dirty tracking for
            ' key changes made through this property.
            ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Every remaining property follows the setter pattern shown for ID: skip if unchanged, offer
    ''' new and old values to PropertyChange, apply only if not cancelled, then mark dirty and
    ''' validate. CreatedByUsersID is the one integer that both bag builders describe with a
    ''' PropertyUserSpec. FromPropertyBag reads it through RawValue.ToInt32 rather than Value.
    ''' </summary>
    <Description(""), XmlAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _CreatedByUsersID Then
                PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _CreatedByUsersID = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dates compare by exact value, so two dates that differ only by a fraction of a second still
    ''' count as a change and raise PropertyChange.
    ''' </summary>
    <Description(""), XmlAttribute("CreatedDate")> Public Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            Dim sendCancel As Boolean = False

            If Value <> _CreatedDate Then
                PropertyChange(Me, "CreatedDate", Value, _CreatedDate, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _CreatedDate = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Title is the fallback label that ToPreviewBags stores for a row when the caller's table has
    ''' no entry for that key. The string setters use VB string comparison, where Nothing and an
    ''' empty string are equal. Assigning Nothing to a Title of "" therefore raises no notification
    ''' and leaves the field as "".
    ''' </summary>
    <Description(""), XmlAttribute("Title")> Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            ' Only a real difference in text reaches PropertyChange; under the default binary
            ' comparison "Menu" and "menu" differ, so that change is applied.
            If Value <> _Title Then
                PropertyChange(Me, "Title", Value, _Title, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _Title = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like CreatedByUsersID, FromPropertyBag reads this value through RawValue.ToInt32 instead of
    ''' Value. There is no range check, so zero and negative values are accepted.
    ''' </summary>
    <Description(""), XmlAttribute("PortalID")> Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _PortalID Then
                PropertyChange(Me, "PortalID", Value, _PortalID, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _PortalID = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain integer with no range rule. Validate does not look at it, so any value is accepted and
    ''' the object stays valid.
    ''' </summary>
    <Description(""), XmlAttribute("Release")> Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _Release Then
                PropertyChange(Me, "Release", Value, _Release, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _Release = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Carried unchanged through every conversion. The editable bag builds it with a
    ''' PropertyTextSpec whose trailing argument is 150, the same as Title.
    ''' </summary>
    <Description(""), XmlAttribute("AppendVars")> Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _AppendVars Then
                PropertyChange(Me, "AppendVars", Value, _AppendVars, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _AppendVars = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning through this setter is itself a tracked change: it raises PropertyChange and sets
    ''' _IsDirty like any other field. No other setter updates it, so editing Title leaves
    ''' LastUpdated as it was.
    ''' </summary>
    <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            Dim sendCancel As Boolean = False

            If Value <> _LastUpdated Then
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _LastUpdated = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a raw integer with no named values or range in this class; FloatingAlignment and
    ''' MenuStyle are treated the same way, so any integer passes through.
    ''' </summary>
    <Description(""), XmlAttribute("Alignment")> Public Property Alignment() As Integer
        Get
            Return _Alignment
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _Alignment Then
                PropertyChange(Me, "Alignment", Value, _Alignment, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _Alignment = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property, field, column, XML attribute and bag entry all use this exact spelling.
    ''' Renaming only one of them breaks the lookups by name in the DataSet and property bag
    ''' methods.
    ''' </summary>
    <Description(""), XmlAttribute("CauseValiation")> Public Property CauseValiation() As Boolean
        Get
            Return _CauseValiation
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            ' For a Boolean the inequality test simply detects a flip, so setting True twice in a
            ' row raises only one PropertyChange.
            If Value <> _CauseValiation Then
                PropertyChange(Me, "CauseValiation", Value, _CauseValiation, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _CauseValiation = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This string and the nine default CSS class strings after it are plain text with no checks.
    ''' In the preview bag they become PropertyRoleSpec entries, while the editable bag uses
    ''' PropertyTextSpec with 50 as the trailing argument.
    ''' </summary>
    <Description(""), XmlAttribute("DefaultISelectedCssDown")> Public Property DefaultISelectedCssDown() As String
        Get
            Return _DefaultISelectedCssDown
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultISelectedCssDown Then
                PropertyChange(Me, "DefaultISelectedCssDown", Value, _DefaultISelectedCssDown, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultISelectedCssDown = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultISelectedCssOver")> Public Property DefaultISelectedCssOver() As String
        Get
            Return _DefaultISelectedCssOver
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultISelectedCssOver Then
                PropertyChange(Me, "DefaultISelectedCssOver", Value, _DefaultISelectedCssOver, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultISelectedCssOver = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultGroupCss")> Public Property DefaultGroupCss() As String
        Get
            Return _DefaultGroupCss
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultGroupCss Then
                PropertyChange(Me, "DefaultGroupCss", Value, _DefaultGroupCss, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultGroupCss = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultGroupSelectedCss")> Public Property DefaultGroupSelectedCss() As String
        Get
            Return _DefaultGroupSelectedCss
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultGroupSelectedCss Then
                PropertyChange(Me, "DefaultGroupSelectedCss", Value, _DefaultGroupSelectedCss, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultGroupSelectedCss = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultItemCss")> Public Property DefaultItemCss() As String
        Get
            Return _DefaultItemCss
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultItemCss Then
                PropertyChange(Me, "DefaultItemCss", Value, _DefaultItemCss, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultItemCss = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultItemCssDown")> Public Property DefaultItemCssDown() As String
        Get
            Return _DefaultItemCssDown
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultItemCssDown Then
                PropertyChange(Me, "DefaultItemCssDown", Value, _DefaultItemCssDown, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultItemCssDown = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultItemCssOver")> Public Property DefaultItemCssOver() As String
        Get
            Return _DefaultItemCssOver
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultItemCssOver Then
                PropertyChange(Me, "DefaultItemCssOver", Value, _DefaultItemCssOver, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultItemCssOver = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultISelectCss")> Public Property DefaultISelectCss() As String
        Get
            Return _DefaultISelectCss
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultISelectCss Then
                PropertyChange(Me, "DefaultISelectCss", Value, _DefaultISelectCss, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultISelectCss = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultISelectCssDown")> Public Property DefaultISelectCssDown() As String
        Get
            Return _DefaultISelectCssDown
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultISelectCssDown Then
                PropertyChange(Me, "DefaultISelectCssDown", Value, _DefaultISelectCssDown, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultISelectCssDown = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DefaultISelectCssOver")> Public Property DefaultISelectCssOver() As String
        Get
            Return _DefaultISelectCssOver
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultISelectCssOver Then
                PropertyChange(Me, "DefaultISelectCssOver", Value, _DefaultISelectCssOver, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultISelectCssOver = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer with no lower bound in this class, so zero and negative spacing values are stored as
    ''' given.
    ''' </summary>
    <Description(""), XmlAttribute("DefaultItemSpacing")> Public Property DefaultItemSpacing() As Integer
        Get
            Return _DefaultItemSpacing
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultItemSpacing Then
                PropertyChange(Me, "DefaultItemSpacing", Value, _DefaultItemSpacing, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultItemSpacing = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain text stored unchanged; the editable bag gives it a PropertyTextSpec with 50 as the
    ''' trailing argument, like the CSS class strings.
    ''' </summary>
    <Description(""), XmlAttribute("DefaultTarget")> Public Property DefaultTarget() As String
        Get
            Return _DefaultTarget
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _DefaultTarget Then
                PropertyChange(Me, "DefaultTarget", Value, _DefaultTarget, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _DefaultTarget = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raw integer like Alignment; this class attaches no meaning to particular values.
    ''' </summary>
    <Description(""), XmlAttribute("FloatingAlignment")> Public Property FloatingAlignment() As Integer
        Get
            Return _FloatingAlignment
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _FloatingAlignment Then
                PropertyChange(Me, "FloatingAlignment", Value, _FloatingAlignment, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _FloatingAlignment = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Offsets are signed integers, so negative values are accepted; nothing here clamps them or
    ''' relates them to FloatingAlignment.
    ''' </summary>
    <Description(""), XmlAttribute("FloatingOffsetX")> Public Property FloatingOffsetX() As Integer
        Get
            Return _FloatingOffsetX
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _FloatingOffsetX Then
                PropertyChange(Me, "FloatingOffsetX", Value, _FloatingOffsetX, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _FloatingOffsetX = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Independent of FloatingOffsetX; each offset raises its own PropertyChange and is validated
    ''' separately.
    ''' </summary>
    <Description(""), XmlAttribute("FloatingOffsetY")> Public Property FloatingOffsetY() As Integer
        Get
            Return _FloatingOffsetY
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _FloatingOffsetY Then
                PropertyChange(Me, "FloatingOffsetY", Value, _FloatingOffsetY, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _FloatingOffsetY = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name keeps its leading m in the field, column, XML attribute and bag keys, so all of
    ''' them are mHeight. The editable bag passes 4 as the trailing spec argument, while the preview
    ''' bag uses a PropertyRoleSpec.
    ''' </summary>
    <Description(""), XmlAttribute("mHeight")> Public Property mHeight() As String
        Get
            Return _mHeight
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _mHeight Then
                PropertyChange(Me, "mHeight", Value, _mHeight, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _mHeight = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each of the Boolean flags that follow is independent; no setter changes one flag in response
    ''' to another.
    ''' </summary>
    <Description(""), XmlAttribute("HideSelectElements")> Public Property HideSelectElements() As Boolean
        Get
            Return _HideSelectElements
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            If Value <> _HideSelectElements Then
                PropertyChange(Me, "HideSelectElements", Value, _HideSelectElements, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _HideSelectElements = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False because the field has no initializer, and XML or bag loading changes it
    ''' only when the incoming value is True.
    ''' </summary>
    <Description(""), XmlAttribute("HighlightExpandPath")> Public Property HighlightExpandPath() As Boolean
        Get
            Return _HighlightExpandPath
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            If Value <> _HighlightExpandPath Then
                PropertyChange(Me, "HighlightExpandPath", Value, _HighlightExpandPath, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _HighlightExpandPath = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("HighlightSelectedPath")> Public Property HighlightSelectedPath() As Boolean
        Get
            Return _HighlightSelectedPath
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            If Value <> _HighlightSelectedPath Then
                PropertyChange(Me, "HighlightSelectedPath", Value, _HighlightSelectedPath, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _HighlightSelectedPath = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no setter adjusts IsMovable or the offsets when this flag changes.
    ''' </summary>
    <Description(""), XmlAttribute("IsContextMenu")> Public Property IsContextMenu() As Boolean
        Get
            Return _IsContextMenu
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            If Value <> _IsContextMenu Then
                PropertyChange(Me, "IsContextMenu", Value, _IsContextMenu, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _IsContextMenu = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("IsMovable")> Public Property IsMovable() As Boolean
        Get
            Return _IsMovable
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            If Value <> _IsMovable Then
                PropertyChange(Me, "IsMovable", Value, _IsMovable, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _IsMovable = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain text carried through every conversion without parsing, so any content the caller puts
    ''' here comes back byte for byte from the DataSet and bag methods.
    ''' </summary>
    <Description(""), XmlAttribute("MenuData")> Public Property MenuData() As String
        Get
            Return _MenuData
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _MenuData Then
                PropertyChange(Me, "MenuData", Value, _MenuData, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _MenuData = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raw integer with no range check; Validate accepts any value.
    ''' </summary>
    <Description(""), XmlAttribute("MenuStyle")> Public Property MenuStyle() As Integer
        Get
            Return _MenuStyle
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _MenuStyle Then
                PropertyChange(Me, "MenuStyle", Value, _MenuStyle, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _MenuStyle = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Signed integer like the floating offsets, accepted without clamping.
    ''' </summary>
    <Description(""), XmlAttribute("OffsetX")> Public Property OffsetX() As Integer
        Get
            Return _OffsetX
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _OffsetX Then
                PropertyChange(Me, "OffsetX", Value, _OffsetX, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _OffsetX = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("OffsetY")> Public Property OffsetY() As Integer
        Get
            Return _OffsetY
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _OffsetY Then
                PropertyChange(Me, "OffsetY", Value, _OffsetY, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _OffsetY = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free text with no format check; the editable bag passes 6 as the trailing spec argument.
    ''' </summary>
    <Description(""), XmlAttribute("ShadowColor")> Public Property ShadowColor() As String
        Get
            Return _ShadowColor
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _ShadowColor Then
                PropertyChange(Me, "ShadowColor", Value, _ShadowColor, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _ShadowColor = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Independent of ShadowColor and ShadowOffset; no setter enforces a relation between the three
    ''' shadow values.
    ''' </summary>
    <Description(""), XmlAttribute("ShadowEnabled")> Public Property ShadowEnabled() As Boolean
        Get
            Return _ShadowEnabled
        End Get
        Set(ByVal Value As Boolean)
            Dim sendCancel As Boolean = False

            If Value <> _ShadowEnabled Then
                PropertyChange(Me, "ShadowEnabled", Value, _ShadowEnabled, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _ShadowEnabled = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer stored as given, including zero and negative values.
    ''' </summary>
    <Description(""), XmlAttribute("ShadowOffset")> Public Property ShadowOffset() As Integer
        Get
            Return _ShadowOffset
        End Get
        Set(ByVal Value As Integer)
            Dim sendCancel As Boolean = False

            If Value <> _ShadowOffset Then
                PropertyChange(Me, "ShadowOffset", Value, _ShadowOffset, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _ShadowOffset = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same string handling as mHeight: the key is mWidth everywhere, and the editable spec also
    ''' passes 4 as its trailing argument.
    ''' </summary>
    <Description(""), XmlAttribute("mWidth")> Public Property mWidth() As String
        Get
            Return _mWidth
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _mWidth Then
                PropertyChange(Me, "mWidth", Value, _mWidth, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _mWidth = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last of the forty fields and the last constructor and Fill parameter. A new field must be
    ''' appended to those two parameter lists, where order matters, and added by name to
    ''' CreateDataset, both bag builders, LoadProperties and the copy loops.
    ''' </summary>
    <Description(""), XmlAttribute("CssClass")> Public Property CssClass() As String
        Get
            Return _CssClass
        End Get
        Set(ByVal Value As String)
            Dim sendCancel As Boolean = False

            If Value <> _CssClass Then
                PropertyChange(Me, "CssClass", Value, _CssClass, sendCancel)
                If Not sendCancel Then
                    _IsDirty = True
                    _CssClass = Value

                    '*** Make sure to call Validate() if you have business Rules
                    '*** that need to be enforced on the business object.
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region

#Region " DataSet "

    ''' <summary>
    ''' Builds a new DataSet in the shape defined by CreateDataset and returns it. With no array, it
    ''' writes one row from this object's fields; otherwise it writes one row per array element,
    ''' read through the public properties. Any failure returns Nothing, and so does a False result
    ''' from CreateDataset. For example, an array of three toolbars with keys 1, 2 and 3 gives three
    ''' rows, and an empty array gives a table with no rows.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objToolBar() As ToolBar = Nothing) As DataSet
        Try
            ' Stays unassigned until CreateDataset replaces it through its ByRef parameter.
            Dim ds As DataSet
            ' CreateDataset assigns a fresh DataSet to ds; when it returns False the method skips
            ' to the final Return Nothing.
            If CreateDataset(ds) Then
                ' The array argument is ByRef but never reassigned here. Nothing selects the
                ' single-object path, while any array, even an empty one, selects the loop.
                If objToolBar Is Nothing Then

                    ' NewRow gives a detached row with the table's columns; it joins the table
                    ' only at Rows.Add, where the primary key on IDToolBar is checked.
                    Dim nr As DataRow = ds.Tables("ToolBar").NewRow
                    nr("IDToolBar") = _IDToolBar
                    nr("CreatedByUsersID") = _CreatedByUsersID
                    nr("CreatedDate") = _CreatedDate
                    nr("Title") = _Title
                    nr("PortalID") = _PortalID
                    nr("Release") = _Release
                    nr("AppendVars") = _AppendVars
                    nr("LastUpdated") = _LastUpdated
                    nr("Alignment") = _Alignment
                    nr("CauseValiation") = _CauseValiation
                    nr("DefaultISelectedCssDown") = _DefaultISelectedCssDown
                    nr("DefaultISelectedCssOver") = _DefaultISelectedCssOver
                    nr("DefaultGroupCss") = _DefaultGroupCss
                    nr("DefaultGroupSelectedCss") = _DefaultGroupSelectedCss
                    nr("DefaultItemCss") = _DefaultItemCss
                    nr("DefaultItemCssDown") = _DefaultItemCssDown
                    nr("DefaultItemCssOver") = _DefaultItemCssOver
                    nr("DefaultISelectCss") = _DefaultISelectCss
                    nr("DefaultISelectCssDown") = _DefaultISelectCssDown
                    nr("DefaultISelectCssOver") = _DefaultISelectCssOver
                    nr("DefaultItemSpacing") = _DefaultItemSpacing
                    nr("DefaultTarget") = _DefaultTarget
                    nr("FloatingAlignment") = _FloatingAlignment
                    nr("FloatingOffsetX") = _FloatingOffsetX
                    nr("FloatingOffsetY") = _FloatingOffsetY
                    nr("mHeight") = _mHeight
                    nr("HideSelectElements") = _HideSelectElements
                    nr("HighlightExpandPath") = _HighlightExpandPath
                    nr("HighlightSelectedPath") = _HighlightSelectedPath
                    nr("IsContextMenu") = _IsContextMenu
                    nr("IsMovable") = _IsMovable
                    nr("MenuData") = _MenuData
                    nr("MenuStyle") = _MenuStyle
                    nr("OffsetX") = _OffsetX
                    nr("OffsetY") = _OffsetY
                    nr("ShadowColor") = _ShadowColor
                    nr("ShadowEnabled") = _ShadowEnabled
                    nr("ShadowOffset") = _ShadowOffset
                    nr("mWidth") = _mWidth
                    nr("CssClass") = _CssClass
                    ' A single row cannot conflict with itself, so the primary key check always
                    ' passes on this path.
                    ds.Tables("ToolBar").Rows.Add(nr)
                Else
                    Dim x As ToolBar
                    ' The key is read through ID and the rest through their public names. A
                    ' Nothing element makes the first read throw, and two elements sharing a key
                    ' make Rows.Add throw a ConstraintException. Either case ends in the Catch
                    ' block, and the caller gets Nothing rather than a partial DataSet.
                    For Each x In objToolBar
                        Dim nr As DataRow = ds.Tables("ToolBar").NewRow
                        nr("IDToolBar") = x.ID
                        nr("CreatedByUsersID") = x.CreatedByUsersID
                        nr("CreatedDate") = x.CreatedDate
                        nr("Title") = x.Title
                        nr("PortalID") = x.PortalID
                        nr("Release") = x.Release
                        nr("AppendVars") = x.AppendVars
                        nr("LastUpdated") = x.LastUpdated
                        nr("Alignment") = x.Alignment
                        nr("CauseValiation") = x.CauseValiation
                        nr("DefaultISelectedCssDown") = x.DefaultISelectedCssDown
                        nr("DefaultISelectedCssOver") = x.DefaultISelectedCssOver
                        nr("DefaultGroupCss") = x.DefaultGroupCss
                        nr("DefaultGroupSelectedCss") = x.DefaultGroupSelectedCss
                        nr("DefaultItemCss") = x.DefaultItemCss
                        nr("DefaultItemCssDown") = x.DefaultItemCssDown
                        nr("DefaultItemCssOver") = x.DefaultItemCssOver
                        nr("DefaultISelectCss") = x.DefaultISelectCss
                        nr("DefaultISelectCssDown") = x.DefaultISelectCssDown
                        nr("DefaultISelectCssOver") = x.DefaultISelectCssOver
                        nr("DefaultItemSpacing") = x.DefaultItemSpacing
                        nr("DefaultTarget") = x.DefaultTarget
                        nr("FloatingAlignment") = x.FloatingAlignment
                        nr("FloatingOffsetX") = x.FloatingOffsetX
                        nr("FloatingOffsetY") = x.FloatingOffsetY
                        nr("mHeight") = x.mHeight
                        nr("HideSelectElements") = x.HideSelectElements
                        nr("HighlightExpandPath") = x.HighlightExpandPath
                        nr("HighlightSelectedPath") = x.HighlightSelectedPath
                        nr("IsContextMenu") = x.IsContextMenu
                        nr("IsMovable") = x.IsMovable
                        nr("MenuData") = x.MenuData
                        nr("MenuStyle") = x.MenuStyle
                        nr("OffsetX") = x.OffsetX
                        nr("OffsetY") = x.OffsetY
                        nr("ShadowColor") = x.ShadowColor
                        nr("ShadowEnabled") = x.ShadowEnabled
                        nr("ShadowOffset") = x.ShadowOffset
                        nr("mWidth") = x.mWidth
                        nr("CssClass") = x.CssClass
                        ' Rows are added in array order, which becomes the table's row order.
                        ds.Tables("ToolBar").Rows.Add(nr)
                    Next
                End If
                ' Returned only when CreateDataset succeeded and every row was added without an
                ' exception.
                Return ds
            End If
        Catch ex As Exception
            ' ThrowErrors chooses between handing the exception to RaiseError and publishing it
            ' through ExceptionManager. Either way, execution continues to Return Nothing once the
            ' chosen handler returns.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        ' Reached after a caught exception or after CreateDataset reports failure.
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads rows of the chosen table back into toolbars. With no array, it copies the first row
    ''' into this object's fields; otherwise it resizes the caller's array to the row count and
    ''' fills a new ToolBar per row. It returns True on success and False for a Nothing DataSet, an
    ''' empty table or any exception. Columns are found by name, so the table must carry all forty
    ''' columns that CreateDataset defines, each convertible to its field type.
    ''' </summary>
    Public Function FromDataSet(ByRef dsToolBar As DataSet, Optional ByRef objToolBar() As ToolBar = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        ' Checked before the Try, so a missing DataSet returns False without reaching the error
        ' handlers.
        If dsToolBar Is Nothing Then
            Return False
        End If
        ' Stays True unless the table is empty or an exception is caught.
        Dim results As Boolean = True
        Try
            ' A TableIndex outside the table collection throws here and the Catch turns it into
            ' False. A new DataView with no filter lists the table's current rows, so rows marked
            ' deleted are not read.
            Dim dv As New DataView(dsToolBar.Tables(TableIndex))
            ' An empty view is the normal not-found case and is reported as False without an
            ' exception.
            If dv.Count > 0 Then
                ' Array position for the next row; used only in the array branch.
                Dim iCnt As Integer = 0
                If objToolBar Is Nothing Then
                    ' Only row 0 is read in this branch; any further rows are ignored.
                    Dim j As DataRowView = dv.Item(0)
                    ' Fields are written directly, so loading raises no PropertyChange, leaves
                    ' _IsDirty untouched and does not call Validate. CType on a DBNull column
                    ' value throws InvalidCastException. Because fields are assigned one by one, a
                    ' failure midway leaves the earlier fields already overwritten when False is
                    ' returned.
                    _IDToolBar = CType(j("IDToolBar"), Integer)
                    _CreatedByUsersID = CType(j("CreatedByUsersID"), Integer)
                    _CreatedDate = CType(j("CreatedDate"), Date)
                    _Title = CType(j("Title"), String)
                    _PortalID = CType(j("PortalID"), Integer)
                    _Release = CType(j("Release"), Integer)
                    _AppendVars = CType(j("AppendVars"), String)
                    _LastUpdated = CType(j("LastUpdated"), Date)
                    _Alignment = CType(j("Alignment"), Integer)
                    _CauseValiation = CType(j("CauseValiation"), Boolean)
                    _DefaultISelectedCssDown = CType(j("DefaultISelectedCssDown"), String)
                    _DefaultISelectedCssOver = CType(j("DefaultISelectedCssOver"), String)
                    _DefaultGroupCss = CType(j("DefaultGroupCss"), String)
                    _DefaultGroupSelectedCss = CType(j("DefaultGroupSelectedCss"), String)
                    _DefaultItemCss = CType(j("DefaultItemCss"), String)
                    _DefaultItemCssDown = CType(j("DefaultItemCssDown"), String)
                    _DefaultItemCssOver = CType(j("DefaultItemCssOver"), String)
                    _DefaultISelectCss = CType(j("DefaultISelectCss"), String)
                    _DefaultISelectCssDown = CType(j("DefaultISelectCssDown"), String)
                    _DefaultISelectCssOver = CType(j("DefaultISelectCssOver"), String)
                    _DefaultItemSpacing = CType(j("DefaultItemSpacing"), Integer)
                    _DefaultTarget = CType(j("DefaultTarget"), String)
                    _FloatingAlignment = CType(j("FloatingAlignment"), Integer)
                    _FloatingOffsetX = CType(j("FloatingOffsetX"), Integer)
                    _FloatingOffsetY = CType(j("FloatingOffsetY"), Integer)
                    _mHeight = CType(j("mHeight"), String)
                    _HideSelectElements = CType(j("HideSelectElements"), Boolean)
                    _HighlightExpandPath = CType(j("HighlightExpandPath"), Boolean)
                    _HighlightSelectedPath = CType(j("HighlightSelectedPath"), Boolean)
                    _IsContextMenu = CType(j("IsContextMenu"), Boolean)
                    _IsMovable = CType(j("IsMovable"), Boolean)
                    _MenuData = CType(j("MenuData"), String)
                    _MenuStyle = CType(j("MenuStyle"), Integer)
                    _OffsetX = CType(j("OffsetX"), Integer)
                    _OffsetY = CType(j("OffsetY"), Integer)
                    _ShadowColor = CType(j("ShadowColor"), String)
                    _ShadowEnabled = CType(j("ShadowEnabled"), Boolean)
                    _ShadowOffset = CType(j("ShadowOffset"), Integer)
                    _mWidth = CType(j("mWidth"), String)
                    _CssClass = CType(j("CssClass"), String)
                Else
                    ' ReDim without Preserve replaces the caller's array, discarding any previous
                    ' elements; three rows give indices 0 to 2. A caller that wants the array form
                    ' must pass an array, even an empty one, because Nothing selects the
                    ' single-object branch.
                    ReDim objToolBar(dv.Count - 1)
                    Dim j As DataRowView
                    ' iCnt advances once per row, so element positions follow the view's row
                    ' order.
                    For Each j In dv
                        ' Each element is a new instance. The parameterless constructor's defaults
                        ' apply first, Fill then overwrites all of them, and Fill calls Validate
                        ' for that element.
                        objToolBar(iCnt) = New ToolBar
                        ' The conversions match the single-row branch and the same DBNull rule
                        ' applies. A failure leaves the array sized to the row count, with the
                        ' remaining slots still Nothing.
                        objToolBar(iCnt).Fill(CType(j("IDToolBar"), Integer), CType(j("CreatedByUsersID"), Integer), CType(j("CreatedDate"), Date), CType(j("Title"), String), CType(j("PortalID"), Integer), CType(j("Release"), Integer), CType(j("AppendVars"), String), CType(j("LastUpdated"), Date), CType(j("Alignment"), Integer), CType(j("CauseValiation"), Boolean), CType(j("DefaultISelectedCssDown"), String), CType(j("DefaultISelectedCssOver"), String), CType(j("DefaultGroupCss"), String), CType(j("DefaultGroupSelectedCss"), String), CType(j("DefaultItemCss"), String), CType(j("DefaultItemCssDown"), String), CType(j("DefaultItemCssOver"), String), CType(j("DefaultISelectCss"), String), CType(j("DefaultISelectCssDown"), String), CType(j("DefaultISelectCssOver"), String), CType(j("DefaultItemSpacing"), Integer), CType(j("DefaultTarget"), String), CType(j("FloatingAlignment"), Integer), CType(j("FloatingOffsetX"), Integer), CType(j("FloatingOffsetY"), Integer), CType(j("mHeight"), String), CType(j("HideSelectElements"), Boolean), CType(j("HighlightExpandPath"), Boolean), CType(j("HighlightSelectedPath"), Boolean), CType(j("IsContextMenu"), Boolean), CType(j("IsMovable"), Boolean), CType(j("MenuData"), String), CType(j("MenuStyle"), Integer), CType(j("OffsetX"), Integer), CType(j("OffsetY"), Integer), CType(j("ShadowColor"), String), CType(j("ShadowEnabled"), Boolean), CType(j("ShadowOffset"), Integer), CType(j("mWidth"), String), CType(j("CssClass"), String))
                        iCnt += 1
                    Next
                End If
            Else
                ' Clearing the ByRef array tells the caller explicitly that no rows were found, in
                ' either calling mode.
                objToolBar = Nothing
                results = False
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any caught exception turns the result into False, even if some fields or array
            ' elements were already loaded.
            results = False
        End Try
        Return results
    End Function

    ''' <summary>
    ''' Defines the only schema the other DataSet methods rely on: a new DataSet with one table
    ''' named ToolBar, forty typed columns named like the properties, and IDToolBar as the single
    ''' primary key column. Whatever the ByRef argument held before is replaced. The method returns
    ''' True unless building the schema throws.
    ''' </summary>
    Public Function CreateDataset(ByRef dsToolBar As DataSet) As Boolean
        Dim results As Boolean = True
        Try
            '*** Create a schema here to define the type and name of each column
            '*** of the DataSet. 
            'Name, type (ie. Guid, String, Integer)
            dsToolBar = New DataSet
            ' ToDataSet looks this table up by the literal name ToolBar. FromDataSet and the bag
            ' readers select their table by index instead, so they can also read a table with
            ' another name that has the same columns.
            Dim t As DataTable = dsToolBar.Tables.Add("ToolBar")

            ' The key column is kept in c0 so it can be made the primary key once all columns
            ' exist.
            Dim c0 As DataColumn = t.Columns.Add("IDToolBar", Type.GetType("System.Int32"))
            ' Type.GetType with the full System names resolves the built-in types, giving each
            ' column Int32, DateTime, String or Boolean to match its field.
            t.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
            t.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
            t.Columns.Add("Title", Type.GetType("System.String"))
            t.Columns.Add("PortalID", Type.GetType("System.Int32"))
            t.Columns.Add("Release", Type.GetType("System.Int32"))
            t.Columns.Add("AppendVars", Type.GetType("System.String"))
            t.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            t.Columns.Add("Alignment", Type.GetType("System.Int32"))
            t.Columns.Add("CauseValiation", Type.GetType("System.Boolean"))
            t.Columns.Add("DefaultISelectedCssDown", Type.GetType("System.String"))
            t.Columns.Add("DefaultISelectedCssOver", Type.GetType("System.String"))
            t.Columns.Add("DefaultGroupCss", Type.GetType("System.String"))
            t.Columns.Add("DefaultGroupSelectedCss", Type.GetType("System.String"))
            t.Columns.Add("DefaultItemCss", Type.GetType("System.String"))
            t.Columns.Add("DefaultItemCssDown", Type.GetType("System.String"))
            t.Columns.Add("DefaultItemCssOver", Type.GetType("System.String"))
            t.Columns.Add("DefaultISelectCss", Type.GetType("System.String"))
            t.Columns.Add("DefaultISelectCssDown", Type.GetType("System.String"))
            t.Columns.Add("DefaultISelectCssOver", Type.GetType("System.String"))
            t.Columns.Add("DefaultItemSpacing", Type.GetType("System.Int32"))
            t.Columns.Add("DefaultTarget", Type.GetType("System.String"))
            t.Columns.Add("FloatingAlignment", Type.GetType("System.Int32"))
            t.Columns.Add("FloatingOffsetX", Type.GetType("System.Int32"))
            t.Columns.Add("FloatingOffsetY", Type.GetType("System.Int32"))
            t.Columns.Add("mHeight", Type.GetType("System.String"))
            t.Columns.Add("HideSelectElements", Type.GetType("System.Boolean"))
            t.Columns.Add("HighlightExpandPath", Type.GetType("System.Boolean"))
            t.Columns.Add("HighlightSelectedPath", Type.GetType("System.Boolean"))
            t.Columns.Add("IsContextMenu", Type.GetType("System.Boolean"))
            t.Columns.Add("IsMovable", Type.GetType("System.Boolean"))
            t.Columns.Add("MenuData", Type.GetType("System.String"))
            t.Columns.Add("MenuStyle", Type.GetType("System.Int32"))
            t.Columns.Add("OffsetX", Type.GetType("System.Int32"))
            t.Columns.Add("OffsetY", Type.GetType("System.Int32"))
            t.Columns.Add("ShadowColor", Type.GetType("System.String"))
            t.Columns.Add("ShadowEnabled", Type.GetType("System.Boolean"))
            t.Columns.Add("ShadowOffset", Type.GetType("System.Int32"))
            t.Columns.Add("mWidth", Type.GetType("System.String"))
            t.Columns.Add("CssClass", Type.GetType("System.String"))

            ' A one-element array holds the single key column. Once it is set, Rows.Add rejects a
            ' second row with the same IDToolBar and rejects a null key.
            Dim pk(0) As DataColumn
            pk(0) = c0
            t.PrimaryKey = pk
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            results = False
        End Try
        Return results
    End Function

#End Region

#Region " PropertyBag "

    ''' <summary>
    ''' Produces an editable PropertyBag whose specs come from CreatePropertyBag. Its values come
    ''' from this object's fields, or from objToolBar's public properties when that argument is
    ''' given. DefaultProperty and DisplayProperty are passed through unchanged. Any failure yields
    ''' Nothing after the exception has been raised or published.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objToolBar As ToolBar = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbBag As beldaVan.Core.Support.PropertyBag = Nothing
        Try
            ' CreatePropertyBag fills pbBag through its ByRef parameter and returns the same bag.
            ' A Nothing result means it has already handled an exception, so this method just
            ' returns Nothing.
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            ' The optional object is ByRef but only read; Nothing means the values come from this
            ' instance.
            If objToolBar Is Nothing Then

                ' Each entry is looked up by its spec name and given its value through
                ' InitializeValues. The names here must match those registered in
                ' CreatePropertyBag exactly.
                pbBag.Properties.Item("IDToolBar").InitializeValues(_IDToolBar)
                pbBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                pbBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                pbBag.Properties.Item("Title").InitializeValues(_Title)
                pbBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                pbBag.Properties.Item("Release").InitializeValues(_Release)
                pbBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                pbBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                pbBag.Properties.Item("Alignment").InitializeValues(_Alignment)
                pbBag.Properties.Item("CauseValiation").InitializeValues(_CauseValiation)
                pbBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(_DefaultISelectedCssDown)
                pbBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(_DefaultISelectedCssOver)
                pbBag.Properties.Item("DefaultGroupCss").InitializeValues(_DefaultGroupCss)
                pbBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(_DefaultGroupSelectedCss)
                pbBag.Properties.Item("DefaultItemCss").InitializeValues(_DefaultItemCss)
                pbBag.Properties.Item("DefaultItemCssDown").InitializeValues(_DefaultItemCssDown)
                pbBag.Properties.Item("DefaultItemCssOver").InitializeValues(_DefaultItemCssOver)
                pbBag.Properties.Item("DefaultISelectCss").InitializeValues(_DefaultISelectCss)
                pbBag.Properties.Item("DefaultISelectCssDown").InitializeValues(_DefaultISelectCssDown)
                pbBag.Properties.Item("DefaultISelectCssOver").InitializeValues(_DefaultISelectCssOver)
                pbBag.Properties.Item("DefaultItemSpacing").InitializeValues(_DefaultItemSpacing)
                pbBag.Properties.Item("DefaultTarget").InitializeValues(_DefaultTarget)
                pbBag.Properties.Item("FloatingAlignment").InitializeValues(_FloatingAlignment)
                pbBag.Properties.Item("FloatingOffsetX").InitializeValues(_FloatingOffsetX)
                pbBag.Properties.Item("FloatingOffsetY").InitializeValues(_FloatingOffsetY)
                pbBag.Properties.Item("mHeight").InitializeValues(_mHeight)
                pbBag.Properties.Item("HideSelectElements").InitializeValues(_HideSelectElements)
                pbBag.Properties.Item("HighlightExpandPath").InitializeValues(_HighlightExpandPath)
                pbBag.Properties.Item("HighlightSelectedPath").InitializeValues(_HighlightSelectedPath)
                pbBag.Properties.Item("IsContextMenu").InitializeValues(_IsContextMenu)
                pbBag.Properties.Item("IsMovable").InitializeValues(_IsMovable)
                pbBag.Properties.Item("MenuData").InitializeValues(_MenuData)
                pbBag.Properties.Item("MenuStyle").InitializeValues(_MenuStyle)
                pbBag.Properties.Item("OffsetX").InitializeValues(_OffsetX)
                pbBag.Properties.Item("OffsetY").InitializeValues(_OffsetY)
                pbBag.Properties.Item("ShadowColor").InitializeValues(_ShadowColor)
                pbBag.Properties.Item("ShadowEnabled").InitializeValues(_ShadowEnabled)
                pbBag.Properties.Item("ShadowOffset").InitializeValues(_ShadowOffset)
                pbBag.Properties.Item("mWidth").InitializeValues(_mWidth)
                pbBag.Properties.Item("CssClass").InitializeValues(_CssClass)
            Else
                ' The public getters return the backing fields directly, so this branch gives the
                ' same values the first branch would give if called on that object.
                pbBag.Properties.Item("IDToolBar").InitializeValues(objToolBar.IDToolBar)
                pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objToolBar.CreatedByUsersID)
                pbBag.Properties.Item("CreatedDate").InitializeValues(objToolBar.CreatedDate)
                pbBag.Properties.Item("Title").InitializeValues(objToolBar.Title)
                pbBag.Properties.Item("PortalID").InitializeValues(objToolBar.PortalID)
                pbBag.Properties.Item("Release").InitializeValues(objToolBar.Release)
                pbBag.Properties.Item("AppendVars").InitializeValues(objToolBar.AppendVars)
                pbBag.Properties.Item("LastUpdated").InitializeValues(objToolBar.LastUpdated)
                pbBag.Properties.Item("Alignment").InitializeValues(objToolBar.Alignment)
                pbBag.Properties.Item("CauseValiation").InitializeValues(objToolBar.CauseValiation)
                pbBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(objToolBar.DefaultISelectedCssDown)
                pbBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(objToolBar.DefaultISelectedCssOver)
                pbBag.Properties.Item("DefaultGroupCss").InitializeValues(objToolBar.DefaultGroupCss)
                pbBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(objToolBar.DefaultGroupSelectedCss)
                pbBag.Properties.Item("DefaultItemCss").InitializeValues(objToolBar.DefaultItemCss)
                pbBag.Properties.Item("DefaultItemCssDown").InitializeValues(objToolBar.DefaultItemCssDown)
                pbBag.Properties.Item("DefaultItemCssOver").InitializeValues(objToolBar.DefaultItemCssOver)
                pbBag.Properties.Item("DefaultISelectCss").InitializeValues(objToolBar.DefaultISelectCss)
                pbBag.Properties.Item("DefaultISelectCssDown").InitializeValues(objToolBar.DefaultISelectCssDown)
                pbBag.Properties.Item("DefaultISelectCssOver").InitializeValues(objToolBar.DefaultISelectCssOver)
                pbBag.Properties.Item("DefaultItemSpacing").InitializeValues(objToolBar.DefaultItemSpacing)
                pbBag.Properties.Item("DefaultTarget").InitializeValues(objToolBar.DefaultTarget)
                pbBag.Properties.Item("FloatingAlignment").InitializeValues(objToolBar.FloatingAlignment)
                pbBag.Properties.Item("FloatingOffsetX").InitializeValues(objToolBar.FloatingOffsetX)
                pbBag.Properties.Item("FloatingOffsetY").InitializeValues(objToolBar.FloatingOffsetY)
                pbBag.Properties.Item("mHeight").InitializeValues(objToolBar.mHeight)
                pbBag.Properties.Item("HideSelectElements").InitializeValues(objToolBar.HideSelectElements)
                pbBag.Properties.Item("HighlightExpandPath").InitializeValues(objToolBar.HighlightExpandPath)
                pbBag.Properties.Item("HighlightSelectedPath").InitializeValues(objToolBar.HighlightSelectedPath)
                pbBag.Properties.Item("IsContextMenu").InitializeValues(objToolBar.IsContextMenu)
                pbBag.Properties.Item("IsMovable").InitializeValues(objToolBar.IsMovable)
                pbBag.Properties.Item("MenuData").InitializeValues(objToolBar.MenuData)
                pbBag.Properties.Item("MenuStyle").InitializeValues(objToolBar.MenuStyle)
                pbBag.Properties.Item("OffsetX").InitializeValues(objToolBar.OffsetX)
                pbBag.Properties.Item("OffsetY").InitializeValues(objToolBar.OffsetY)
                pbBag.Properties.Item("ShadowColor").InitializeValues(objToolBar.ShadowColor)
                pbBag.Properties.Item("ShadowEnabled").InitializeValues(objToolBar.ShadowEnabled)
                pbBag.Properties.Item("ShadowOffset").InitializeValues(objToolBar.ShadowOffset)
                pbBag.Properties.Item("mWidth").InitializeValues(objToolBar.mWidth)
                pbBag.Properties.Item("CssClass").InitializeValues(objToolBar.CssClass)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Discards a partly initialized bag, so callers receive either a complete bag or
            ' Nothing.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds an editable bag from one row of a DataSet instead of from an object, passing raw
    ''' column values, DBNull included, to InitializeValues without conversion. A RowIndex at or
    ''' beyond the row count gives a bag with specs but no row values: with two rows and RowIndex 2,
    ''' the Count test fails.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsToolBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbBag As beldaVan.Core.Support.PropertyBag = Nothing
        If dsToolBar Is Nothing Then
            ' Returned before the Try, so this path never reaches the error handlers. The bag has
            ' IDToolBar as its default property and no display property, whatever optional
            ' arguments were passed.
            Return CreatePropertyBag(pbBag, Nothing, Nothing)
        End If
        Dim results As Boolean = True
        Try
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            ' The table is chosen by position, so a TableIndex outside the collection throws and
            ' the Catch returns Nothing.
            Dim dv As New DataView(dsToolBar.Tables(TableIndex))
            ' A negative RowIndex passes this test because Count is never below zero; dv.Item then
            ' throws and the Catch returns Nothing.
            If dv.Count > RowIndex Then
                Dim j As DataRowView = dv.Item(RowIndex)

                ' Column values are passed as stored, so a DBNull in the row reaches
                ' InitializeValues as DBNull rather than as a field default.
                pbBag.Properties.Item("IDToolBar").InitializeValues(j("IDToolBar"))
                pbBag.Properties.Item("CreatedByUsersID").InitializeValues(j("CreatedByUsersID"))
                pbBag.Properties.Item("CreatedDate").InitializeValues(j("CreatedDate"))
                pbBag.Properties.Item("Title").InitializeValues(j("Title"))
                pbBag.Properties.Item("PortalID").InitializeValues(j("PortalID"))
                pbBag.Properties.Item("Release").InitializeValues(j("Release"))
                pbBag.Properties.Item("AppendVars").InitializeValues(j("AppendVars"))
                pbBag.Properties.Item("LastUpdated").InitializeValues(j("LastUpdated"))
                pbBag.Properties.Item("Alignment").InitializeValues(j("Alignment"))
                pbBag.Properties.Item("CauseValiation").InitializeValues(j("CauseValiation"))
                pbBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(j("DefaultISelectedCssDown"))
                pbBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(j("DefaultISelectedCssOver"))
                pbBag.Properties.Item("DefaultGroupCss").InitializeValues(j("DefaultGroupCss"))
                pbBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(j("DefaultGroupSelectedCss"))
                pbBag.Properties.Item("DefaultItemCss").InitializeValues(j("DefaultItemCss"))
                pbBag.Properties.Item("DefaultItemCssDown").InitializeValues(j("DefaultItemCssDown"))
                pbBag.Properties.Item("DefaultItemCssOver").InitializeValues(j("DefaultItemCssOver"))
                pbBag.Properties.Item("DefaultISelectCss").InitializeValues(j("DefaultISelectCss"))
                pbBag.Properties.Item("DefaultISelectCssDown").InitializeValues(j("DefaultISelectCssDown"))
                pbBag.Properties.Item("DefaultISelectCssOver").InitializeValues(j("DefaultISelectCssOver"))
                pbBag.Properties.Item("DefaultItemSpacing").InitializeValues(j("DefaultItemSpacing"))
                pbBag.Properties.Item("DefaultTarget").InitializeValues(j("DefaultTarget"))
                pbBag.Properties.Item("FloatingAlignment").InitializeValues(j("FloatingAlignment"))
                pbBag.Properties.Item("FloatingOffsetX").InitializeValues(j("FloatingOffsetX"))
                pbBag.Properties.Item("FloatingOffsetY").InitializeValues(j("FloatingOffsetY"))
                pbBag.Properties.Item("mHeight").InitializeValues(j("mHeight"))
                pbBag.Properties.Item("HideSelectElements").InitializeValues(j("HideSelectElements"))
                pbBag.Properties.Item("HighlightExpandPath").InitializeValues(j("HighlightExpandPath"))
                pbBag.Properties.Item("HighlightSelectedPath").InitializeValues(j("HighlightSelectedPath"))
                pbBag.Properties.Item("IsContextMenu").InitializeValues(j("IsContextMenu"))
                pbBag.Properties.Item("IsMovable").InitializeValues(j("IsMovable"))
                pbBag.Properties.Item("MenuData").InitializeValues(j("MenuData"))
                pbBag.Properties.Item("MenuStyle").InitializeValues(j("MenuStyle"))
                pbBag.Properties.Item("OffsetX").InitializeValues(j("OffsetX"))
                pbBag.Properties.Item("OffsetY").InitializeValues(j("OffsetY"))
                pbBag.Properties.Item("ShadowColor").InitializeValues(j("ShadowColor"))
                pbBag.Properties.Item("ShadowEnabled").InitializeValues(j("ShadowEnabled"))
                pbBag.Properties.Item("ShadowOffset").InitializeValues(j("ShadowOffset"))
                pbBag.Properties.Item("mWidth").InitializeValues(j("mWidth"))
                pbBag.Properties.Item("CssClass").InitializeValues(j("CssClass"))
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Does the same row-to-bag copy as the DataSet overload of ToPropertyBag, but the bag comes
    ''' from CreatePreviewBag with IsReadOnly True, and its string entries are PropertyRoleSpec
    ''' objects. A Nothing DataSet still returns the editable, empty bag from CreatePropertyBag
    ''' rather than a preview bag.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsToolBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbBag As beldaVan.Core.Support.PropertyBag = Nothing
        If dsToolBar Is Nothing Then
            Return CreatePropertyBag(pbBag, Nothing, Nothing)
        End If
        Dim results As Boolean = True
        Try
            ' True requests a read-only bag; CreatePreviewBag applies that flag as its last step
            ' after all specs are added.
            If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            Dim dv As New DataView(dsToolBar.Tables(TableIndex))
            ' With the default RowIndex 0, the first row of the view is used; an empty table
            ' leaves every entry without a row value.
            If dv.Count > RowIndex Then
                Dim j As DataRowView = dv.Item(RowIndex)

                pbBag.Properties.Item("IDToolBar").InitializeValues(j("IDToolBar"))
                pbBag.Properties.Item("CreatedByUsersID").InitializeValues(j("CreatedByUsersID"))
                pbBag.Properties.Item("CreatedDate").InitializeValues(j("CreatedDate"))
                pbBag.Properties.Item("Title").InitializeValues(j("Title"))
                pbBag.Properties.Item("PortalID").InitializeValues(j("PortalID"))
                pbBag.Properties.Item("Release").InitializeValues(j("Release"))
                pbBag.Properties.Item("AppendVars").InitializeValues(j("AppendVars"))
                pbBag.Properties.Item("LastUpdated").InitializeValues(j("LastUpdated"))
                pbBag.Properties.Item("Alignment").InitializeValues(j("Alignment"))
                pbBag.Properties.Item("CauseValiation").InitializeValues(j("CauseValiation"))
                pbBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(j("DefaultISelectedCssDown"))
                pbBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(j("DefaultISelectedCssOver"))
                pbBag.Properties.Item("DefaultGroupCss").InitializeValues(j("DefaultGroupCss"))
                pbBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(j("DefaultGroupSelectedCss"))
                pbBag.Properties.Item("DefaultItemCss").InitializeValues(j("DefaultItemCss"))
                pbBag.Properties.Item("DefaultItemCssDown").InitializeValues(j("DefaultItemCssDown"))
                pbBag.Properties.Item("DefaultItemCssOver").InitializeValues(j("DefaultItemCssOver"))
                pbBag.Properties.Item("DefaultISelectCss").InitializeValues(j("DefaultISelectCss"))
                pbBag.Properties.Item("DefaultISelectCssDown").InitializeValues(j("DefaultISelectCssDown"))
                pbBag.Properties.Item("DefaultISelectCssOver").InitializeValues(j("DefaultISelectCssOver"))
                pbBag.Properties.Item("DefaultItemSpacing").InitializeValues(j("DefaultItemSpacing"))
                pbBag.Properties.Item("DefaultTarget").InitializeValues(j("DefaultTarget"))
                pbBag.Properties.Item("FloatingAlignment").InitializeValues(j("FloatingAlignment"))
                pbBag.Properties.Item("FloatingOffsetX").InitializeValues(j("FloatingOffsetX"))
                pbBag.Properties.Item("FloatingOffsetY").InitializeValues(j("FloatingOffsetY"))
                pbBag.Properties.Item("mHeight").InitializeValues(j("mHeight"))
                pbBag.Properties.Item("HideSelectElements").InitializeValues(j("HideSelectElements"))
                pbBag.Properties.Item("HighlightExpandPath").InitializeValues(j("HighlightExpandPath"))
                pbBag.Properties.Item("HighlightSelectedPath").InitializeValues(j("HighlightSelectedPath"))
                pbBag.Properties.Item("IsContextMenu").InitializeValues(j("IsContextMenu"))
                pbBag.Properties.Item("IsMovable").InitializeValues(j("IsMovable"))
                pbBag.Properties.Item("MenuData").InitializeValues(j("MenuData"))
                pbBag.Properties.Item("MenuStyle").InitializeValues(j("MenuStyle"))
                pbBag.Properties.Item("OffsetX").InitializeValues(j("OffsetX"))
                pbBag.Properties.Item("OffsetY").InitializeValues(j("OffsetY"))
                pbBag.Properties.Item("ShadowColor").InitializeValues(j("ShadowColor"))
                pbBag.Properties.Item("ShadowEnabled").InitializeValues(j("ShadowEnabled"))
                pbBag.Properties.Item("ShadowOffset").InitializeValues(j("ShadowOffset"))
                pbBag.Properties.Item("mWidth").InitializeValues(j("mWidth"))
                pbBag.Properties.Item("CssClass").InitializeValues(j("CssClass"))
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Turns every row of the chosen table into its own read-only preview bag and collects them in
    ''' a Hashtable, with each bag as a key and a display label as its value. The label comes from
    ''' aHash when it has an entry for the row's key as text, and otherwise from the row's Title
    ''' column. A Nothing DataSet gives an empty table, a failed bag creation gives Nothing, and any
    ''' exception gives a new empty Hashtable, so callers must handle both an empty result and
    ''' Nothing.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsToolBar As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        ' Created before the Nothing check, so the early return below hands back an empty table
        ' rather than Nothing.
        Dim ahashReturn As New Hashtable
        ' Declared once but replaced with a new bag by CreatePreviewBag on every pass, so each
        ' Hashtable key is a distinct object.
        Dim pbBag As beldaVan.Core.Support.PropertyBag = Nothing
        If dsToolBar Is Nothing Then
            Return ahashReturn
        End If
        Try
            Dim dv As New DataView(dsToolBar.Tables(TableIndex))

            ' Rows are visited in view order; each pass builds and stores one complete bag.
            For Each j As DataRowView In dv
                ' Returning Nothing here discards the bags already collected for earlier rows.
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                pbBag.Properties.Item("IDToolBar").InitializeValues(j("IDToolBar"))
                pbBag.Properties.Item("CreatedByUsersID").InitializeValues(j("CreatedByUsersID"))
                pbBag.Properties.Item("CreatedDate").InitializeValues(j("CreatedDate"))
                pbBag.Properties.Item("Title").InitializeValues(j("Title"))
                pbBag.Properties.Item("PortalID").InitializeValues(j("PortalID"))
                pbBag.Properties.Item("Release").InitializeValues(j("Release"))
                pbBag.Properties.Item("AppendVars").InitializeValues(j("AppendVars"))
                pbBag.Properties.Item("LastUpdated").InitializeValues(j("LastUpdated"))
                pbBag.Properties.Item("Alignment").InitializeValues(j("Alignment"))
                pbBag.Properties.Item("CauseValiation").InitializeValues(j("CauseValiation"))
                pbBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(j("DefaultISelectedCssDown"))
                pbBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(j("DefaultISelectedCssOver"))
                pbBag.Properties.Item("DefaultGroupCss").InitializeValues(j("DefaultGroupCss"))
                pbBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(j("DefaultGroupSelectedCss"))
                pbBag.Properties.Item("DefaultItemCss").InitializeValues(j("DefaultItemCss"))
                pbBag.Properties.Item("DefaultItemCssDown").InitializeValues(j("DefaultItemCssDown"))
                pbBag.Properties.Item("DefaultItemCssOver").InitializeValues(j("DefaultItemCssOver"))
                pbBag.Properties.Item("DefaultISelectCss").InitializeValues(j("DefaultISelectCss"))
                pbBag.Properties.Item("DefaultISelectCssDown").InitializeValues(j("DefaultISelectCssDown"))
                pbBag.Properties.Item("DefaultISelectCssOver").InitializeValues(j("DefaultISelectCssOver"))
                pbBag.Properties.Item("DefaultItemSpacing").InitializeValues(j("DefaultItemSpacing"))
                pbBag.Properties.Item("DefaultTarget").InitializeValues(j("DefaultTarget"))
                pbBag.Properties.Item("FloatingAlignment").InitializeValues(j("FloatingAlignment"))
                pbBag.Properties.Item("FloatingOffsetX").InitializeValues(j("FloatingOffsetX"))
                pbBag.Properties.Item("FloatingOffsetY").InitializeValues(j("FloatingOffsetY"))
                pbBag.Properties.Item("mHeight").InitializeValues(j("mHeight"))
                pbBag.Properties.Item("HideSelectElements").InitializeValues(j("HideSelectElements"))
                pbBag.Properties.Item("HighlightExpandPath").InitializeValues(j("HighlightExpandPath"))
                pbBag.Properties.Item("HighlightSelectedPath").InitializeValues(j("HighlightSelectedPath"))
                pbBag.Properties.Item("IsContextMenu").InitializeValues(j("IsContextMenu"))
                pbBag.Properties.Item("IsMovable").InitializeValues(j("IsMovable"))
                pbBag.Properties.Item("MenuData").InitializeValues(j("MenuData"))
                pbBag.Properties.Item("MenuStyle").InitializeValues(j("MenuStyle"))
                pbBag.Properties.Item("OffsetX").InitializeValues(j("OffsetX"))
                pbBag.Properties.Item("OffsetY").InitializeValues(j("OffsetY"))
                pbBag.Properties.Item("ShadowColor").InitializeValues(j("ShadowColor"))
                pbBag.Properties.Item("ShadowEnabled").InitializeValues(j("ShadowEnabled"))
                pbBag.Properties.Item("ShadowOffset").InitializeValues(j("ShadowOffset"))
                pbBag.Properties.Item("mWidth").InitializeValues(j("mWidth"))
                pbBag.Properties.Item("CssClass").InitializeValues(j("CssClass"))
                ' The lookup key is the row's IDToolBar converted with CStr, so key 7 is looked up
                ' as "7"; a table keyed any other way never matches, and every row falls back to
                ' Title. AndAlso skips the lookup entirely when aHash is Nothing.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(j("IDToolBar"))) Then
                    ahashReturn.Add(pbBag, aHash.Items(CStr(j("IDToolBar"))).value)
                Else
                    ' The Title value is stored as read from the row, so a row with no title
                    ' stores DBNull as its label.
                    ahashReturn.Add(pbBag, j("Title"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A fresh empty Hashtable replaces whatever had been collected before the failure.
            Return New Hashtable
        End Try
        Return ahashReturn
    End Function

    ''' <summary>
    ''' Copies bag values back into a toolbar: into this object's fields when no target is given, or
    ''' through the public setters of objToolBar when one is passed or created. It returns False for
    ''' a Nothing bag or any exception, and True otherwise. The field path skips change tracking.
    ''' The setter path raises PropertyChange, sets _IsDirty and runs Validate for each value that
    ''' differs, and silently drops any change that PropertyChange cancels.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbToolBar As beldaVan.Core.Support.PropertyBag, Optional ByRef objToolBar As ToolBar = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbToolBar Is Nothing Then
            Return False
        End If
        Dim results As Boolean = True
        Try
            ' With CreateIfNothing True and no target, a new ToolBar is created and written back
            ' through the ByRef argument. The caller receives a filled new object, and this
            ' instance is left untouched.
            If CreateIfNothing And objToolBar Is Nothing Then
                objToolBar = New ToolBar
            End If
            If objToolBar Is Nothing Then

                ' Each field takes its entry's Value with implicit conversion to the field type. A
                ' value that cannot convert throws; the fields already assigned keep their new
                ' values, and the method returns False.
                _IDToolBar = pbToolBar.Properties.Item("IDToolBar").Value
                ' CreatedByUsersID and PortalID are the only entries read through RawValue and its
                ' ToInt32 method instead of Value, in both branches.
                _CreatedByUsersID = pbToolBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32()
                _CreatedDate = pbToolBar.Properties.Item("CreatedDate").Value
                _Title = pbToolBar.Properties.Item("Title").Value
                _PortalID = pbToolBar.Properties.Item("PortalID").RawValue.ToInt32()
                _Release = pbToolBar.Properties.Item("Release").Value
                _AppendVars = pbToolBar.Properties.Item("AppendVars").Value
                _LastUpdated = pbToolBar.Properties.Item("LastUpdated").Value
                _Alignment = pbToolBar.Properties.Item("Alignment").Value
                _CauseValiation = pbToolBar.Properties.Item("CauseValiation").Value
                _DefaultISelectedCssDown = pbToolBar.Properties.Item("DefaultISelectedCssDown").Value
                _DefaultISelectedCssOver = pbToolBar.Properties.Item("DefaultISelectedCssOver").Value
                _DefaultGroupCss = pbToolBar.Properties.Item("DefaultGroupCss").Value
                _DefaultGroupSelectedCss = pbToolBar.Properties.Item("DefaultGroupSelectedCss").Value
                _DefaultItemCss = pbToolBar.Properties.Item("DefaultItemCss").Value
                _DefaultItemCssDown = pbToolBar.Properties.Item("DefaultItemCssDown").Value
                _DefaultItemCssOver = pbToolBar.Properties.Item("DefaultItemCssOver").Value
                _DefaultISelectCss = pbToolBar.Properties.Item("DefaultISelectCss").Value
                _DefaultISelectCssDown = pbToolBar.Properties.Item("DefaultISelectCssDown").Value
                _DefaultISelectCssOver = pbToolBar.Properties.Item("DefaultISelectCssOver").Value
                _DefaultItemSpacing = pbToolBar.Properties.Item("DefaultItemSpacing").Value
                _DefaultTarget = pbToolBar.Properties.Item("DefaultTarget").Value
                _FloatingAlignment = pbToolBar.Properties.Item("FloatingAlignment").Value
                _FloatingOffsetX = pbToolBar.Properties.Item("FloatingOffsetX").Value
                _FloatingOffsetY = pbToolBar.Properties.Item("FloatingOffsetY").Value
                _mHeight = pbToolBar.Properties.Item("mHeight").Value
                _HideSelectElements = pbToolBar.Properties.Item("HideSelectElements").Value
                _HighlightExpandPath = pbToolBar.Properties.Item("HighlightExpandPath").Value
                _HighlightSelectedPath = pbToolBar.Properties.Item("HighlightSelectedPath").Value
                _IsContextMenu = pbToolBar.Properties.Item("IsContextMenu").Value
                _IsMovable = pbToolBar.Properties.Item("IsMovable").Value
                _MenuData = pbToolBar.Properties.Item("MenuData").Value
                _MenuStyle = pbToolBar.Properties.Item("MenuStyle").Value
                _OffsetX = pbToolBar.Properties.Item("OffsetX").Value
                _OffsetY = pbToolBar.Properties.Item("OffsetY").Value
                _ShadowColor = pbToolBar.Properties.Item("ShadowColor").Value
                _ShadowEnabled = pbToolBar.Properties.Item("ShadowEnabled").Value
                _ShadowOffset = pbToolBar.Properties.Item("ShadowOffset").Value
                _mWidth = pbToolBar.Properties.Item("mWidth").Value
                _CssClass = pbToolBar.Properties.Item("CssClass").Value
            Else
                ' The key is assigned through IDToolBar and so through ID; a bag whose key differs
                ' from the target's raises a PropertyChange named IDToolBar on that target.
                objToolBar.IDToolBar = pbToolBar.Properties.Item("IDToolBar").Value
                ' Matches the field branch: the integer comes from RawValue.ToInt32 before
                ' reaching the setter.
                objToolBar.CreatedByUsersID = pbToolBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32()
                objToolBar.CreatedDate = pbToolBar.Properties.Item("CreatedDate").Value
                objToolBar.Title = pbToolBar.Properties.Item("Title").Value
                objToolBar.PortalID = pbToolBar.Properties.Item("PortalID").RawValue.ToInt32()
                objToolBar.Release = pbToolBar.Properties.Item("Release").Value
                objToolBar.AppendVars = pbToolBar.Properties.Item("AppendVars").Value
                objToolBar.LastUpdated = pbToolBar.Properties.Item("LastUpdated").Value
                objToolBar.Alignment = pbToolBar.Properties.Item("Alignment").Value
                objToolBar.CauseValiation = pbToolBar.Properties.Item("CauseValiation").Value
                objToolBar.DefaultISelectedCssDown = pbToolBar.Properties.Item("DefaultISelectedCssDown").Value
                objToolBar.DefaultISelectedCssOver = pbToolBar.Properties.Item("DefaultISelectedCssOver").Value
                objToolBar.DefaultGroupCss = pbToolBar.Properties.Item("DefaultGroupCss").Value
                objToolBar.DefaultGroupSelectedCss = pbToolBar.Properties.Item("DefaultGroupSelectedCss").Value
                objToolBar.DefaultItemCss = pbToolBar.Properties.Item("DefaultItemCss").Value
                objToolBar.DefaultItemCssDown = pbToolBar.Properties.Item("DefaultItemCssDown").Value
                objToolBar.DefaultItemCssOver = pbToolBar.Properties.Item("DefaultItemCssOver").Value
                objToolBar.DefaultISelectCss = pbToolBar.Properties.Item("DefaultISelectCss").Value
                objToolBar.DefaultISelectCssDown = pbToolBar.Properties.Item("DefaultISelectCssDown").Value
                objToolBar.DefaultISelectCssOver = pbToolBar.Properties.Item("DefaultISelectCssOver").Value
                objToolBar.DefaultItemSpacing = pbToolBar.Properties.Item("DefaultItemSpacing").Value
                objToolBar.DefaultTarget = pbToolBar.Properties.Item("DefaultTarget").Value
                objToolBar.FloatingAlignment = pbToolBar.Properties.Item("FloatingAlignment").Value
                objToolBar.FloatingOffsetX = pbToolBar.Properties.Item("FloatingOffsetX").Value
                objToolBar.FloatingOffsetY = pbToolBar.Properties.Item("FloatingOffsetY").Value
                objToolBar.mHeight = pbToolBar.Properties.Item("mHeight").Value
                objToolBar.HideSelectElements = pbToolBar.Properties.Item("HideSelectElements").Value
                objToolBar.HighlightExpandPath = pbToolBar.Properties.Item("HighlightExpandPath").Value
                objToolBar.HighlightSelectedPath = pbToolBar.Properties.Item("HighlightSelectedPath").Value
                objToolBar.IsContextMenu = pbToolBar.Properties.Item("IsContextMenu").Value
                objToolBar.IsMovable = pbToolBar.Properties.Item("IsMovable").Value
                objToolBar.MenuData = pbToolBar.Properties.Item("MenuData").Value
                objToolBar.MenuStyle = pbToolBar.Properties.Item("MenuStyle").Value
                objToolBar.OffsetX = pbToolBar.Properties.Item("OffsetX").Value
                objToolBar.OffsetY = pbToolBar.Properties.Item("OffsetY").Value
                objToolBar.ShadowColor = pbToolBar.Properties.Item("ShadowColor").Value
                objToolBar.ShadowEnabled = pbToolBar.Properties.Item("ShadowEnabled").Value
                objToolBar.ShadowOffset = pbToolBar.Properties.Item("ShadowOffset").Value
                objToolBar.mWidth = pbToolBar.Properties.Item("mWidth").Value
                objToolBar.CssClass = pbToolBar.Properties.Item("CssClass").Value
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any caught exception gives False, even though the setter branch may already have
            ' applied and announced some changes.
            results = False
        End Try
        Return results
    End Function

    ''' <summary>
    ''' Builds a new, empty editable PropertyBag that describes all forty fields. Each spec takes
    ''' its title, category and description from the Properties entry of the same name registered in
    ''' LoadProperties. The bag is both stored into the ByRef argument and returned, and on an
    ''' exception both become Nothing. Callers then set values through InitializeValues under the
    ''' same names.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pPropertySpec As beldaVan.Core.Support.PropertySpec
            ' The key spec is created first and marked read-only before being added.
            pPropertySpec = New beldaVan.Core.Support.PropertySpec("IDToolBar", Properties("IDToolBar").Title, GetType(Integer), Properties("IDToolBar").Category, Properties("IDToolBar").Description)
            pPropertySpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' Without an explicit DefaultProperty the key becomes the default; DisplayProperty
            ' above is copied as given and may be Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDToolBar"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pPropertySpec)

            ' CreatedByUsersID is the only field given a PropertyUserSpec; it is held in the same
            ' PropertySpec variable and added like the rest.
            pPropertySpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(pPropertySpec)

            ' String fields use PropertyTextSpec with an empty string and a number as extra
            ' arguments. The number is 150 for Title and AppendVars, 400 for MenuData, 6 for
            ' ShadowColor, 4 for mHeight and mWidth, and 50 for every other string field.
            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
            pbBag.Properties.Add(pPropertySpec)

            ' Integer, Date and Boolean fields all use the base PropertySpec and differ only in
            ' the type argument.
            pPropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("Alignment", Properties("Alignment").Title, GetType(Integer), Properties("Alignment").Category, Properties("Alignment").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("CauseValiation", Properties("CauseValiation").Title, GetType(Boolean), Properties("CauseValiation").Category, Properties("CauseValiation").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectedCssDown", Properties("DefaultISelectedCssDown").Title, GetType(String), Properties("DefaultISelectedCssDown").Category, Properties("DefaultISelectedCssDown").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectedCssOver", Properties("DefaultISelectedCssOver").Title, GetType(String), Properties("DefaultISelectedCssOver").Category, Properties("DefaultISelectedCssOver").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultGroupCss", Properties("DefaultGroupCss").Title, GetType(String), Properties("DefaultGroupCss").Category, Properties("DefaultGroupCss").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultGroupSelectedCss", Properties("DefaultGroupSelectedCss").Title, GetType(String), Properties("DefaultGroupSelectedCss").Category, Properties("DefaultGroupSelectedCss").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCss", Properties("DefaultItemCss").Title, GetType(String), Properties("DefaultItemCss").Category, Properties("DefaultItemCss").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCssDown", Properties("DefaultItemCssDown").Title, GetType(String), Properties("DefaultItemCssDown").Category, Properties("DefaultItemCssDown").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCssOver", Properties("DefaultItemCssOver").Title, GetType(String), Properties("DefaultItemCssOver").Category, Properties("DefaultItemCssOver").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectCss", Properties("DefaultISelectCss").Title, GetType(String), Properties("DefaultISelectCss").Category, Properties("DefaultISelectCss").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectCssDown", Properties("DefaultISelectCssDown").Title, GetType(String), Properties("DefaultISelectCssDown").Category, Properties("DefaultISelectCssDown").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectCssOver", Properties("DefaultISelectCssOver").Title, GetType(String), Properties("DefaultISelectCssOver").Category, Properties("DefaultISelectCssOver").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("DefaultItemSpacing", Properties("DefaultItemSpacing").Title, GetType(Integer), Properties("DefaultItemSpacing").Category, Properties("DefaultItemSpacing").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("DefaultTarget", Properties("DefaultTarget").Title, GetType(String), Properties("DefaultTarget").Category, Properties("DefaultTarget").Description, "", 50)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("FloatingAlignment", Properties("FloatingAlignment").Title, GetType(Integer), Properties("FloatingAlignment").Category, Properties("FloatingAlignment").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("FloatingOffsetX", Properties("FloatingOffsetX").Title, GetType(Integer), Properties("FloatingOffsetX").Category, Properties("FloatingOffsetX").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("FloatingOffsetY", Properties("FloatingOffsetY").Title, GetType(Integer), Properties("FloatingOffsetY").Category, Properties("FloatingOffsetY").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("mHeight", Properties("mHeight").Title, GetType(String), Properties("mHeight").Category, Properties("mHeight").Description, "", 4)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("HideSelectElements", Properties("HideSelectElements").Title, GetType(Boolean), Properties("HideSelectElements").Category, Properties("HideSelectElements").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("HighlightExpandPath", Properties("HighlightExpandPath").Title, GetType(Boolean), Properties("HighlightExpandPath").Category, Properties("HighlightExpandPath").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("HighlightSelectedPath", Properties("HighlightSelectedPath").Title, GetType(Boolean), Properties("HighlightSelectedPath").Category, Properties("HighlightSelectedPath").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("IsContextMenu", Properties("IsContextMenu").Title, GetType(Boolean), Properties("IsContextMenu").Category, Properties("IsContextMenu").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("IsMovable", Properties("IsMovable").Title, GetType(Boolean), Properties("IsMovable").Category, Properties("IsMovable").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("MenuData", Properties("MenuData").Title, GetType(String), Properties("MenuData").Category, Properties("MenuData").Description, "", 400)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("MenuStyle", Properties("MenuStyle").Title, GetType(Integer), Properties("MenuStyle").Category, Properties("MenuStyle").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("OffsetX", Properties("OffsetX").Title, GetType(Integer), Properties("OffsetX").Category, Properties("OffsetX").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("OffsetY", Properties("OffsetY").Title, GetType(Integer), Properties("OffsetY").Category, Properties("OffsetY").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("ShadowColor", Properties("ShadowColor").Title, GetType(String), Properties("ShadowColor").Category, Properties("ShadowColor").Description, "", 6)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("ShadowEnabled", Properties("ShadowEnabled").Title, GetType(Boolean), Properties("ShadowEnabled").Category, Properties("ShadowEnabled").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("ShadowOffset", Properties("ShadowOffset").Title, GetType(Integer), Properties("ShadowOffset").Category, Properties("ShadowOffset").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("mWidth", Properties("mWidth").Title, GetType(String), Properties("mWidth").Category, Properties("mWidth").Description, "", 4)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyTextSpec("CssClass", Properties("CssClass").Title, GetType(String), Properties("CssClass").Category, Properties("CssClass").Description, "", 50)
            ' The last spec added; the order of Add calls is the order of entries in the bag.
            pbBag.Properties.Add(pPropertySpec)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A bag that failed partway is discarded, so both the ByRef argument and the return
            ' value become Nothing together.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the read-only variant of the bag. It has the same forty names, titles and types as
    ''' CreatePropertyBag, but every string field uses a PropertyRoleSpec with True as its extra
    ''' argument instead of a PropertyTextSpec. IsReadOnly is applied to the whole bag at the end;
    ''' ToPreviewBag and ToPreviewBags both pass True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pPropertySpec As beldaVan.Core.Support.PropertySpec
            pPropertySpec = New beldaVan.Core.Support.PropertySpec("IDToolBar", Properties("IDToolBar").Title, GetType(Integer), Properties("IDToolBar").Category, Properties("IDToolBar").Description)
            ' The key spec is marked read-only on its own, in addition to the bag-wide flag set at
            ' the end.
            pPropertySpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDToolBar"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pPropertySpec)

            ' CreatedByUsersID keeps its PropertyUserSpec here too, so it is described the same
            ' way in both bags.
            pPropertySpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(pPropertySpec)

            ' Title and every other string field take a PropertyRoleSpec, and the trailing True is
            ' passed the same way for each of them.
            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("Alignment", Properties("Alignment").Title, GetType(Integer), Properties("Alignment").Category, Properties("Alignment").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("CauseValiation", Properties("CauseValiation").Title, GetType(Boolean), Properties("CauseValiation").Category, Properties("CauseValiation").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectedCssDown", Properties("DefaultISelectedCssDown").Title, GetType(String), Properties("DefaultISelectedCssDown").Category, Properties("DefaultISelectedCssDown").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectedCssOver", Properties("DefaultISelectedCssOver").Title, GetType(String), Properties("DefaultISelectedCssOver").Category, Properties("DefaultISelectedCssOver").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultGroupCss", Properties("DefaultGroupCss").Title, GetType(String), Properties("DefaultGroupCss").Category, Properties("DefaultGroupCss").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultGroupSelectedCss", Properties("DefaultGroupSelectedCss").Title, GetType(String), Properties("DefaultGroupSelectedCss").Category, Properties("DefaultGroupSelectedCss").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultItemCss", Properties("DefaultItemCss").Title, GetType(String), Properties("DefaultItemCss").Category, Properties("DefaultItemCss").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultItemCssDown", Properties("DefaultItemCssDown").Title, GetType(String), Properties("DefaultItemCssDown").Category, Properties("DefaultItemCssDown").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultItemCssOver", Properties("DefaultItemCssOver").Title, GetType(String), Properties("DefaultItemCssOver").Category, Properties("DefaultItemCssOver").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectCss", Properties("DefaultISelectCss").Title, GetType(String), Properties("DefaultISelectCss").Category, Properties("DefaultISelectCss").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectCssDown", Properties("DefaultISelectCssDown").Title, GetType(String), Properties("DefaultISelectCssDown").Category, Properties("DefaultISelectCssDown").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectCssOver", Properties("DefaultISelectCssOver").Title, GetType(String), Properties("DefaultISelectCssOver").Category, Properties("DefaultISelectCssOver").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("DefaultItemSpacing", Properties("DefaultItemSpacing").Title, GetType(Integer), Properties("DefaultItemSpacing").Category, Properties("DefaultItemSpacing").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DefaultTarget", Properties("DefaultTarget").Title, GetType(String), Properties("DefaultTarget").Category, Properties("DefaultTarget").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("FloatingAlignment", Properties("FloatingAlignment").Title, GetType(Integer), Properties("FloatingAlignment").Category, Properties("FloatingAlignment").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("FloatingOffsetX", Properties("FloatingOffsetX").Title, GetType(Integer), Properties("FloatingOffsetX").Category, Properties("FloatingOffsetX").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("FloatingOffsetY", Properties("FloatingOffsetY").Title, GetType(Integer), Properties("FloatingOffsetY").Category, Properties("FloatingOffsetY").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("mHeight", Properties("mHeight").Title, GetType(String), Properties("mHeight").Category, Properties("mHeight").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("HideSelectElements", Properties("HideSelectElements").Title, GetType(Boolean), Properties("HideSelectElements").Category, Properties("HideSelectElements").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("HighlightExpandPath", Properties("HighlightExpandPath").Title, GetType(Boolean), Properties("HighlightExpandPath").Category, Properties("HighlightExpandPath").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("HighlightSelectedPath", Properties("HighlightSelectedPath").Title, GetType(Boolean), Properties("HighlightSelectedPath").Category, Properties("HighlightSelectedPath").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("IsContextMenu", Properties("IsContextMenu").Title, GetType(Boolean), Properties("IsContextMenu").Category, Properties("IsContextMenu").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("IsMovable", Properties("IsMovable").Title, GetType(Boolean), Properties("IsMovable").Category, Properties("IsMovable").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("MenuData", Properties("MenuData").Title, GetType(String), Properties("MenuData").Category, Properties("MenuData").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("MenuStyle", Properties("MenuStyle").Title, GetType(Integer), Properties("MenuStyle").Category, Properties("MenuStyle").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("OffsetX", Properties("OffsetX").Title, GetType(Integer), Properties("OffsetX").Category, Properties("OffsetX").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("OffsetY", Properties("OffsetY").Title, GetType(Integer), Properties("OffsetY").Category, Properties("OffsetY").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("ShadowColor", Properties("ShadowColor").Title, GetType(String), Properties("ShadowColor").Category, Properties("ShadowColor").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("ShadowEnabled", Properties("ShadowEnabled").Title, GetType(Boolean), Properties("ShadowEnabled").Category, Properties("ShadowEnabled").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertySpec("ShadowOffset", Properties("ShadowOffset").Title, GetType(Integer), Properties("ShadowOffset").Category, Properties("ShadowOffset").Description)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("mWidth", Properties("mWidth").Title, GetType(String), Properties("mWidth").Category, Properties("mWidth").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            pPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("CssClass", Properties("CssClass").Title, GetType(String), Properties("CssClass").Category, Properties("CssClass").Description, True)
            pbBag.Properties.Add(pPropertySpec)

            ' Set only after every spec is added, so an exception midway returns Nothing rather
            ' than a partial bag with the flag applied.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function
#End Region

    ''' <summary>
    ''' Registers one PropertyDefinition per field in the inherited Properties collection. The keys
    ''' are the exact names both bag builders use to fetch titles, categories and descriptions, so
    ''' the two lists must match name for name, forty entries in all.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDToolBar", New beldaVan.Core.Support.PropertyDefinition("IDToolBar"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("Alignment", New beldaVan.Core.Support.PropertyDefinition("Alignment"))
        Properties.Add("CauseValiation", New beldaVan.Core.Support.PropertyDefinition("CauseValiation"))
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
        Properties.Add("CssClass", New beldaVan.Core.Support.PropertyDefinition("CssClass"))
    End Sub

#Region " IConvertible "
    ''' <summary>
    ''' Reports Object, so Convert routines that branch on the type code treat a toolbar as a
    ''' general object and call the To methods below, nearly all of which convert the key.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function
    ''' <summary>
    ''' True only for a positive key: 12 gives True, while 0, the unsaved default, and any negative
    ''' key give False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDToolBar > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Convert.ToByte accepts 0 to 255, so a key of 300 or a negative key throws OverflowException,
    ''' which is not caught here.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDToolBar)
    End Function
    ''' <summary>
    ''' Convert.ToChar takes the key as a UTF-16 code value; keys below 0 or above 65535 throw
    ''' OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDToolBar)
    End Function
    ''' <summary>
    ''' The one conversion not based on the key: it returns LastUpdated, which defaults to the
    ''' construction time.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function
    ''' <summary>
    ''' Every Int32 fits in a Decimal exactly, so key 42 becomes 42 with no rounding.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDToolBar)
    End Function
    ''' <summary>
    ''' Every Int32 is exact in a Double, so this conversion never rounds or fails.
    ''' </summary>
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDToolBar)
    End Function
    ''' <summary>
    ''' The Int16 range is -32768 to 32767, so a key of 40000 throws OverflowException.
    ''' </summary>
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDToolBar)
    End Function
    ''' <summary>
    ''' Returns the field itself, so no conversion takes place and nothing can fail.
    ''' </summary>
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDToolBar
    End Function
    ''' <summary>
    ''' Widening from Int32 to Int64 always succeeds with the same value.
    ''' </summary>
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDToolBar)
    End Function
    ''' <summary>
    ''' The SByte range is -128 to 127, so a key of 200 throws OverflowException.
    ''' </summary>
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDToolBar)
    End Function
    ''' <summary>
    ''' Single keeps 24 bits of precision, so large keys can come back rounded: 16777217 becomes
    ''' 16777216.
    ''' </summary>
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDToolBar)
    End Function
    ''' <summary>
    ''' Gives the same text as the parameterless ToString, for example "12"; the provider argument
    ''' is not passed on.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDToolBar)
    End Function
    ''' <summary>
    ''' Passes only the key to Convert.ChangeType, so any target type that Int32 can convert to
    ''' works, and the results match the dedicated methods above. The provider argument is not
    ''' passed on, and a target such as DateTime throws InvalidCastException.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDToolBar, conversionType)
    End Function
    ''' <summary>
    ''' The UInt16 range is 0 to 65535, so a negative key or a key of 70000 throws
    ''' OverflowException.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDToolBar)
    End Function
    ''' <summary>
    ''' Any non-negative key converts unchanged; a negative key throws OverflowException.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDToolBar)
    End Function
    ''' <summary>
    ''' As with UInt32, only a negative key fails, with OverflowException; every other Int32 value
    ''' fits.
    ''' </summary>
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDToolBar)
    End Function
#End Region


End Class
End Namespace
