' Holds one calendar series record in private fields and moves it between four shapes: typed
' properties with change notification, a one-table DataSet, property bags for editing or read-only
' preview, and IConvertible values taken from the id. The constructors, Fill and FromDataSet write
' fields directly, while the property setters go through PropertyChange, the dirty flag and
' Validate. ToDataSet gets its table from CreateDataset, and the bag builders start from
' CreatePropertyBag or CreatePreviewBag, whose titles come from the definitions registered in
' LoadProperties. All these paths name the 26 fields by the same strings, so adding or renaming a
' field means editing every one of them together.
#Region " Imports "

Imports System.Data
Imports System.Data.SqlTypes
Imports System.Math
Imports beldaVan.Transport
Imports beldaVan.Cache
Imports beldaVan.Config
Imports beldaVan.Constants
Imports System.Web

#End Region

Namespace Transport

    ''' <summary>
    ''' Serializable lets binary formatters handle the instance, and XmlRoot names the element
    ''' XmlSerializer writes. Each public property marked XmlAttribute becomes an attribute of that
    ''' element. ID is excluded by XmlIgnore, so the key is written only once, under
    ''' IDCalendarSeries. Implementing IConvertible means Convert.ToInt32(series) and similar calls
    ''' return a value taken from the record id.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRoot("CalendarSeries")> _
    Public Class CalendarSeries
        Inherits beldaVan.Transport.Base
        Implements IConvertible


        ''' <summary>
        ''' Backing store for the record key. ID, IDCalendarSeries, Equals, both ToString members
        ''' and all the numeric, char and ToType conversions read it. Zero is the starting value,
        ''' and ToBoolean reports zero as False.
        ''' </summary>
        Private _IDCalendarSeries As Integer = 0
        ''' <summary>
        ''' The initializers on these fields matter only for the two short constructors; the full
        ''' constructor and Fill overwrite every one of them.
        ''' </summary>
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' Starts as a fixed literal date rather than the clock time, so a record made by a short
        ''' constructor and never filled carries that literal into ToDataSet and the bags until it
        ''' is set.
        ''' </summary>
        Private _CreatedDate As Date = #1/1/1970#
        Private _CalendarBarID As Integer = 0
        ''' <summary>
        ''' String fields start as empty strings rather than Nothing, so ToDataSet writes empty
        ''' text, not DBNull, for strings that were never assigned.
        ''' </summary>
        Private _iName As String = ""
        Private _CalendarType As Integer = 0
        Private _UserFilter As Integer = 0
        Private _numElements As Integer = 0
        Private _Filter As Integer = 0
        Private _ListType As Integer = 0
        Private _cssHighlight As String = ""
        Private _AppendVars As String = ""
        Private _LinkURL As String = ""
        Private _LinkType As Integer = 0
        Private _LinkItemID As Integer = 0
        ''' <summary>
        ''' Has no initializer, so it starts False like any Boolean field, and the setter treats
        ''' assigning False to a fresh record as no change.
        ''' </summary>
        Private _LinkInternal As Boolean
        Private _LinktabID As Integer = 0
        Private _LinkElementsID As Integer = 0
        Private _LinkPortalID As Integer = 0
        Private _ShowIcon As Integer = 0
        Private _DefaultIcon As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Evaluated when the instance is created, so records from the short constructors get the
        ''' creation time here; ToDateTime returns this field.
        ''' </summary>
        Private _LastUpdated As Date = Now()
        Private _CalendarStyle As Integer = 0
        Private _DateField As String = ""
        Private _CalColor As String = ""

        ''' <summary>
        ''' Sets the validity flag to True unconditionally, so every value accepted by a setter,
        ''' constructor, Fill or loader counts as valid. In the setters, the only way a change is
        ''' refused is the cancel flag set during PropertyChange.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True ' binary state   
        End Sub 'Validate            

        #Region "Constructors"

        ''' <summary>
        ''' Parameterless constructor that FromDataSet uses for each array slot and FromPropertyBag
        ''' uses when CreateIfNothing asks for a new object; every field keeps its declared default.
        ''' </summary>
        Public Sub New()
            ' The base receives the same name that CreateDataset gives its table and XmlRoot gives
            ' the element.
            MyBase.New("CalendarSeries")
            Validate()
        End Sub 'New

        ''' <summary>
        ''' aCache is declared ByRef, but only the reference is stored in Cache; if the caller later
        ''' points its variable at another manager, this instance keeps the one it was given.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.New("CalendarSeries")
            Cache = aCache
            Validate()
        End Sub 'New

        ''' <summary>
        ''' Builds a fully populated record in one step and takes every field in the same order as
        ''' Fill, so the two parameter lists must change together.
        ''' </summary>
        Public Sub New(ByVal IDCalendarSeries As Integer, _
                       ByVal CreatedByUsersID As Integer, _
                       ByVal CreatedDate As Date, _
                       ByVal CalendarBarID As Integer, _
                       ByVal iName As String, _
                       ByVal CalendarType As Integer, _
                       ByVal UserFilter As Integer, _
                       ByVal numElements As Integer, _
                       ByVal Filter As Integer, _
                       ByVal ListType As Integer, _
                       ByVal cssHighlight As String, _
                       ByVal AppendVars As String, _
                       ByVal LinkURL As String, _
                       ByVal LinkType As Integer, _
                       ByVal LinkItemID As Integer, _
                       ByVal LinkInternal As Boolean, _
                       ByVal LinktabID As Integer, _
                       ByVal LinkElementsID As Integer, _
                       ByVal LinkPortalID As Integer, _
                       ByVal ShowIcon As Integer, _
                       ByVal DefaultIcon As String, _
                       ByVal Release As Integer, _
                       ByVal LastUpdated As Date, _
                       ByVal CalendarStyle As Integer, _
                       ByVal DateField As String, _
                       ByVal CalColor As String)

            ' The base is initialised first, before any field is assigned, as VB requires for a
            ' MyBase.New call.
            MyBase.New("CalendarSeries")

            ' Fields are written directly instead of through the properties, so no PropertyChange
            ' notification fires and this code does not set the dirty flag.
            _IDCalendarSeries = IDCalendarSeries
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _CalendarBarID = CalendarBarID
            _iName = iName
            _CalendarType = CalendarType
            _UserFilter = UserFilter
            _numElements = numElements
            _Filter = Filter
            _ListType = ListType
            _cssHighlight = cssHighlight
            _AppendVars = AppendVars
            _LinkURL = LinkURL
            _LinkType = LinkType
            _LinkItemID = LinkItemID
            _LinkInternal = LinkInternal
            _LinktabID = LinktabID
            _LinkElementsID = LinkElementsID
            _LinkPortalID = LinkPortalID
            _ShowIcon = ShowIcon
            _DefaultIcon = DefaultIcon
            _Release = Release
            _LastUpdated = LastUpdated
            _CalendarStyle = CalendarStyle
            _DateField = DateField
            _CalColor = CalColor
            ' Validate runs once, after all 26 assignments, instead of once per field as the
            ' setters do.
            Validate()
        End Sub 'New

        #End Region

        #Region "Public Properties"

        ''' <summary>
        ''' Overwrites every field of an existing instance in one call, bypassing the setters just
        ''' as the full constructor does. FromDataSet fills each array slot through this method and
        ''' passes the row columns by position, so its column list must follow this parameter order
        ''' exactly.
        ''' </summary>
        Public Sub Fill(ByVal IDCalendarSeries As Integer, _
                                  ByVal CreatedByUsersID As Integer, _
                                  ByVal CreatedDate As Date, _
                                  ByVal CalendarBarID As Integer, _
                                  ByVal iName As String, _
                                  ByVal CalendarType As Integer, _
                                  ByVal UserFilter As Integer, _
                                  ByVal numElements As Integer, _
                                  ByVal Filter As Integer, _
                                  ByVal ListType As Integer, _
                                  ByVal cssHighlight As String, _
                                  ByVal AppendVars As String, _
                                  ByVal LinkURL As String, _
                                  ByVal LinkType As Integer, _
                                  ByVal LinkItemID As Integer, _
                                  ByVal LinkInternal As Boolean, _
                                  ByVal LinktabID As Integer, _
                                  ByVal LinkElementsID As Integer, _
                                  ByVal LinkPortalID As Integer, _
                                  ByVal ShowIcon As Integer, _
                                  ByVal DefaultIcon As String, _
                                  ByVal Release As Integer, _
                                  ByVal LastUpdated As Date, _
                                  ByVal CalendarStyle As Integer, _
                                  ByVal DateField As String, _
                                  ByVal CalColor As String)
            ' Values are stored exactly as given, Nothing strings included, because no setter
            ' comparison or notification runs here.
            _IDCalendarSeries = IDCalendarSeries
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _CalendarBarID = CalendarBarID
            _iName = iName
            _CalendarType = CalendarType
            _UserFilter = UserFilter
            _numElements = numElements
            _Filter = Filter
            _ListType = ListType
            _cssHighlight = cssHighlight
            _AppendVars = AppendVars
            _LinkURL = LinkURL
            _LinkType = LinkType
            _LinkItemID = LinkItemID
            _LinkInternal = LinkInternal
            _LinktabID = LinktabID
            _LinkElementsID = LinkElementsID
            _LinkPortalID = LinkPortalID
            _ShowIcon = ShowIcon
            _DefaultIcon = DefaultIcon
            _Release = Release
            _LastUpdated = LastUpdated
            _CalendarStyle = CalendarStyle
            _DateField = DateField
            _CalColor = CalColor
            ' Fill keeps the dirty flag as it was; a record loaded this way looks unchanged or
            ' changed according to its earlier state.
            Validate()
        End Sub 'Fill

        ''' <summary>
        ''' Returns the id as text, for example "42" for id 42. Shadows hides the inherited ToString
        ''' only for calls made through a CalendarSeries reference; code that holds the instance as
        ''' Object or as the base type reaches the inherited version instead.
        ''' </summary>
        Public Shadows Function ToString() As String
            Return Me.IDCalendarSeries.ToString
        End Function

        ''' <summary>
        ''' Two records are equal when they have exactly the same runtime type and the same id;
        ''' every other field is ignored. So two unsaved records that both still hold id 0 compare
        ''' equal, and an instance of a derived type never equals a plain CalendarSeries.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' OrElse short-circuits, so obj.GetType is never called on Nothing.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If
            Return CType(obj, CalendarSeries).IDCalendarSeries = Me.IDCalendarSeries
        End Function 'Equals

        ''' <summary>
        ''' The one setter that actually stores the key; IDCalendarSeries delegates to it. Browsable
        ''' False keeps it out of property grids, and XmlIgnore keeps it out of XML so the key is
        ''' not written twice.
        ''' </summary>
        <ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDCalendarSeries
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _IDCalendarSeries Then
                    Dim cancel As Boolean = False
                    ' The value is stored only if cancel is still False after PropertyChange
                    ' returns. An equal value skips both the notification and the dirty flag.
                    ' Every setter below follows this pattern.
                    PropertyChange(Me, "IDCalendarSeries", Value, _IDCalendarSeries, cancel)
                    If cancel = False Then
                        ' Fill, the full constructor, FromDataSet and the field branch of
                        ' FromPropertyBag write fields without touching this flag, so only these
                        ' setters mark the record changed.
                        _IsDirty = True
                        _IDCalendarSeries = Value
                        ' Validate runs after the new value is stored, so it always sees the
                        ' updated field.
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized and described as the record key. Its setter forwards to ID, so both names
        ''' share one comparison, one notification under the name IDCalendarSeries, and one dirty
        ''' flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("IDCalendarSeries")> _
        <ComponentModel.Description("The unique id assigned to the record")> _
        Public Property IDCalendarSeries() As Integer
            Get
                Return _IDCalendarSeries
            End Get
            Set(ByVal Value As Integer)
                ' Routing through Me.ID keeps the change logic in one place; the object branch of
                ' FromPropertyBag sets the key this way.
                Me.ID = Value
            End Set
        End Property


        ''' <summary>
        ''' Like every property below, the getter returns the field unchanged and the setter follows
        ''' the compare, notify, store and validate pattern set out on ID. The Description
        ''' attributes with empty strings give ComponentModel consumers no text for these fields.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' Integer comparison is exact, so assigning the same user id a second time raises
                ' no notification and leaves the dirty flag alone.
                If Not Value = _CreatedByUsersID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' The XML attribute name matches the DataTable column and bag key, so the same string
        ''' identifies the field in every shape.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate")> _
        <ComponentModel.Description("")> _
        Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' Date equality compares the full tick value, so a time that differs only in
                ' milliseconds still counts as a change and marks the record dirty.
                If Not Value = _CreatedDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' One of the six id fields that FromPropertyBag reads through RawValue.ToInt32 rather than
        ''' Value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("CalendarBarID")> _
        <ComponentModel.Description("")> _
        Public Property CalendarBarID() As Integer
            Get
                Return _CalendarBarID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _CalendarBarID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CalendarBarID", Value, _CalendarBarID, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _CalendarBarID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' The editable bag pairs this field with a PropertyTextSpec that carries 150; the setter
        ''' itself accepts text of any length.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("iName")> _
        Public Property iName() As String
            Get
                Return _iName
            End Get
            Set(ByVal Value As String)
                ' VB string equality treats Nothing and "" as equal, so setting iName to Nothing
                ' while it holds "" is skipped entirely: no notification, no dirty flag, and the
                ' field stays "".
                If Not Value = _iName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "iName", Value, _iName, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _iName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored as a plain integer with no range check; Validate accepts every value.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("CalendarType")> _
        Public Property CalendarType() As Integer
            Get
                Return _CalendarType
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _CalendarType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CalendarType", Value, _CalendarType, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _CalendarType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Independent of Filter: the two integers are stored, serialized and loaded separately,
        ''' and setting one never touches the other.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("UserFilter")> _
        Public Property UserFilter() As Integer
            Get
                Return _UserFilter
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _UserFilter Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UserFilter", Value, _UserFilter, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _UserFilter = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' No bound is enforced, so zero or negative counts are stored and written to the Int32
        ''' column as given.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("numElements")> _
        <ComponentModel.Description("")> _
        Public Property numElements() As Integer
            Get
                Return _numElements
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _numElements Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "numElements", Value, _numElements, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _numElements = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Written to and read from a column of the same name by ToDataSet and FromDataSet.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("Filter")> _
        <ComponentModel.Description("")> _
        Public Property Filter() As Integer
            Get
                Return _Filter
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Filter Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Filter", Value, _Filter, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _Filter = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Like the other integer codes, any value is stored without checks.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("ListType")> _
        Public Property ListType() As Integer
            Get
                Return _ListType
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _ListType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ListType", Value, _ListType, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _ListType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' In the editable bag this field uses a PropertyTextSpec carrying 50, and in the preview
        ''' bag a PropertyRoleSpec, yet the setter accepts text of any length.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("cssHighlight")> _
        Public Property cssHighlight() As String
            Get
                Return _cssHighlight
            End Get
            Set(ByVal Value As String)
                If Not Value = _cssHighlight Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "cssHighlight", Value, _cssHighlight, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _cssHighlight = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored verbatim, with no parsing or encoding at this level.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("AppendVars")> _
        Public Property AppendVars() As String
            Get
                Return _AppendVars
            End Get
            Set(ByVal Value As String)
                If Not Value = _AppendVars Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _AppendVars = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored verbatim; no URL format check runs, and Validate accepts an empty or malformed
        ''' value.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LinkURL")> _
        Public Property LinkURL() As String
            Get
                Return _LinkURL
            End Get
            Set(ByVal Value As String)
                ' Like iName, an assignment of Nothing over an empty LinkURL counts as no change.
                If Not Value = _LinkURL Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinkURL", Value, _LinkURL, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinkURL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored as a plain integer; nothing in this class relates it to LinkInternal or the link
        ''' id fields.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LinkType")> _
        Public Property LinkType() As Integer
            Get
                Return _LinkType
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _LinkType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinkType", Value, _LinkType, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinkType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Another of the fields FromPropertyBag reads through RawValue.ToInt32.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("LinkItemID")> _
        <ComponentModel.Description("")> _
        Public Property LinkItemID() As Integer
            Get
                Return _LinkItemID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _LinkItemID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinkItemID", Value, _LinkItemID, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinkItemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' The only Boolean property; it maps to a Boolean column in CreateDataset and a Boolean
        ''' PropertySpec in both bag layouts.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("LinkInternal")> _
        <ComponentModel.Description("")> _
        Public Property LinkInternal() As Boolean
            Get
                Return _LinkInternal
            End Get
            Set(ByVal Value As Boolean)
                ' Toggling from False to True notifies once, while assigning False to a fresh
                ' record does nothing because the field already starts False.
                If Not Value = _LinkInternal Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinkInternal", Value, _LinkInternal, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinkInternal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' LinktabID, LinkElementsID and LinkPortalID all read RawValue.ToInt32 in FromPropertyBag,
        ''' so keep both of its branches in step when changing how they load.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LinktabID")> _
        Public Property LinktabID() As Integer
            Get
                Return _LinktabID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _LinktabID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinktabID", Value, _LinktabID, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinktabID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LinkElementsID")> _
        Public Property LinkElementsID() As Integer
            Get
                Return _LinkElementsID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _LinkElementsID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinkElementsID", Value, _LinkElementsID, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinkElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LinkPortalID")> _
        Public Property LinkPortalID() As Integer
            Get
                Return _LinkPortalID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _LinkPortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LinkPortalID", Value, _LinkPortalID, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LinkPortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' An Integer rather than a Boolean, so any integer is stored and written to an Int32
        ''' column; nothing here limits it to two values.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("ShowIcon")> _
        <ComponentModel.Description("")> _
        Public Property ShowIcon() As Integer
            Get
                Return _ShowIcon
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _ShowIcon Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ShowIcon", Value, _ShowIcon, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _ShowIcon = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' The editable bag pairs this field with a PropertyTextSpec carrying 400; the preview bag
        ''' uses a PropertyRoleSpec.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("DefaultIcon")> _
        <ComponentModel.Description("")> _
        Public Property DefaultIcon() As String
            Get
                Return _DefaultIcon
            End Get
            Set(ByVal Value As String)
                If Not Value = _DefaultIcon Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "DefaultIcon", Value, _DefaultIcon, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _DefaultIcon = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored as a plain integer with no check; it flows through every shape under the name
        ''' Release.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("Release")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' No code in this class refreshes LastUpdated when another property changes; it moves only
        ''' when assigned, loaded or filled.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("LastUpdated")> _
        <ComponentModel.Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                If Not Value = _LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored without checks like the other integer codes.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("CalendarStyle")> _
        <ComponentModel.Description("")> _
        Public Property CalendarStyle() As Integer
            Get
                Return _CalendarStyle
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _CalendarStyle Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CalendarStyle", Value, _CalendarStyle, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _CalendarStyle = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' A text field, not a Date: it is a String column in the table and a string spec in both
        ''' bags.
        ''' </summary>
        <ComponentModel.Description("")> _
        <System.Xml.Serialization.XmlAttributeAttribute("DateField")> _
        Public Property DateField() As String
            Get
                Return _DateField
            End Get
            Set(ByVal Value As String)
                If Not Value = _DateField Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "DateField", Value, _DateField, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _DateField = Value
                        Validate()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Plain text with no format check; the editable bag pairs it with a PropertyTextSpec
        ''' carrying 20.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("CalColor")> _
        <ComponentModel.Description("")> _
        Public Property CalColor() As String
            Get
                Return _CalColor
            End Get
            Set(ByVal Value As String)
                If Not Value = _CalColor Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CalColor", Value, _CalColor, cancel)
                    If cancel = False Then
                        _IsDirty = True
                        _CalColor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        #End Region

        #Region "Data Functions"

        ''' <summary>
        ''' Builds a fresh one-table DataSet through CreateDataset. With no array it adds a single
        ''' row from this instance's fields; with an array it adds one row per element and leaves
        ''' this instance's own fields out. An empty array gives a table with zero rows. Because
        ''' IDCalendarSeries is the primary key, two elements with the same id, such as two new
        ''' records both at 0, make Rows.Add throw a ConstraintException; the Catch handles it and
        ''' the method ends at Return Nothing.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objCalendarSeries As CalendarSeries() = Nothing) As System.Data.DataSet

            Dim ds As DataSet
            Dim dr, tmpRow As DataRow

            Try
                ' A False from CreateDataset skips both branches, and the method returns Nothing.
                If CreateDataset(ds) Then

                    If objCalendarSeries Is Nothing Then
                        'create our row, no items
                        dr = ds.Tables("CalendarSeries").NewRow
                        ' Column names must match the ones CreateDataset defines; a misspelt name
                        ' throws ArgumentException into the Catch.
                        dr.Item("IDCalendarSeries") = _IDCalendarSeries
                        dr.Item("CreatedByUsersID") = _CreatedByUsersID
                        dr.Item("CreatedDate") = _CreatedDate
                        dr.Item("CalendarBarID") = _CalendarBarID
                        dr.Item("iName") = _iName
                        dr.Item("CalendarType") = _CalendarType
                        dr.Item("UserFilter") = _UserFilter
                        dr.Item("numElements") = _numElements
                        dr.Item("Filter") = _Filter
                        dr.Item("ListType") = _ListType
                        dr.Item("cssHighlight") = _cssHighlight
                        dr.Item("AppendVars") = _AppendVars
                        dr.Item("LinkURL") = _LinkURL
                        dr.Item("LinkType") = _LinkType
                        dr.Item("LinkItemID") = _LinkItemID
                        dr.Item("LinkInternal") = _LinkInternal
                        dr.Item("LinktabID") = _LinktabID
                        dr.Item("LinkElementsID") = _LinkElementsID
                        dr.Item("LinkPortalID") = _LinkPortalID
                        dr.Item("ShowIcon") = _ShowIcon
                        dr.Item("DefaultIcon") = _DefaultIcon
                        dr.Item("Release") = _Release
                        dr.Item("LastUpdated") = _LastUpdated
                        dr.Item("CalendarStyle") = _CalendarStyle
                        dr.Item("DateField") = _DateField
                        dr.Item("CalColor") = _CalColor
                        ' Rows.Add checks the primary key, but a single row cannot collide with
                        ' anything.
                        ds.Tables("CalendarSeries").Rows.Add(dr)
                    Else
                        'items - create rows for each
                        Dim i As CalendarSeries
                        ' A Nothing element makes the first property read throw
                        ' NullReferenceException; the Catch then ends the method, and the rows
                        ' added so far are dropped along with the DataSet.
                        For Each i In objCalendarSeries
                            tmpRow = ds.Tables("CalendarSeries").NewRow
                            ' i.ID and i.IDCalendarSeries return the same field.
                            tmpRow.Item("IDCalendarSeries") = i.ID
                            tmpRow.Item("CreatedByUsersID") = i.CreatedByUsersID
                            tmpRow.Item("CreatedDate") = i.CreatedDate
                            tmpRow.Item("CalendarBarID") = i.CalendarBarID
                            tmpRow.Item("iName") = i.iName
                            tmpRow.Item("CalendarType") = i.CalendarType
                            tmpRow.Item("UserFilter") = i.UserFilter
                            tmpRow.Item("numElements") = i.numElements
                            tmpRow.Item("Filter") = i.Filter
                            tmpRow.Item("ListType") = i.ListType
                            tmpRow.Item("cssHighlight") = i.cssHighlight
                            tmpRow.Item("AppendVars") = i.AppendVars
                            tmpRow.Item("LinkURL") = i.LinkURL
                            tmpRow.Item("LinkType") = i.LinkType
                            tmpRow.Item("LinkItemID") = i.LinkItemID
                            tmpRow.Item("LinkInternal") = i.LinkInternal
                            tmpRow.Item("LinktabID") = i.LinktabID
                            tmpRow.Item("LinkElementsID") = i.LinkElementsID
                            tmpRow.Item("LinkPortalID") = i.LinkPortalID
                            tmpRow.Item("ShowIcon") = i.ShowIcon
                            tmpRow.Item("DefaultIcon") = i.DefaultIcon
                            tmpRow.Item("Release") = i.Release
                            tmpRow.Item("LastUpdated") = i.LastUpdated
                            tmpRow.Item("CalendarStyle") = i.CalendarStyle
                            tmpRow.Item("DateField") = i.DateField
                            tmpRow.Item("CalColor") = i.CalColor
                            ds.Tables("CalendarSeries").Rows.Add(tmpRow)
                        Next
                    End If
                    ' Rows come back in the Added state, since nothing here calls AcceptChanges;
                    ' an adapter update would treat them as inserts.
                    Return ds
                End If
            Catch ex As Exception
                ' ThrowErrors chooses between handing the exception to RaiseError and publishing
                ' it through the Exception Management Application Block. Either way, once that
                ' call returns, execution falls through to Return Nothing. Every Catch in this
                ' class uses the same pattern.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return Nothing
        End Function 'ToDataSet

        ''' <summary>
        ''' Reads rows from the table at TableIndex and returns False for a Nothing DataSet, an
        ''' empty table or any exception. With no array argument, the first row overwrites this
        ''' instance's fields directly, with no notifications and no dirty flag. With an array, even
        ''' an empty one, the array is rebuilt to the row count and each slot gets a new instance
        ''' filled through Fill. Example: a three-row table and New CalendarSeries() {} give an
        ''' array of three records in view order.
        ''' </summary>
        Public Function FromDataSet(ByRef dsCalendarSeries As DataSet, Optional ByRef objCalendarSeries As CalendarSeries() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If dsCalendarSeries Is Nothing Then Return False

            Dim dr As DataRowView
            Dim myView As DataView

            Dim rtn As Boolean = True

            Try
                ' A DataView with no sort or filter lists rows in table order and skips rows
                ' already marked deleted. A TableIndex with no table throws into the Catch.
                myView = New DataView(dsCalendarSeries.Tables(TableIndex))
                If myView.Count > 0 Then
                    Dim memCount As Integer = 0
                    If objCalendarSeries Is Nothing Then
                        ' Only row 0 is read; further rows are ignored in this mode.
                        dr = myView.Item(0)
                        ' Each CType throws on a DBNull cell. Because the assignments run in
                        ' order, a failure part way through leaves the earlier fields already
                        ' overwritten and the later ones holding their old values.
                        _IDCalendarSeries = CType(dr.Item("IDCalendarSeries"), Integer)
                        _CreatedByUsersID = CType(dr.Item("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(dr.Item("CreatedDate"), Date)
                        _CalendarBarID = CType(dr.Item("CalendarBarID"), Integer)
                        _iName = CType(dr.Item("iName"), String)
                        _CalendarType = CType(dr.Item("CalendarType"), Integer)
                        _UserFilter = CType(dr.Item("UserFilter"), Integer)
                        _numElements = CType(dr.Item("numElements"), Integer)
                        _Filter = CType(dr.Item("Filter"), Integer)
                        _ListType = CType(dr.Item("ListType"), Integer)
                        _cssHighlight = CType(dr.Item("cssHighlight"), String)
                        _AppendVars = CType(dr.Item("AppendVars"), String)
                        _LinkURL = CType(dr.Item("LinkURL"), String)
                        _LinkType = CType(dr.Item("LinkType"), Integer)
                        _LinkItemID = CType(dr.Item("LinkItemID"), Integer)
                        _LinkInternal = CType(dr.Item("LinkInternal"), Boolean)
                        _LinktabID = CType(dr.Item("LinktabID"), Integer)
                        _LinkElementsID = CType(dr.Item("LinkElementsID"), Integer)
                        _LinkPortalID = CType(dr.Item("LinkPortalID"), Integer)
                        _ShowIcon = CType(dr.Item("ShowIcon"), Integer)
                        _DefaultIcon = CType(dr.Item("DefaultIcon"), String)
                        _Release = CType(dr.Item("Release"), Integer)
                        _LastUpdated = CType(dr.Item("LastUpdated"), Date)
                        _CalendarStyle = CType(dr.Item("CalendarStyle"), Integer)
                        _DateField = CType(dr.Item("DateField"), String)
                        _CalColor = CType(dr.Item("CalColor"), String)
                    Else
                        ' ReDim without Preserve discards whatever the caller's array held, and
                        ' because the parameter is ByRef the caller sees the new array. Count() -
                        ' 1 is the upper bound, so three rows give indexes 0 to 2.
                        ReDim objCalendarSeries(myView.Count() - 1)
                        For Each dr In myView
                            ' Slots come from the parameterless constructor, so they are not given
                            ' this instance's Cache.
                            objCalendarSeries(memCount) = New CalendarSeries
                            ' Columns are read by name and passed by position, so their order must
                            ' match Fill's parameters. A DBNull or missing column throws, leaving
                            ' that slot and the rest Nothing while earlier slots stay filled.
                            objCalendarSeries(memCount).Fill(CType(dr.Item("IDCalendarSeries"), Integer), CType(dr.Item("CreatedByUsersID"), Integer), CType(dr.Item("CreatedDate"), Date), CType(dr.Item("CalendarBarID"), Integer), CType(dr.Item("iName"), String), CType(dr.Item("CalendarType"), Integer), CType(dr.Item("UserFilter"), Integer), CType(dr.Item("numElements"), Integer), CType(dr.Item("Filter"), Integer), CType(dr.Item("ListType"), Integer), CType(dr.Item("cssHighlight"), String), CType(dr.Item("AppendVars"), String), CType(dr.Item("LinkURL"), String), CType(dr.Item("LinkType"), Integer), CType(dr.Item("LinkItemID"), Integer), CType(dr.Item("LinkInternal"), Boolean), CType(dr.Item("LinktabID"), Integer), CType(dr.Item("LinkElementsID"), Integer), CType(dr.Item("LinkPortalID"), Integer), CType(dr.Item("ShowIcon"), Integer), CType(dr.Item("DefaultIcon"), String), CType(dr.Item("Release"), Integer), CType(dr.Item("LastUpdated"), Date), CType(dr.Item("CalendarStyle"), Integer), CType(dr.Item("DateField"), String), CType(dr.Item("CalColor"), String))
                            memCount += 1
                        Next
                    End If
                Else
                    ' An empty view clears the caller's array. In single-record mode, this
                    ' instance's fields are left untouched.
                    objCalendarSeries = Nothing
                    rtn = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Any exception yields False, but fields or array slots written before the failure
                ' keep their new values.
                rtn = False
            End Try

            Return rtn
        End Function 'FromDataSet

        ''' <summary>
        ''' Replaces the caller's variable with a new DataSet that holds one table named
        ''' CalendarSeries and one typed column per field, in field order. IDCalendarSeries becomes
        ''' the primary key, which forces unique ids and lets callers look rows up with Rows.Find.
        ''' Returns False if any step throws; the ByRef variable then still holds the partly built
        ''' DataSet.
        ''' </summary>
        Public Function CreateDataset(ByRef dsCalendarSeries As DataSet) As Boolean
            Dim rtn As Boolean = True

            Dim dc As DataColumn
            Dim dt As DataTable

            Try
                ' Whatever the caller passed in is discarded, so this method never adds to an
                ' existing DataSet.
                dsCalendarSeries = New DataSet

                dt = dsCalendarSeries.Tables.Add("CalendarSeries")
                ' Only the key column is kept in dc, for the PrimaryKey assignment at the end.
                dc = dt.Columns.Add("IDCalendarSeries", System.Type.GetType("System.Int32"))
                dt.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                dt.Columns.Add("CalendarBarID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("iName", System.Type.GetType("System.String"))
                dt.Columns.Add("CalendarType", System.Type.GetType("System.Int32"))
                dt.Columns.Add("UserFilter", System.Type.GetType("System.Int32"))
                dt.Columns.Add("numElements", System.Type.GetType("System.Int32"))
                dt.Columns.Add("Filter", System.Type.GetType("System.Int32"))
                dt.Columns.Add("ListType", System.Type.GetType("System.Int32"))
                dt.Columns.Add("cssHighlight", System.Type.GetType("System.String"))
                dt.Columns.Add("AppendVars", System.Type.GetType("System.String"))
                dt.Columns.Add("LinkURL", System.Type.GetType("System.String"))
                dt.Columns.Add("LinkType", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LinkItemID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LinkInternal", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("LinktabID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LinkElementsID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LinkPortalID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("ShowIcon", System.Type.GetType("System.Int32"))
                dt.Columns.Add("DefaultIcon", System.Type.GetType("System.String"))
                dt.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                dt.Columns.Add("CalendarStyle", System.Type.GetType("System.Int32"))
                dt.Columns.Add("DateField", System.Type.GetType("System.String"))
                dt.Columns.Add("CalColor", System.Type.GetType("System.String"))
                ' Setting PrimaryKey makes the column unique and disallows null, so rows added
                ' later need distinct ids.
                dt.PrimaryKey = New DataColumn() {dc}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                rtn = False
            End Try

            Return rtn
        End Function 'CreateDataset
        #End Region

        #Region "PropertyBag Functions"

        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag and fills it from this instance's
        ''' fields or, when objCalendarSeries is given, from that object's properties. The function
        ''' name is the return variable: it is passed ByRef to CreatePropertyBag, which assigns the
        ''' new bag, and the Catch sets it to Nothing, so the caller gets a filled bag or Nothing.
        ''' With no arguments, VB picks this overload because the DataSet overload needs its first
        ''' argument.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objCalendarSeries As CalendarSeries = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Try
                ' CreatePropertyBag returns Nothing after its own error handling; stopping here
                ' avoids a NullReferenceException on the first InitializeValues.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objCalendarSeries Is Nothing Then
                    ' The key strings must match the names given to the specs in
                    ' CreatePropertyBag, which match the field list used everywhere else.
                    ToPropertyBag.Properties.Item("IDCalendarSeries").InitializeValues(_IDCalendarSeries)
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties.Item("CalendarBarID").InitializeValues(_CalendarBarID)
                    ToPropertyBag.Properties.Item("iName").InitializeValues(_iName)
                    ToPropertyBag.Properties.Item("CalendarType").InitializeValues(_CalendarType)
                    ToPropertyBag.Properties.Item("UserFilter").InitializeValues(_UserFilter)
                    ToPropertyBag.Properties.Item("numElements").InitializeValues(_numElements)
                    ToPropertyBag.Properties.Item("Filter").InitializeValues(_Filter)
                    ToPropertyBag.Properties.Item("ListType").InitializeValues(_ListType)
                    ToPropertyBag.Properties.Item("cssHighlight").InitializeValues(_cssHighlight)
                    ToPropertyBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                    ToPropertyBag.Properties.Item("LinkURL").InitializeValues(_LinkURL)
                    ToPropertyBag.Properties.Item("LinkType").InitializeValues(_LinkType)
                    ToPropertyBag.Properties.Item("LinkItemID").InitializeValues(_LinkItemID)
                    ToPropertyBag.Properties.Item("LinkInternal").InitializeValues(_LinkInternal)
                    ToPropertyBag.Properties.Item("LinktabID").InitializeValues(_LinktabID)
                    ToPropertyBag.Properties.Item("LinkElementsID").InitializeValues(_LinkElementsID)
                    ToPropertyBag.Properties.Item("LinkPortalID").InitializeValues(_LinkPortalID)
                    ToPropertyBag.Properties.Item("ShowIcon").InitializeValues(_ShowIcon)
                    ToPropertyBag.Properties.Item("DefaultIcon").InitializeValues(_DefaultIcon)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties.Item("CalendarStyle").InitializeValues(_CalendarStyle)
                    ToPropertyBag.Properties.Item("DateField").InitializeValues(_DateField)
                    ToPropertyBag.Properties.Item("CalColor").InitializeValues(_CalColor)
                Else
                    ' Reads through the public getters, which return the same fields, so no
                    ' notifications fire on the source object.
                    ToPropertyBag.Properties.Item("IDCalendarSeries").InitializeValues(objCalendarSeries.IDCalendarSeries)
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objCalendarSeries.CreatedByUsersID)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objCalendarSeries.CreatedDate)
                    ToPropertyBag.Properties.Item("CalendarBarID").InitializeValues(objCalendarSeries.CalendarBarID)
                    ToPropertyBag.Properties.Item("iName").InitializeValues(objCalendarSeries.iName)
                    ToPropertyBag.Properties.Item("CalendarType").InitializeValues(objCalendarSeries.CalendarType)
                    ToPropertyBag.Properties.Item("UserFilter").InitializeValues(objCalendarSeries.UserFilter)
                    ToPropertyBag.Properties.Item("numElements").InitializeValues(objCalendarSeries.numElements)
                    ToPropertyBag.Properties.Item("Filter").InitializeValues(objCalendarSeries.Filter)
                    ToPropertyBag.Properties.Item("ListType").InitializeValues(objCalendarSeries.ListType)
                    ToPropertyBag.Properties.Item("cssHighlight").InitializeValues(objCalendarSeries.cssHighlight)
                    ToPropertyBag.Properties.Item("AppendVars").InitializeValues(objCalendarSeries.AppendVars)
                    ToPropertyBag.Properties.Item("LinkURL").InitializeValues(objCalendarSeries.LinkURL)
                    ToPropertyBag.Properties.Item("LinkType").InitializeValues(objCalendarSeries.LinkType)
                    ToPropertyBag.Properties.Item("LinkItemID").InitializeValues(objCalendarSeries.LinkItemID)
                    ToPropertyBag.Properties.Item("LinkInternal").InitializeValues(objCalendarSeries.LinkInternal)
                    ToPropertyBag.Properties.Item("LinktabID").InitializeValues(objCalendarSeries.LinktabID)
                    ToPropertyBag.Properties.Item("LinkElementsID").InitializeValues(objCalendarSeries.LinkElementsID)
                    ToPropertyBag.Properties.Item("LinkPortalID").InitializeValues(objCalendarSeries.LinkPortalID)
                    ToPropertyBag.Properties.Item("ShowIcon").InitializeValues(objCalendarSeries.ShowIcon)
                    ToPropertyBag.Properties.Item("DefaultIcon").InitializeValues(objCalendarSeries.DefaultIcon)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(objCalendarSeries.Release)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objCalendarSeries.LastUpdated)
                    ToPropertyBag.Properties.Item("CalendarStyle").InitializeValues(objCalendarSeries.CalendarStyle)
                    ToPropertyBag.Properties.Item("DateField").InitializeValues(objCalendarSeries.DateField)
                    ToPropertyBag.Properties.Item("CalColor").InitializeValues(objCalendarSeries.CalColor)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Clearing the function variable makes the implicit return hand back Nothing
                ' instead of a half-filled bag.
                ToPropertyBag = Nothing
            End Try
        End Function 'ToPropertyBag

        ''' <summary>
        ''' Builds an editable bag and fills it from one row of the table at TableIndex. If RowIndex
        ''' is past the end, the bag is still returned with its specs but no values set; with three
        ''' rows, RowIndex 3 fails the 3 &gt; 3 test. Cell values go in as stored, DBNull included.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsCalendarSeries As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            ' A Nothing DataSet returns a bag with specs only, built with the default
            ' DefaultProperty and DisplayProperty rather than the arguments passed in.
            If dsCalendarSeries Is Nothing Then Return CreatePropertyBag(ToPropertyBag)
            Dim dr As DataRowView
            Dim rtn As Boolean = True

            Dim myView As DataView

            Try
                ' Returns Nothing when the bag could not be built, before any table access.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                myView = New DataView(dsCalendarSeries.Tables(TableIndex))
                ' Count > RowIndex is the only bounds check; a negative RowIndex passes it and
                ' makes Item throw, so the Catch returns Nothing.
                If myView.Count > RowIndex Then
                    dr = myView.Item(RowIndex)
                    ' Values go to InitializeValues as the raw cell objects, without the CType
                    ' conversions FromDataSet applies.
                    ToPropertyBag.Properties.Item("IDCalendarSeries").InitializeValues(dr.Item("IDCalendarSeries"))
                    ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(dr.Item("CreatedByUsersID"))
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(dr.Item("CreatedDate"))
                    ToPropertyBag.Properties.Item("CalendarBarID").InitializeValues(dr.Item("CalendarBarID"))
                    ToPropertyBag.Properties.Item("iName").InitializeValues(dr.Item("iName"))
                    ToPropertyBag.Properties.Item("CalendarType").InitializeValues(dr.Item("CalendarType"))
                    ToPropertyBag.Properties.Item("UserFilter").InitializeValues(dr.Item("UserFilter"))
                    ToPropertyBag.Properties.Item("numElements").InitializeValues(dr.Item("numElements"))
                    ToPropertyBag.Properties.Item("Filter").InitializeValues(dr.Item("Filter"))
                    ToPropertyBag.Properties.Item("ListType").InitializeValues(dr.Item("ListType"))
                    ToPropertyBag.Properties.Item("cssHighlight").InitializeValues(dr.Item("cssHighlight"))
                    ToPropertyBag.Properties.Item("AppendVars").InitializeValues(dr.Item("AppendVars"))
                    ToPropertyBag.Properties.Item("LinkURL").InitializeValues(dr.Item("LinkURL"))
                    ToPropertyBag.Properties.Item("LinkType").InitializeValues(dr.Item("LinkType"))
                    ToPropertyBag.Properties.Item("LinkItemID").InitializeValues(dr.Item("LinkItemID"))
                    ToPropertyBag.Properties.Item("LinkInternal").InitializeValues(dr.Item("LinkInternal"))
                    ToPropertyBag.Properties.Item("LinktabID").InitializeValues(dr.Item("LinktabID"))
                    ToPropertyBag.Properties.Item("LinkElementsID").InitializeValues(dr.Item("LinkElementsID"))
                    ToPropertyBag.Properties.Item("LinkPortalID").InitializeValues(dr.Item("LinkPortalID"))
                    ToPropertyBag.Properties.Item("ShowIcon").InitializeValues(dr.Item("ShowIcon"))
                    ToPropertyBag.Properties.Item("DefaultIcon").InitializeValues(dr.Item("DefaultIcon"))
                    ToPropertyBag.Properties.Item("Release").InitializeValues(dr.Item("Release"))
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(dr.Item("LastUpdated"))
                    ToPropertyBag.Properties.Item("CalendarStyle").InitializeValues(dr.Item("CalendarStyle"))
                    ToPropertyBag.Properties.Item("DateField").InitializeValues(dr.Item("DateField"))
                    ToPropertyBag.Properties.Item("CalColor").InitializeValues(dr.Item("CalColor"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ToPropertyBag = Nothing
            End Try
            ' The function variable holds a filled bag, a bag with no values, or Nothing after an
            ' exception.
            Return ToPropertyBag
        End Function 'ToPropertyBag

        ''' <summary>
        ''' Same row selection and fill as the DataSet overload of ToPropertyBag, but the bag comes
        ''' from CreatePreviewBag with IsReadOnly True, so the result uses the preview layout and is
        ''' read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsCalendarSeries As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            ' With a Nothing DataSet this returns a bag from CreatePropertyBag, which has the
            ' editable spec layout rather than the preview one.
            If dsCalendarSeries Is Nothing Then Return CreatePropertyBag(ToPreviewBag)
            Dim dr As DataRowView
            Dim rtn As Boolean = True

            Dim myView As DataView

            Try
                ' True makes the whole bag read-only; DefaultProperty and DisplayProperty are
                ' passed through unchanged.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                myView = New DataView(dsCalendarSeries.Tables(TableIndex))
                If myView.Count > RowIndex Then
                    dr = myView.Item(RowIndex)
                    ' Same raw-cell copy as ToPropertyBag; keep the key list here in step with
                    ' CreatePreviewBag's spec names.
                    ToPreviewBag.Properties.Item("IDCalendarSeries").InitializeValues(dr.Item("IDCalendarSeries"))
                    ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(dr.Item("CreatedByUsersID"))
                    ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(dr.Item("CreatedDate"))
                    ToPreviewBag.Properties.Item("CalendarBarID").InitializeValues(dr.Item("CalendarBarID"))
                    ToPreviewBag.Properties.Item("iName").InitializeValues(dr.Item("iName"))
                    ToPreviewBag.Properties.Item("CalendarType").InitializeValues(dr.Item("CalendarType"))
                    ToPreviewBag.Properties.Item("UserFilter").InitializeValues(dr.Item("UserFilter"))
                    ToPreviewBag.Properties.Item("numElements").InitializeValues(dr.Item("numElements"))
                    ToPreviewBag.Properties.Item("Filter").InitializeValues(dr.Item("Filter"))
                    ToPreviewBag.Properties.Item("ListType").InitializeValues(dr.Item("ListType"))
                    ToPreviewBag.Properties.Item("cssHighlight").InitializeValues(dr.Item("cssHighlight"))
                    ToPreviewBag.Properties.Item("AppendVars").InitializeValues(dr.Item("AppendVars"))
                    ToPreviewBag.Properties.Item("LinkURL").InitializeValues(dr.Item("LinkURL"))
                    ToPreviewBag.Properties.Item("LinkType").InitializeValues(dr.Item("LinkType"))
                    ToPreviewBag.Properties.Item("LinkItemID").InitializeValues(dr.Item("LinkItemID"))
                    ToPreviewBag.Properties.Item("LinkInternal").InitializeValues(dr.Item("LinkInternal"))
                    ToPreviewBag.Properties.Item("LinktabID").InitializeValues(dr.Item("LinktabID"))
                    ToPreviewBag.Properties.Item("LinkElementsID").InitializeValues(dr.Item("LinkElementsID"))
                    ToPreviewBag.Properties.Item("LinkPortalID").InitializeValues(dr.Item("LinkPortalID"))
                    ToPreviewBag.Properties.Item("ShowIcon").InitializeValues(dr.Item("ShowIcon"))
                    ToPreviewBag.Properties.Item("DefaultIcon").InitializeValues(dr.Item("DefaultIcon"))
                    ToPreviewBag.Properties.Item("Release").InitializeValues(dr.Item("Release"))
                    ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(dr.Item("LastUpdated"))
                    ToPreviewBag.Properties.Item("CalendarStyle").InitializeValues(dr.Item("CalendarStyle"))
                    ToPreviewBag.Properties.Item("DateField").InitializeValues(dr.Item("DateField"))
                    ToPreviewBag.Properties.Item("CalColor").InitializeValues(dr.Item("CalColor"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ToPreviewBag = Nothing
            End Try
            ' Returns the preview bag, an unfilled bag when RowIndex is out of range, or Nothing
            ' after an exception.
            Return ToPreviewBag
        End Function 'ToPreviewBag

        ''' <summary>
        ''' Turns every row of the chosen table into its own read-only preview bag and returns a
        ''' Hashtable whose keys are the bags. Each value is the row id, or, when aHash holds that
        ''' id under its text form, the value stored there. A Nothing DataSet returns an empty
        ''' Hashtable, an exception discards everything gathered and returns an empty one, while a
        ''' failed CreatePreviewBag returns Nothing.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsCalendarSeries As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            If dsCalendarSeries Is Nothing Then Return New Hashtable

            Dim rtn As Boolean = True
            Dim myView As DataView
            Dim dr As DataRowView
            Dim result As New Hashtable
            Dim pb As beldaVan.Core.Support.PropertyBag

            Try

                myView = New DataView(dsCalendarSeries.Tables(TableIndex))
                ' The view follows table order, but a Hashtable keeps no order, so callers cannot
                ' rely on the enumeration order of the result.
                For Each dr In myView
                    ' Each row gets a fresh bag from CreatePreviewBag because the bag object
                    ' itself is the Hashtable key.
                    If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    ' Cells are copied raw, as in ToPreviewBag, so DBNull values reach the bag
                    ' unchanged.
                    pb.Properties.Item("IDCalendarSeries").InitializeValues(dr.Item("IDCalendarSeries"))
                    pb.Properties.Item("CreatedByUsersID").InitializeValues(dr.Item("CreatedByUsersID"))
                    pb.Properties.Item("CreatedDate").InitializeValues(dr.Item("CreatedDate"))
                    pb.Properties.Item("CalendarBarID").InitializeValues(dr.Item("CalendarBarID"))
                    pb.Properties.Item("iName").InitializeValues(dr.Item("iName"))
                    pb.Properties.Item("CalendarType").InitializeValues(dr.Item("CalendarType"))
                    pb.Properties.Item("UserFilter").InitializeValues(dr.Item("UserFilter"))
                    pb.Properties.Item("numElements").InitializeValues(dr.Item("numElements"))
                    pb.Properties.Item("Filter").InitializeValues(dr.Item("Filter"))
                    pb.Properties.Item("ListType").InitializeValues(dr.Item("ListType"))
                    pb.Properties.Item("cssHighlight").InitializeValues(dr.Item("cssHighlight"))
                    pb.Properties.Item("AppendVars").InitializeValues(dr.Item("AppendVars"))
                    pb.Properties.Item("LinkURL").InitializeValues(dr.Item("LinkURL"))
                    pb.Properties.Item("LinkType").InitializeValues(dr.Item("LinkType"))
                    pb.Properties.Item("LinkItemID").InitializeValues(dr.Item("LinkItemID"))
                    pb.Properties.Item("LinkInternal").InitializeValues(dr.Item("LinkInternal"))
                    pb.Properties.Item("LinktabID").InitializeValues(dr.Item("LinktabID"))
                    pb.Properties.Item("LinkElementsID").InitializeValues(dr.Item("LinkElementsID"))
                    pb.Properties.Item("LinkPortalID").InitializeValues(dr.Item("LinkPortalID"))
                    pb.Properties.Item("ShowIcon").InitializeValues(dr.Item("ShowIcon"))
                    pb.Properties.Item("DefaultIcon").InitializeValues(dr.Item("DefaultIcon"))
                    pb.Properties.Item("Release").InitializeValues(dr.Item("Release"))
                    pb.Properties.Item("LastUpdated").InitializeValues(dr.Item("LastUpdated"))
                    pb.Properties.Item("CalendarStyle").InitializeValues(dr.Item("CalendarStyle"))
                    pb.Properties.Item("DateField").InitializeValues(dr.Item("DateField"))
                    pb.Properties.Item("CalColor").InitializeValues(dr.Item("CalColor"))
                    ' aHash keys are the id converted with CStr, so id 7 is looked up as "7".
                    ' AndAlso keeps ContainsKey from running when no table was passed.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(dr.Item("IDCalendarSeries"))) Then
                        ' The value comes from the matching aHash entry in place of the id, so the
                        ' caller decides what each bag maps to.
                        result.Add(pb, aHash.Items(CStr(dr.Item("IDCalendarSeries"))).value)
                    Else
                        ' Without a match, the value is the id cell itself, a boxed Integer from
                        ' the row.
                        result.Add(pb, dr.Item("IDCalendarSeries"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' A fresh empty Hashtable replaces any partial result, so callers never see part
                ' of the rows.
                result = New Hashtable
            End Try
            Return result

        End Function 'ToPreviewBags

        ''' <summary>
        ''' Copies the 26 bag values back into a record and returns False for a Nothing bag or any
        ''' exception. With no target and CreateIfNothing False, this instance's fields are written
        ''' directly, with no notifications and no dirty flag. With a target, or when
        ''' CreateIfNothing makes one, each value goes through the public setters, so PropertyChange
        ''' runs and unchanged values are skipped. Because the parameter is ByRef, a created object
        ''' is handed back to the caller.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbCalendarSeries As beldaVan.Core.Support.PropertyBag, Optional ByRef objCalendarSeries As CalendarSeries = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbCalendarSeries Is Nothing Then Return False
            Dim rtn As Boolean = True

            Try
                ' Both operands of And are evaluated; neither has side effects, so the result is
                ' the same as with AndAlso.
                If CreateIfNothing And objCalendarSeries Is Nothing Then
                    objCalendarSeries = New CalendarSeries
                End If

                If objCalendarSeries Is Nothing Then
                    ' Value is assigned to typed fields through VB's implicit conversion, so a
                    ' value that cannot convert throws into the Catch and leaves the earlier
                    ' fields already changed.
                    _IDCalendarSeries = pbCalendarSeries.Properties.Item("IDCalendarSeries").Value
                    ' Six id fields read RawValue.ToInt32 instead of Value: CreatedByUsersID,
                    ' CalendarBarID, LinkItemID, LinktabID, LinkElementsID and LinkPortalID. Keep
                    ' the two branches matching when changing any of them.
                    _CreatedByUsersID = pbCalendarSeries.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = pbCalendarSeries.Properties.Item("CreatedDate").Value
                    _CalendarBarID = pbCalendarSeries.Properties.Item("CalendarBarID").RawValue.ToInt32
                    _iName = pbCalendarSeries.Properties.Item("iName").Value
                    _CalendarType = pbCalendarSeries.Properties.Item("CalendarType").Value
                    _UserFilter = pbCalendarSeries.Properties.Item("UserFilter").Value
                    _numElements = pbCalendarSeries.Properties.Item("numElements").Value
                    _Filter = pbCalendarSeries.Properties.Item("Filter").Value
                    _ListType = pbCalendarSeries.Properties.Item("ListType").Value
                    _cssHighlight = pbCalendarSeries.Properties.Item("cssHighlight").Value
                    _AppendVars = pbCalendarSeries.Properties.Item("AppendVars").Value
                    _LinkURL = pbCalendarSeries.Properties.Item("LinkURL").Value
                    _LinkType = pbCalendarSeries.Properties.Item("LinkType").Value
                    _LinkItemID = pbCalendarSeries.Properties.Item("LinkItemID").RawValue.ToInt32
                    _LinkInternal = pbCalendarSeries.Properties.Item("LinkInternal").Value
                    _LinktabID = pbCalendarSeries.Properties.Item("LinktabID").RawValue.ToInt32
                    _LinkElementsID = pbCalendarSeries.Properties.Item("LinkElementsID").RawValue.ToInt32
                    _LinkPortalID = pbCalendarSeries.Properties.Item("LinkPortalID").RawValue.ToInt32
                    _ShowIcon = pbCalendarSeries.Properties.Item("ShowIcon").Value
                    _DefaultIcon = pbCalendarSeries.Properties.Item("DefaultIcon").Value
                    _Release = pbCalendarSeries.Properties.Item("Release").Value
                    _LastUpdated = pbCalendarSeries.Properties.Item("LastUpdated").Value
                    _CalendarStyle = pbCalendarSeries.Properties.Item("CalendarStyle").Value
                    _DateField = pbCalendarSeries.Properties.Item("DateField").Value
                    _CalColor = pbCalendarSeries.Properties.Item("CalColor").Value
                Else
                    ' The key goes through IDCalendarSeries and therefore ID, so a different id
                    ' raises its own PropertyChange first. If that change is cancelled the id
                    ' stays as it was, but the remaining fields are still copied.
                    objCalendarSeries.IDCalendarSeries = pbCalendarSeries.Properties.Item("IDCalendarSeries").Value
                    objCalendarSeries.CreatedByUsersID = pbCalendarSeries.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    objCalendarSeries.CreatedDate = pbCalendarSeries.Properties.Item("CreatedDate").Value
                    objCalendarSeries.CalendarBarID = pbCalendarSeries.Properties.Item("CalendarBarID").RawValue.ToInt32
                    objCalendarSeries.iName = pbCalendarSeries.Properties.Item("iName").Value
                    objCalendarSeries.CalendarType = pbCalendarSeries.Properties.Item("CalendarType").Value
                    objCalendarSeries.UserFilter = pbCalendarSeries.Properties.Item("UserFilter").Value
                    objCalendarSeries.numElements = pbCalendarSeries.Properties.Item("numElements").Value
                    objCalendarSeries.Filter = pbCalendarSeries.Properties.Item("Filter").Value
                    objCalendarSeries.ListType = pbCalendarSeries.Properties.Item("ListType").Value
                    objCalendarSeries.cssHighlight = pbCalendarSeries.Properties.Item("cssHighlight").Value
                    objCalendarSeries.AppendVars = pbCalendarSeries.Properties.Item("AppendVars").Value
                    objCalendarSeries.LinkURL = pbCalendarSeries.Properties.Item("LinkURL").Value
                    objCalendarSeries.LinkType = pbCalendarSeries.Properties.Item("LinkType").Value
                    objCalendarSeries.LinkItemID = pbCalendarSeries.Properties.Item("LinkItemID").RawValue.ToInt32
                    objCalendarSeries.LinkInternal = pbCalendarSeries.Properties.Item("LinkInternal").Value
                    objCalendarSeries.LinktabID = pbCalendarSeries.Properties.Item("LinktabID").RawValue.ToInt32
                    objCalendarSeries.LinkElementsID = pbCalendarSeries.Properties.Item("LinkElementsID").RawValue.ToInt32
                    objCalendarSeries.LinkPortalID = pbCalendarSeries.Properties.Item("LinkPortalID").RawValue.ToInt32
                    objCalendarSeries.ShowIcon = pbCalendarSeries.Properties.Item("ShowIcon").Value
                    objCalendarSeries.DefaultIcon = pbCalendarSeries.Properties.Item("DefaultIcon").Value
                    objCalendarSeries.Release = pbCalendarSeries.Properties.Item("Release").Value
                    objCalendarSeries.LastUpdated = pbCalendarSeries.Properties.Item("LastUpdated").Value
                    objCalendarSeries.CalendarStyle = pbCalendarSeries.Properties.Item("CalendarStyle").Value
                    objCalendarSeries.DateField = pbCalendarSeries.Properties.Item("DateField").Value
                    objCalendarSeries.CalColor = pbCalendarSeries.Properties.Item("CalColor").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                rtn = False
            End Try

            ' A True result says only that no exception occurred; setters whose PropertyChange was
            ' cancelled still count as success.
            Return rtn
        End Function 'FromPropertyBag

        ''' <summary>
        ''' Replaces the caller's bag with a new editable layout: one spec per field, in field
        ''' order, with Title, Category and Description looked up in Properties. The key spec is
        ''' read-only. The seven string fields use PropertyTextSpec with an empty-string argument
        ''' and a per-field number, CreatedByUsersID uses PropertyUserSpec, and the rest use plain
        ''' PropertySpec. Returns the bag, or Nothing when any step throws.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Dim ps As beldaVan.Core.Support.PropertySpec

            Try
                pbBag = New beldaVan.Core.Support.PropertyBag

                ' Each Properties(...) lookup uses the key string that LoadProperties registers,
                ' so the two lists must be renamed together.
                ps = New beldaVan.Core.Support.PropertySpec("IDCalendarSeries", Properties("IDCalendarSeries").Title, GetType(System.Int32), Properties("IDCalendarSeries").Category, Properties("IDCalendarSeries").Description)
                ' Only the key spec is marked read-only in this layout.
                ps.IsReadOnly = True
                ' DisplayProperty is copied even when it is Nothing, while DefaultProperty falls
                ' back to IDCalendarSeries.
                pbBag.DisplayProperty = DisplayProperty
                If Not DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = DefaultProperty
                Else
                    pbBag.DefaultProperty = "IDCalendarSeries"
                End If
                pbBag.Properties.Add(ps)

                ' CreatedByUsersID is the only field given a PropertyUserSpec, in this layout and
                ' in the preview one.
                ps = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CalendarBarID", Properties("CalendarBarID").Title, GetType(System.Int32), Properties("CalendarBarID").Category, Properties("CalendarBarID").Description)
                pbBag.Properties.Add(ps)

                ' The trailing numbers differ by field: 150 here and for AppendVars, 50 for
                ' cssHighlight and DateField, 400 for LinkURL and DefaultIcon, and 20 for
                ' CalColor. The property setters do not check them.
                ps = New beldaVan.Core.Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(System.String), Properties("iName").Category, Properties("iName").Description, "", 150)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CalendarType", Properties("CalendarType").Title, GetType(System.Int32), Properties("CalendarType").Category, Properties("CalendarType").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("UserFilter", Properties("UserFilter").Title, GetType(System.Int32), Properties("UserFilter").Category, Properties("UserFilter").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(System.Int32), Properties("numElements").Category, Properties("numElements").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(System.Int32), Properties("Filter").Category, Properties("Filter").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(System.Int32), Properties("ListType").Category, Properties("ListType").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyTextSpec("cssHighlight", Properties("cssHighlight").Title, GetType(System.String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, "", 50)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyTextSpec("LinkURL", Properties("LinkURL").Title, GetType(System.String), Properties("LinkURL").Category, Properties("LinkURL").Description, "", 400)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkType", Properties("LinkType").Title, GetType(System.Int32), Properties("LinkType").Category, Properties("LinkType").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkItemID", Properties("LinkItemID").Title, GetType(System.Int32), Properties("LinkItemID").Category, Properties("LinkItemID").Description)
                pbBag.Properties.Add(ps)

                ' The Boolean field gets a plain PropertySpec typed System.Boolean, matching its
                ' DataTable column type.
                ps = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(System.Boolean), Properties("LinkInternal").Category, Properties("LinkInternal").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinktabID", Properties("LinktabID").Title, GetType(System.Int32), Properties("LinktabID").Category, Properties("LinktabID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkElementsID", Properties("LinkElementsID").Title, GetType(System.Int32), Properties("LinkElementsID").Category, Properties("LinkElementsID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(System.Int32), Properties("LinkPortalID").Category, Properties("LinkPortalID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("ShowIcon", Properties("ShowIcon").Title, GetType(System.Int32), Properties("ShowIcon").Category, Properties("ShowIcon").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyTextSpec("DefaultIcon", Properties("DefaultIcon").Title, GetType(System.String), Properties("DefaultIcon").Category, Properties("DefaultIcon").Description, "", 400)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CalendarStyle", Properties("CalendarStyle").Title, GetType(System.Int32), Properties("CalendarStyle").Category, Properties("CalendarStyle").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyTextSpec("DateField", Properties("DateField").Title, GetType(System.String), Properties("DateField").Category, Properties("DateField").Description, "", 50)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyTextSpec("CalColor", Properties("CalColor").Title, GetType(System.String), Properties("CalColor").Category, Properties("CalColor").Description, "", 20)
                pbBag.Properties.Add(ps)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Setting the ByRef bag to Nothing means both the caller's variable and the return
                ' value report the failure.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function 'CreatePropertyBag

        ''' <summary>
        ''' Builds the same spec list, in the same order, as CreatePropertyBag. The difference is
        ''' that string fields use PropertyRoleSpec with True instead of PropertyTextSpec, and the
        ''' whole bag's IsReadOnly is set from the argument after every spec is added. ToPreviewBag
        ''' and ToPreviewBags both pass True. The key spec is read-only whatever the argument says.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Dim ps As beldaVan.Core.Support.PropertySpec

            Try
                pbBag = New beldaVan.Core.Support.PropertyBag

                ps = New beldaVan.Core.Support.PropertySpec("IDCalendarSeries", Properties("IDCalendarSeries").Title, GetType(System.Int32), Properties("IDCalendarSeries").Category, Properties("IDCalendarSeries").Description)
                ps.IsReadOnly = True
                ' Same default handling as CreatePropertyBag: DisplayProperty is copied as given,
                ' and DefaultProperty falls back to the key.
                pbBag.DisplayProperty = DisplayProperty
                If Not DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = DefaultProperty
                Else
                    pbBag.DefaultProperty = "IDCalendarSeries"
                End If
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CalendarBarID", Properties("CalendarBarID").Title, GetType(System.Int32), Properties("CalendarBarID").Category, Properties("CalendarBarID").Description)
                pbBag.Properties.Add(ps)

                ' All seven string fields in this layout get a PropertyRoleSpec with the same True
                ' argument, in place of the text specs of the editable layout.
                ps = New beldaVan.Core.Support.PropertyRoleSpec("iName", Properties("iName").Title, GetType(System.String), Properties("iName").Category, Properties("iName").Description, True)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CalendarType", Properties("CalendarType").Title, GetType(System.Int32), Properties("CalendarType").Category, Properties("CalendarType").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("UserFilter", Properties("UserFilter").Title, GetType(System.Int32), Properties("UserFilter").Category, Properties("UserFilter").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(System.Int32), Properties("numElements").Category, Properties("numElements").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(System.Int32), Properties("Filter").Category, Properties("Filter").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(System.Int32), Properties("ListType").Category, Properties("ListType").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyRoleSpec("cssHighlight", Properties("cssHighlight").Title, GetType(System.String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, True)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyRoleSpec("LinkURL", Properties("LinkURL").Title, GetType(System.String), Properties("LinkURL").Category, Properties("LinkURL").Description, True)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkType", Properties("LinkType").Title, GetType(System.Int32), Properties("LinkType").Category, Properties("LinkType").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkItemID", Properties("LinkItemID").Title, GetType(System.Int32), Properties("LinkItemID").Category, Properties("LinkItemID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(System.Boolean), Properties("LinkInternal").Category, Properties("LinkInternal").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinktabID", Properties("LinktabID").Title, GetType(System.Int32), Properties("LinktabID").Category, Properties("LinktabID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkElementsID", Properties("LinkElementsID").Title, GetType(System.Int32), Properties("LinkElementsID").Category, Properties("LinkElementsID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(System.Int32), Properties("LinkPortalID").Category, Properties("LinkPortalID").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("ShowIcon", Properties("ShowIcon").Title, GetType(System.Int32), Properties("ShowIcon").Category, Properties("ShowIcon").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyRoleSpec("DefaultIcon", Properties("DefaultIcon").Title, GetType(System.String), Properties("DefaultIcon").Category, Properties("DefaultIcon").Description, True)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertySpec("CalendarStyle", Properties("CalendarStyle").Title, GetType(System.Int32), Properties("CalendarStyle").Category, Properties("CalendarStyle").Description)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyRoleSpec("DateField", Properties("DateField").Title, GetType(System.String), Properties("DateField").Category, Properties("DateField").Description, True)
                pbBag.Properties.Add(ps)

                ps = New beldaVan.Core.Support.PropertyRoleSpec("CalColor", Properties("CalColor").Title, GetType(System.String), Properties("CalColor").Category, Properties("CalColor").Description, True)
                pbBag.Properties.Add(ps)

                ' Applied last, after all specs are added; a throw before this line sets pbBag to
                ' Nothing anyway.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the caller's variable and the return value are both Nothing, which is
                ' what ToPreviewBag and ToPreviewBags test for.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function 'CreatePreviewBag

        ''' <summary>
        ''' Registers one PropertyDefinition for each of the 26 fields, keyed by the same names used
        ''' for the DataTable columns, XML attributes and bag specs. CreatePropertyBag and
        ''' CreatePreviewBag read Title, Category and Description from these entries. Nothing in
        ''' this class calls it directly.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDCalendarSeries", New beldaVan.Core.Support.PropertyDefinition("IDCalendarSeries"))
            Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("CalendarBarID", New beldaVan.Core.Support.PropertyDefinition("CalendarBarID"))
            Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName"))
            Properties.Add("CalendarType", New beldaVan.Core.Support.PropertyDefinition("CalendarType"))
            Properties.Add("UserFilter", New beldaVan.Core.Support.PropertyDefinition("UserFilter"))
            Properties.Add("numElements", New beldaVan.Core.Support.PropertyDefinition("numElements"))
            Properties.Add("Filter", New beldaVan.Core.Support.PropertyDefinition("Filter"))
            Properties.Add("ListType", New beldaVan.Core.Support.PropertyDefinition("ListType"))
            Properties.Add("cssHighlight", New beldaVan.Core.Support.PropertyDefinition("cssHighlight"))
            Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
            Properties.Add("LinkURL", New beldaVan.Core.Support.PropertyDefinition("LinkURL"))
            Properties.Add("LinkType", New beldaVan.Core.Support.PropertyDefinition("LinkType"))
            Properties.Add("LinkItemID", New beldaVan.Core.Support.PropertyDefinition("LinkItemID"))
            Properties.Add("LinkInternal", New beldaVan.Core.Support.PropertyDefinition("LinkInternal"))
            Properties.Add("LinktabID", New beldaVan.Core.Support.PropertyDefinition("LinktabID"))
            Properties.Add("LinkElementsID", New beldaVan.Core.Support.PropertyDefinition("LinkElementsID"))
            Properties.Add("LinkPortalID", New beldaVan.Core.Support.PropertyDefinition("LinkPortalID"))
            Properties.Add("ShowIcon", New beldaVan.Core.Support.PropertyDefinition("ShowIcon"))
            Properties.Add("DefaultIcon", New beldaVan.Core.Support.PropertyDefinition("DefaultIcon"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
            Properties.Add("CalendarStyle", New beldaVan.Core.Support.PropertyDefinition("CalendarStyle"))
            Properties.Add("DateField", New beldaVan.Core.Support.PropertyDefinition("DateField"))
            Properties.Add("CalColor", New beldaVan.Core.Support.PropertyDefinition("CalColor"))
        End Sub 'LoadProperties

        #End Region

        #Region "IConvertible"

        ''' <summary>
        ''' Reports Object because the instance is not a primitive type. The conversions below all
        ''' take their value from the id, except ToDateTime.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return System.TypeCode.Object
        End Function 'GetTypeCode

        ''' <summary>
        ''' Any positive id is True; zero, which is the starting id, and negative ids are False. The
        ''' provider argument is ignored here and in every conversion below.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDCalendarSeries > 0 Then
                Return True
            Else
                Return False
            End If
        End Function 'ToBoolean

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 cannot
        ''' convert.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDCalendarSeries)
        End Function 'ToByte

        ''' <summary>
        ''' Convert.ToChar gives the character with the id as its code unit and throws
        ''' OverflowException for negative ids or ids above 65535.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDCalendarSeries)
        End Function 'ToChar

        ''' <summary>
        ''' The only conversion not taken from the id: it returns LastUpdated, so
        ''' Convert.ToDateTime(series) gives the last update time.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function 'ToDateTime

        ''' <summary>
        ''' Every Integer id fits a Decimal exactly, so this conversion cannot overflow.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDCalendarSeries)
        End Function 'ToDecimal

        ''' <summary>
        ''' Every Integer fits exactly in a Double, so the id comes back unchanged.
        ''' </summary>
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDCalendarSeries)
        End Function 'ToDouble

        ''' <summary>
        ''' Ids outside the Int16 range, such as 40000, throw OverflowException.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDCalendarSeries)
        End Function 'ToInt16

        ''' <summary>
        ''' Returns the id directly with no conversion; Convert.ToInt32(series) ends here.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDCalendarSeries
        End Function 'ToInt32

        ''' <summary>
        ''' Widening from Integer, so every id converts without loss.
        ''' </summary>
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDCalendarSeries)
        End Function 'ToInt64

        ''' <summary>
        ''' Only ids from -128 to 127 convert; anything else throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDCalendarSeries)
        End Function 'ToSByte

        ''' <summary>
        ''' Single holds integers exactly only up to 16777216, so id 16777217 comes back as
        ''' 16777216.
        ''' </summary>
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDCalendarSeries)
        End Function 'ToSingle

        ''' <summary>
        ''' Gives the same text as the parameterless ToString, for example "42" for id 42.
        ''' </summary>
        Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDCalendarSeries)
        End Function 'ToString

        ''' <summary>
        ''' ChangeType converts the boxed id, so asking for String gives "42", while asking for
        ''' DateTime throws InvalidCastException, unlike ToDateTime, which returns LastUpdated.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDCalendarSeries, conversionType)
        End Function 'ToType

        ''' <summary>
        ''' Negative ids throw OverflowException here and in the other two unsigned conversions, and
        ''' ids above 65535 also throw for UInt16.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDCalendarSeries)
        End Function 'ToUInt16

        ''' <summary>
        ''' Non-negative ids convert unchanged, since UInt32 covers the whole positive Integer
        ''' range.
        ''' </summary>
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDCalendarSeries)
        End Function 'ToUInt32

        ''' <summary>
        ''' As with UInt32, only the sign matters: any id of zero or more converts.
        ''' </summary>
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDCalendarSeries)
        End Function 'ToUInt64

        #End Region

    End Class 'CalendarSeries

End Namespace
