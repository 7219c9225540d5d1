' Holds one record of integer, date, Boolean and string settings keyed by IDCalendarBar, and
' converts it to and from DataSet rows, PropertyBag objects and XML attributes. The public setters
' send each real change through PropertyChange, set _IsDirty and rerun Validate. The full
' constructor, Fill, FromDataSet and the this-object branch of FromPropertyBag instead write the
' private fields directly, with no change notification. CreateDataset defines the table that
' ToDataSet fills and FromDataSet reads. The two bag builders take each property's title, category
' and description from the definitions LoadProperties registers, so a field's name string must
' agree across all of these. The key alone drives equality, ToString and, apart from ToDateTime,
' the IConvertible conversions.
#Region " Namespaces "
Imports System
Imports System.Xml
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Cache
#End Region

#Region " Transport "
Namespace Transport
#Region " Class "

    ''' <summary>
    ''' Serializable lets the runtime formatter copy the private fields, and XmlRoot names the
    ''' element that XmlSerializer writes. Every property declared here except ID carries
    ''' XmlAttribute, so a serialized record is a single CalendarBar element whose data sits in
    ''' attributes. XmlSerializer rebuilds an instance with the parameterless constructor and then
    ''' assigns the properties one by one. Deserializing therefore runs the setters, and any value
    ''' that differs from the field default goes through PropertyChange and leaves the object dirty.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRootAttribute("CalendarBar")> _
    Public Class CalendarBar
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region " Private Members "

        ''' <summary>
        ''' _IDCalendarBar is the record key. ID and IDCalendarBar read it, Equals compares only it,
        ''' both ToString overloads return it, and the IConvertible members other than ToDateTime
        ''' convert it. CreateDataset makes its column the primary key. It starts at 0, so an
        ''' instance that has not been loaded reports ID 0.
        ''' </summary>
        Private _IDCalendarBar As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' _CreatedDate, _startDate and _endDate start at midnight on 1 January 1970 rather than
        ''' DateTime.MinValue, so code that must tell an unloaded date from a real one has to
        ''' compare against that value. The setters compare dates with =, which looks only at ticks
        ''' and ignores Kind, so a value that differs only in Kind is not treated as a change.
        ''' </summary>
        Private _CreatedDate As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        ''' <summary>
        ''' String fields start as empty strings, not Nothing. VB string equality treats Nothing and
        ''' the empty string as equal, so assigning Nothing to a field that is still empty is not
        ''' seen as a change: the field keeps its empty string and the object is not marked dirty.
        ''' </summary>
        Private _iName As String = ""
        Private _Title As String = ""
        Private _PortalID As Integer = 0
        Private _CalendarTypeID As Integer = 0
        ''' <summary>
        ''' _ShowTitle is an Integer, while the Display flags below are Booleans. Nothing in this
        ''' class limits its range, and it travels unchanged through an Int32 DataSet column and an
        ''' Integer bag spec.
        ''' </summary>
        Private _ShowTitle As Integer = 0
        Private _startDate As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Private _endDate As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Private _dayOfWeek As Integer = 0
        Private _cGridLines As Integer = 0
        Private _cVisibleDay As Integer = 0
        Private _cNextPrev As Integer = 0
        Private _cTitle As Integer = 0
        Private _cPreset As Integer = 0
        ''' <summary>
        ''' The Boolean fields have no initializer and so start False, which is the value the
        ''' Boolean setters compare against. When a fresh instance is filled through its setters, it
        ''' marks itself dirty for a flag only if the incoming value is True.
        ''' </summary>
        Private _DisplayTitle As Boolean
        Private _DisplayFooter As Boolean
        Private _DisplayNextPrev As Boolean
        Private _DisplayMonth As Boolean
        Private _DisplayYear As Boolean
        Private _WeekendDayStyle As String = ""
        Private _DayStyle As String = ""
        Private _OtherMonthDayStyle As String = ""
        Private _TitleStyle As String = ""
        Private _FooterStyle As String = ""
        Private _TodayDayStyle As String = ""
        Private _SelectedDayStyle As String = ""
        Private _NextPrevStyle As String = ""
        Private _DayHeaderStyle As String = ""
        Private _DropDownStyle As String = ""
        Private _AppendVars As String = ""
        Private _LinkURL As String = ""
        Private _LinkInternal As Boolean
        ''' <summary>
        ''' _LinktabID, _LinkElementsID and _LinkPortalID are plain integers that start at 0. No
        ''' code here ties them to _LinkInternal or _LinkURL, so any combination can be stored.
        ''' FromPropertyBag reads all three through RawValue.ToInt32 rather than Value.
        ''' </summary>
        Private _LinktabID As Integer = 0
        Private _LinkElementsID As Integer = 0
        Private _LinkPortalID As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' _LastUpdated takes Now when the instance is built, so an object from the parameterless
        ''' or cache constructor carries its creation time on the local clock. The full constructor,
        ''' Fill, FromDataSet and FromPropertyBag overwrite it. ToDateTime returns this field rather
        ''' than the key.
        ''' </summary>
        Private _LastUpdated As DateTime = Now

#End Region

#Region " Public Overrides Methods "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' This function will perform business rule validation
        ''' </summary>
        ''' <remarks>
        ''' All business rules should run through this function - to ensure the object
        ''' is always in a valid state.
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Overrides Sub Validate()
            ' Validate performs no checks and sets _Valid to True unconditionally, so the object
            ' reports itself valid whatever its contents. A rule added here would run on every
            ' setter that accepts a change and at the end of both full-value initializers, the
            ' full constructor and Fill. It would not run after FromDataSet's single-row load or
            ' the this-object branch of FromPropertyBag, because those write fields without
            ' calling Validate.
            _Valid = True
        End Sub

#End Region

#Region " Constructors "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Creates a new empty instance of the <see cref="CalendarBar"></see> object.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Sub New()
            ' The same "CalendarBar" literal also names the XML root element and the DataSet
            ' table, and these three uses are independent. Changing one spelling does not change
            ' the others.
            MyBase.New("CalendarBar")
            ' Validate runs after the field initializers, so a default instance is valid with ID
            ' 0, empty strings, False flags and 1970 dates. FromDataSet and FromPropertyBag create
            ' their new instances through this constructor before filling them.
            Validate()
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Creates a new empty instance of the <see cref="CalendarBar"></see> object
        ''' Using the specified Cache Manager
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByRef aCache As CacheManager)
            ' aCache is declared ByRef but is never assigned. The constructor only reads the
            ' reference.
            MyBase.New("CalendarBar")
            ' The caller's CacheManager reference is stored in the inherited Cache member, so this
            ' instance shares the caller's cache object rather than getting a new one.
            Cache = aCache
            Validate()
        End Sub

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Creates a new instance of the <see cref="CalendarBar"></see> object
        ''' based upon the passed in property values
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        Public Sub New(ByVal IDCalendarBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal PortalID As Integer, ByVal CalendarTypeID As Integer, ByVal ShowTitle As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal dayOfWeek As Integer, ByVal cGridLines As Integer, ByVal cVisibleDay As Integer, ByVal cNextPrev As Integer, ByVal cTitle As Integer, ByVal cPreset As Integer, ByVal DisplayTitle As Boolean, ByVal DisplayFooter As Boolean, ByVal DisplayNextPrev As Boolean, ByVal DisplayMonth As Boolean, ByVal DisplayYear As Boolean, ByVal WeekendDayStyle As String, ByVal DayStyle As String, ByVal OtherMonthDayStyle As String, ByVal TitleStyle As String, ByVal FooterStyle As String, ByVal TodayDayStyle As String, ByVal SelectedDayStyle As String, ByVal NextPrevStyle As String, ByVal DayHeaderStyle As String, ByVal DropDownStyle As String, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime)
            ' Assigns the fields straight from the arguments in declaration order, bypassing the
            ' property setters, so no PropertyChange call is made and _IsDirty is not touched. The
            ' argument order must match Fill and the Fill call in FromDataSet. Swapping two
            ' arguments of the same type, such as startDate and endDate, still compiles but stores
            ' the two values crosswise.
            MyBase.New("CalendarBar")
            _IDCalendarBar = IDCalendarBar
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _iName = iName
            _Title = Title
            _PortalID = PortalID
            _CalendarTypeID = CalendarTypeID
            _ShowTitle = ShowTitle
            _startDate = startDate
            _endDate = endDate
            _dayOfWeek = dayOfWeek
            _cGridLines = cGridLines
            _cVisibleDay = cVisibleDay
            _cNextPrev = cNextPrev
            _cTitle = cTitle
            _cPreset = cPreset
            _DisplayTitle = DisplayTitle
            _DisplayFooter = DisplayFooter
            _DisplayNextPrev = DisplayNextPrev
            _DisplayMonth = DisplayMonth
            _DisplayYear = DisplayYear
            _WeekendDayStyle = WeekendDayStyle
            _DayStyle = DayStyle
            _OtherMonthDayStyle = OtherMonthDayStyle
            _TitleStyle = TitleStyle
            _FooterStyle = FooterStyle
            _TodayDayStyle = TodayDayStyle
            _SelectedDayStyle = SelectedDayStyle
            _NextPrevStyle = NextPrevStyle
            _DayHeaderStyle = DayHeaderStyle
            _DropDownStyle = DropDownStyle
            _AppendVars = AppendVars
            _LinkURL = LinkURL
            _LinkInternal = LinkInternal
            _LinktabID = LinktabID
            _LinkElementsID = LinkElementsID
            _LinkPortalID = LinkPortalID
            _Release = Release
            _LastUpdated = LastUpdated
            ' Validate is called only after every field is assigned, so a future rule that
            ' compares fields, such as startDate against endDate, sees the complete new record.
            Validate()
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Helper function to allow user to populate using property names
        ''' </summary>
        ''' <param name="IDCalendarBar">The IDCalendarBar</param>
        ''' <param name="CreatedByUsersID">The CreatedByUsersID</param>
        ''' <param name="CreatedDate">The CreatedDate</param>
        ''' <param name="iName">The iName</param>
        ''' <param name="Title">The Title</param>
        ''' <param name="PortalID">The PortalID</param>
        ''' <param name="CalendarTypeID">The CalendarTypeID</param>
        ''' <param name="ShowTitle">The ShowTitle</param>
        ''' <param name="startDate">The startDate</param>
        ''' <param name="endDate">The endDate</param>
        ''' <param name="dayOfWeek">The dayOfWeek</param>
        ''' <param name="cGridLines">The cGridLines</param>
        ''' <param name="cVisibleDay">The cVisibleDay</param>
        ''' <param name="cNextPrev">The cNextPrev</param>
        ''' <param name="cTitle">The cTitle</param>
        ''' <param name="cPreset">The cPreset</param>
        ''' <param name="DisplayTitle">The DisplayTitle</param>
        ''' <param name="DisplayFooter">The DisplayFooter</param>
        ''' <param name="DisplayNextPrev">The DisplayNextPrev</param>
        ''' <param name="DisplayMonth">The DisplayMonth</param>
        ''' <param name="DisplayYear">The DisplayYear</param>
        ''' <param name="WeekendDayStyle">The WeekendDayStyle</param>
        ''' <param name="DayStyle">The DayStyle</param>
        ''' <param name="OtherMonthDayStyle">The OtherMonthDayStyle</param>
        ''' <param name="TitleStyle">The TitleStyle</param>
        ''' <param name="FooterStyle">The FooterStyle</param>
        ''' <param name="TodayDayStyle">The TodayDayStyle</param>
        ''' <param name="SelectedDayStyle">The SelectedDayStyle</param>
        ''' <param name="NextPrevStyle">The NextPrevStyle</param>
        ''' <param name="DayHeaderStyle">The DayHeaderStyle</param>
        ''' <param name="DropDownStyle">The DropDownStyle</param>
        ''' <param name="AppendVars">The AppendVars</param>
        ''' <param name="LinkURL">The LinkURL</param>
        ''' <param name="LinkInternal">The LinkInternal</param>
        ''' <param name="LinktabID">The LinktabID</param>
        ''' <param name="LinkElementsID">The LinkElementsID</param>
        ''' <param name="LinkPortalID">The LinkPortalID</param>
        ''' <param name="Release">The Release</param>
        ''' <param name="LastUpdated">The LastUpdated</param>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Sub Fill(ByVal IDCalendarBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal PortalID As Integer, ByVal CalendarTypeID As Integer, ByVal ShowTitle As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal dayOfWeek As Integer, ByVal cGridLines As Integer, ByVal cVisibleDay As Integer, ByVal cNextPrev As Integer, ByVal cTitle As Integer, ByVal cPreset As Integer, ByVal DisplayTitle As Boolean, ByVal DisplayFooter As Boolean, ByVal DisplayNextPrev As Boolean, ByVal DisplayMonth As Boolean, ByVal DisplayYear As Boolean, ByVal WeekendDayStyle As String, ByVal DayStyle As String, ByVal OtherMonthDayStyle As String, ByVal TitleStyle As String, ByVal FooterStyle As String, ByVal TodayDayStyle As String, ByVal SelectedDayStyle As String, ByVal NextPrevStyle As String, ByVal DayHeaderStyle As String, ByVal DropDownStyle As String, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime)
            ' Fill repeats the full constructor's assignments on an existing instance and also
            ' writes fields directly, with no PropertyChange call and no change to _IsDirty.
            ' FromDataSet uses it to populate the array elements it creates. Existing values are
            ' overwritten, including the _LastUpdated taken from Now at construction.
            _IDCalendarBar = IDCalendarBar
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _iName = iName
            _Title = Title
            _PortalID = PortalID
            _CalendarTypeID = CalendarTypeID
            _ShowTitle = ShowTitle
            _startDate = startDate
            _endDate = endDate
            _dayOfWeek = dayOfWeek
            _cGridLines = cGridLines
            _cVisibleDay = cVisibleDay
            _cNextPrev = cNextPrev
            _cTitle = cTitle
            _cPreset = cPreset
            _DisplayTitle = DisplayTitle
            _DisplayFooter = DisplayFooter
            _DisplayNextPrev = DisplayNextPrev
            _DisplayMonth = DisplayMonth
            _DisplayYear = DisplayYear
            _WeekendDayStyle = WeekendDayStyle
            _DayStyle = DayStyle
            _OtherMonthDayStyle = OtherMonthDayStyle
            _TitleStyle = TitleStyle
            _FooterStyle = FooterStyle
            _TodayDayStyle = TodayDayStyle
            _SelectedDayStyle = SelectedDayStyle
            _NextPrevStyle = NextPrevStyle
            _DayHeaderStyle = DayHeaderStyle
            _DropDownStyle = DropDownStyle
            _AppendVars = AppendVars
            _LinkURL = LinkURL
            _LinkInternal = LinkInternal
            _LinktabID = LinktabID
            _LinkElementsID = LinkElementsID
            _LinkPortalID = LinkPortalID
            _Release = Release
            _LastUpdated = LastUpdated
            ' As in the constructor, validation comes after the last assignment, so it sees the
            ' whole new record rather than a mix of old and new fields.
            Validate()
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' The to string method is overloaded to provide a string representation of 
        ''' the value for this object.  This is particularly useful for custom fields
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Overloads Function ToString() As String
            ' Returns the key as text: an instance with ID 42 gives "42", and an unsaved instance
            ' gives "0". ToString(provider) produces the same text.
            Return _IDCalendarBar.ToString
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' This function is overriden to provide a correct comparison of two objects 
        ''' This is particularly useful for custom fields
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' ----------------------------------------------------------------------------- 
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Equality first requires exactly the same runtime type. An instance of a subclass
            ' therefore never equals a CalendarBar, even with the same ID, and Nothing gives
            ' False.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            Else
                ' Only the key is compared. Two records with ID 5 but different titles are equal,
                ' and two unsaved instances are equal because both have ID 0. The CType cannot
                ' fail here because the type check above has already matched.
                Return (CType(obj, CalendarBar).IDCalendarBar = IDCalendarBar)
            End If
        End Function

#End Region

#Region " Public Properties "
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' The IDCalendarBar ID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Overrides Property ID() As Integer
            Get
                ' ID overrides the base key property and reads the same field as IDCalendarBar. It
                ' is hidden from the designer and from XML, so the key is serialized only once,
                ' through the IDCalendarBar attribute.
                Return _IDCalendarBar
            End Get
            Set(ByVal Value As Integer)
                ' If the value is unchanged the setter does nothing: assigning 7 to an instance
                ' that already holds 7 neither calls PropertyChange nor marks the object dirty.
                If Value <> _IDCalendarBar Then
                    Dim handled As Boolean = False
                    ' PropertyChange receives the name "IDCalendarBar" even though this is the ID
                    ' setter. Listeners therefore see one name whichever of the two key properties
                    ' was assigned.
                    PropertyChange(Me, "IDCalendarBar", Value, _IDCalendarBar, handled)
                    ' handled starts False and is checked after the call. If it comes back True,
                    ' the assignment is skipped: the old ID, the dirty flag and validity all stay
                    ' as they were, and whatever set handled takes over the change.
                    If Not handled Then
                        ' The dirty flag is set before the field changes. Nothing in this class
                        ' sets it back to False.
                        _IsDirty = True
                        _IDCalendarBar = Value

                        ' Revalidating after each accepted change keeps _Valid in step with the
                        ' fields. The same three steps, mark dirty, store and validate, appear in
                        ' every setter below.
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' The IDCalendarBar ID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.ComponentModel.Description("The unique id assigned to the record")> _
        <System.Xml.Serialization.XmlAttributeAttribute("IDCalendarBar")> _
        Public Property IDCalendarBar() As Integer
            Get
                Return _IDCalendarBar
            End Get
            Set(ByVal Value As Integer)
                ' The setter delegates to ID, so both key properties share one change path: the
                ' same comparison, the same PropertyChange name, the same dirty flag and the same
                ' validation. FromPropertyBag's reference branch assigns the key here, which ends
                ' in the ID setter.
                ID = Value
            End Set
        End Property
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the UsersID of the user who created this record.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID")> _
        <System.ComponentModel.Description("")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' CreatedByUsersID has no range rule, and 0, its starting value, is stored like
                ' any other number. Both bag builders build this field as a PropertyUserSpec
                ' rather than a plain PropertySpec, and FromPropertyBag reads it through
                ' RawValue.ToInt32.
                If Value <> _CreatedByUsersID Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, handled)
                    If Not handled Then
                        _IsDirty = True
                        _CreatedByUsersID = Value

                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DateTime of when this record was created
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate")> _
        <System.ComponentModel.Description("")> _
        Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                ' The = comparison on DateTime checks ticks only, so a value with the same ticks
                ' as the stored one but a different Kind is not treated as a change. Nothing sets
                ' CreatedDate automatically; it stays at the 1970 default until it is assigned or
                ' loaded.
                If Not Value = _CreatedDate Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, handled)
                    If Not handled Then
                        _IsDirty = True
                        _CreatedDate = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the iName of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("iName")> _
                <System.ComponentModel.Description("")> _
        Public Property iName() As String
            Get
                Return _iName
            End Get
            Set(ByVal Value As String)
                ' Assigning Nothing while the field is empty is ignored, because Nothing and ""
                ' compare equal. Assigning Nothing while the field holds text does store Nothing.
                ' String comparison follows the project's Option Compare setting: under Text, a
                ' change of letter case alone is also ignored and not stored.
                If Not Value = _iName Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "iName", Value, _iName, handled)
                    If Not handled Then
                        _IsDirty = True
                        _iName = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the Title of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("Title")> _
        <System.ComponentModel.Description("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' ToPreviewBags uses the Title column of a DataSet row as the fallback Hashtable
                ' value for a record; it reads the row, not this field.
                If Not Value = _Title Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, handled)
                    If Not handled Then
                        _IsDirty = True
                        _Title = Value

                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the PortalID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("PortalID")> _
        <System.ComponentModel.Description("")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' PortalID is not checked against LinkPortalID or anything else. FromPropertyBag
                ' reads it through RawValue.ToInt32, whereas most fields take Value directly.
                If Value <> _PortalID Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, handled)
                    If Not handled Then
                        _IsDirty = True
                        _PortalID = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the CalendarTypeID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("CalendarTypeID")> _
        <System.ComponentModel.Description("")> _
        Public Property CalendarTypeID() As Integer
            Get
                Return _CalendarTypeID
            End Get
            Set(ByVal Value As Integer)
                ' Any integer is accepted. The value passes through the DataSet as an Int32 column
                ' and through the bags as a plain Integer PropertySpec, with no list of allowed
                ' values anywhere in this class.
                If Value <> _CalendarTypeID Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "CalendarTypeID", Value, _CalendarTypeID, handled)
                    If Not handled Then
                        _IsDirty = True
                        _CalendarTypeID = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the ShowTitle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("ShowTitle")> _
        <System.ComponentModel.Description("")> _
        Public Property ShowTitle() As Integer
            Get
                Return _ShowTitle
            End Get
            Set(ByVal Value As Integer)
                ' ShowTitle has no range rule, so 1 and 2 are distinct values that each count as a
                ' change. It is not linked to DisplayTitle, which is a separate Boolean and does
                ' not change when ShowTitle does.
                If Value <> _ShowTitle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "ShowTitle", Value, _ShowTitle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _ShowTitle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the startDate of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("startDate")> _
                <System.ComponentModel.Description("")> _
        Public Property startDate() As DateTime
            Get
                Return _startDate
            End Get
            Set(ByVal Value As DateTime)
                ' No rule compares startDate with endDate, so a start later than the end is stored
                ' and still passes Validate. FromPropertyBag's reference branch assigns startDate
                ' before endDate, so any listener that reads the other date sees the old end date
                ' at this point.
                If Not Value = _startDate Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "startDate", Value, _startDate, handled)
                    If Not handled Then
                        _IsDirty = True
                        _startDate = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the endDate of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("endDate")> _
                <System.ComponentModel.Description("")> _
        Public Property endDate() As DateTime
            Get
                Return _endDate
            End Get
            Set(ByVal Value As DateTime)
                ' Like startDate, endDate defaults to 1 January 1970. An instance whose end date
                ' was never loaded holds that date rather than an empty value, and ToDataSet
                ' exports it as a real date.
                If Not Value = _endDate Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "endDate", Value, _endDate, handled)
                    If Not handled Then
                        _IsDirty = True
                        _endDate = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the dayOfWeek of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("dayOfWeek")> _
                <System.ComponentModel.Description("")> _
        Public Property dayOfWeek() As Integer
            Get
                Return _dayOfWeek
            End Get
            Set(ByVal Value As Integer)
                ' dayOfWeek is an Integer, not System.DayOfWeek, and nothing checks its range, so
                ' 0, 7 and -1 are all stored. XML attribute names are case-sensitive, so the
                ' serialized attribute has to keep the exact spelling dayOfWeek.
                If Value <> _dayOfWeek Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "dayOfWeek", Value, _dayOfWeek, handled)
                    If Not handled Then
                        _IsDirty = True
                        _dayOfWeek = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the cGridLines of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("cGridLines")> _
                <System.ComponentModel.Description("")> _
        Public Property cGridLines() As Integer
            Get
                Return _cGridLines
            End Get
            Set(ByVal Value As Integer)
                ' cGridLines and the other c-prefixed fields below are plain Integers with no
                ' range rule. Each reports its change to PropertyChange under its own name, so
                ' listeners can tell them apart by that string.
                If Value <> _cGridLines Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "cGridLines", Value, _cGridLines, handled)
                    If Not handled Then
                        _IsDirty = True
                        _cGridLines = Value

                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the cVisibleDay of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("cVisibleDay")> _
                <System.ComponentModel.Description("")> _
        Public Property cVisibleDay() As Integer
            Get
                Return _cVisibleDay
            End Get
            Set(ByVal Value As Integer)
                ' Validate ignores this value, so a negative number is accepted and round-trips
                ' unchanged through ToDataSet, FromDataSet and the bags.
                If Value <> _cVisibleDay Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "cVisibleDay", Value, _cVisibleDay, handled)
                    If Not handled Then
                        _IsDirty = True
                        _cVisibleDay = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the cNextPrev of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("cNextPrev")> _
                <System.ComponentModel.Description("")> _
        Public Property cNextPrev() As Integer
            Get
                Return _cNextPrev
            End Get
            Set(ByVal Value As Integer)
                ' cNextPrev is independent of the DisplayNextPrev flag and the NextPrevStyle
                ' string. Changing one of them does not update the others, and each change raises
                ' its own PropertyChange.
                If Value <> _cNextPrev Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "cNextPrev", Value, _cNextPrev, handled)
                    If Not handled Then
                        _IsDirty = True
                        _cNextPrev = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the cTitle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("cTitle")> _
                <System.ComponentModel.Description("")> _
        Public Property cTitle() As Integer
            Get
                Return _cTitle
            End Get
            Set(ByVal Value As Integer)
                ' cTitle is separate from Title, ShowTitle, DisplayTitle and TitleStyle. Assigning
                ' one of these leaves the rest untouched.
                If Value <> _cTitle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "cTitle", Value, _cTitle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _cTitle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the cPreset of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("cPreset")> _
                <System.ComponentModel.Description("")> _
        Public Property cPreset() As Integer
            Get
                Return _cPreset
            End Get
            Set(ByVal Value As Integer)
                ' Setting cPreset changes only this field. Nothing here applies a preset to the
                ' style strings or flags, so they keep their values until they are assigned
                ' separately.
                If Value <> _cPreset Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "cPreset", Value, _cPreset, handled)
                    If Not handled Then
                        _IsDirty = True
                        _cPreset = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DisplayTitle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DisplayTitle")> _
                <System.ComponentModel.Description("")> _
        Public Property DisplayTitle() As Boolean
            Get
                Return _DisplayTitle
            End Get
            Set(ByVal Value As Boolean)
                ' Boolean setters compare with <>, so assigning False to a fresh instance is not a
                ' change, while assigning True is.
                If Value <> _DisplayTitle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DisplayTitle", Value, _DisplayTitle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DisplayTitle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DisplayFooter of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DisplayFooter")> _
                <System.ComponentModel.Description("")> _
        Public Property DisplayFooter() As Boolean
            Get
                Return _DisplayFooter
            End Get
            Set(ByVal Value As Boolean)
                ' FromDataSet converts this column back with CBool. In a table built elsewhere
                ' that stores numbers, 0 therefore loads as False and any non-zero value as True.
                If Value <> _DisplayFooter Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DisplayFooter", Value, _DisplayFooter, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DisplayFooter = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DisplayNextPrev of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DisplayNextPrev")> _
                <System.ComponentModel.Description("")> _
        Public Property DisplayNextPrev() As Boolean
            Get
                Return _DisplayNextPrev
            End Get
            Set(ByVal Value As Boolean)
                ' Like the other Display flags, this one starts False, so ToDataSet on an unloaded
                ' instance writes False for it.
                If Value <> _DisplayNextPrev Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DisplayNextPrev", Value, _DisplayNextPrev, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DisplayNextPrev = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DisplayMonth of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DisplayMonth")> _
                <System.ComponentModel.Description("")> _
        Public Property DisplayMonth() As Boolean
            Get
                Return _DisplayMonth
            End Get
            Set(ByVal Value As Boolean)
                ' DisplayMonth and DisplayYear are separate flags. Setting one leaves the other
                ' unchanged, and nothing stops both from being True or both False.
                If Value <> _DisplayMonth Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DisplayMonth", Value, _DisplayMonth, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DisplayMonth = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DisplayYear of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DisplayYear")> _
                <System.ComponentModel.Description("")> _
        Public Property DisplayYear() As Boolean
            Get
                Return _DisplayYear
            End Get
            Set(ByVal Value As Boolean)
                ' In the preview bag this flag stays a plain PropertySpec. Only the string fields
                ' change spec type between the two bag builders.
                If Value <> _DisplayYear Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DisplayYear", Value, _DisplayYear, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DisplayYear = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the WeekendDayStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("WeekendDayStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property WeekendDayStyle() As String
            Get
                Return _WeekendDayStyle
            End Get
            Set(ByVal Value As String)
                ' The setter has no length or format check and stores the text exactly as given.
                ' Leading or trailing spaces make a value differ from an otherwise equal one, so
                ' they count as a change.
                If Not Value = _WeekendDayStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "WeekendDayStyle", Value, _WeekendDayStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _WeekendDayStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DayStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DayStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property DayStyle() As String
            Get
                Return _DayStyle
            End Get
            Set(ByVal Value As String)
                ' Under the default binary comparison, changing the case of a single letter counts
                ' as a change: it is stored and the object is marked dirty.
                If Not Value = _DayStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DayStyle", Value, _DayStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DayStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the OtherMonthDayStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("OtherMonthDayStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property OtherMonthDayStyle() As String
            Get
                Return _OtherMonthDayStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _OtherMonthDayStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "OtherMonthDayStyle", Value, _OtherMonthDayStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _OtherMonthDayStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the TitleStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("TitleStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property TitleStyle() As String
            Get
                Return _TitleStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _TitleStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "TitleStyle", Value, _TitleStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _TitleStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the FooterStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("FooterStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property FooterStyle() As String
            Get
                Return _FooterStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _FooterStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "FooterStyle", Value, _FooterStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _FooterStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the TodayDayStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("TodayDayStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property TodayDayStyle() As String
            Get
                Return _TodayDayStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _TodayDayStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "TodayDayStyle", Value, _TodayDayStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _TodayDayStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the SelectedDayStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("SelectedDayStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property SelectedDayStyle() As String
            Get
                Return _SelectedDayStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _SelectedDayStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "SelectedDayStyle", Value, _SelectedDayStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _SelectedDayStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the NextPrevStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("NextPrevStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property NextPrevStyle() As String
            Get
                Return _NextPrevStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _NextPrevStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "NextPrevStyle", Value, _NextPrevStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _NextPrevStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DayHeaderStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DayHeaderStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property DayHeaderStyle() As String
            Get
                Return _DayHeaderStyle
            End Get
            Set(ByVal Value As String)
                If Not Value = _DayHeaderStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DayHeaderStyle", Value, _DayHeaderStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DayHeaderStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the DropDownStyle of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("DropDownStyle")> _
                <System.ComponentModel.Description("")> _
        Public Property DropDownStyle() As String
            Get
                Return _DropDownStyle
            End Get
            Set(ByVal Value As String)
                ' The string literals, not the property name, tie this field to its DataSet
                ' column, bag entry and XML attribute. Renaming the property leaves those names as
                ' they are.
                If Not Value = _DropDownStyle Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "DropDownStyle", Value, _DropDownStyle, handled)
                    If Not handled Then
                        _IsDirty = True
                        _DropDownStyle = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the AppendVars of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("AppendVars")> _
                <System.ComponentModel.Description("")> _
        Public Property AppendVars() As String
            Get
                Return _AppendVars
            End Get
            Set(ByVal Value As String)
                ' AppendVars is stored as given. No escaping happens here, and it is not combined
                ' with LinkURL anywhere in this class.
                If Not Value = _AppendVars Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "AppendVars", Value, _AppendVars, handled)
                    If Not handled Then
                        _IsDirty = True
                        _AppendVars = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the LinkURL of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("LinkURL")> _
                <System.ComponentModel.Description("")> _
        Public Property LinkURL() As String
            Get
                Return _LinkURL
            End Get
            Set(ByVal Value As String)
                ' LinkURL is not checked for form here, and setting LinkInternal does not clear
                ' it. The editable bag builds it with a trailing argument of 400, larger than any
                ' other string field.
                If Not Value = _LinkURL Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "LinkURL", Value, _LinkURL, handled)
                    If Not handled Then
                        _IsDirty = True
                        _LinkURL = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the LinkInternal of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("LinkInternal")> _
                <System.ComponentModel.Description("")> _
        Public Property LinkInternal() As Boolean
            Get
                Return _LinkInternal
            End Get
            Set(ByVal Value As Boolean)
                ' LinkInternal is stored independently of LinkURL and the Link IDs. Flipping the
                ' flag does not clear the target that is no longer in use.
                If Value <> _LinkInternal Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "LinkInternal", Value, _LinkInternal, handled)
                    If Not handled Then
                        _IsDirty = True
                        _LinkInternal = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the LinktabID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("LinktabID")> _
                <System.ComponentModel.Description("")> _
        Public Property LinktabID() As Integer
            Get
                Return _LinktabID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LinktabID Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "LinktabID", Value, _LinktabID, handled)
                    If Not handled Then
                        _IsDirty = True
                        _LinktabID = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the LinkElementsID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("LinkElementsID")> _
                <System.ComponentModel.Description("")> _
        Public Property LinkElementsID() As Integer
            Get
                Return _LinkElementsID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LinkElementsID Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "LinkElementsID", Value, _LinkElementsID, handled)
                    If Not handled Then
                        _IsDirty = True
                        _LinkElementsID = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the LinkPortalID of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("LinkPortalID")> _
                <System.ComponentModel.Description("")> _
        Public Property LinkPortalID() As Integer
            Get
                Return _LinkPortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LinkPortalID Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "LinkPortalID", Value, _LinkPortalID, handled)
                    If Not handled Then
                        _IsDirty = True
                        _LinkPortalID = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        '''-----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the Release of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------
        <System.Xml.Serialization.XmlAttributeAttribute("Release")> _
                <System.ComponentModel.Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                ' Release is an ordinary Integer. Nothing increments it when other properties
                ' change, so it moves only when it is assigned or loaded.
                If Value <> _Release Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, handled)
                    If Not handled Then
                        _IsDirty = True
                        _Release = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Stores the LastUpdated of this CalendarBar
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        <System.ComponentModel.Description("The last time the record was updated")> _
        <System.Xml.Serialization.XmlAttributeAttribute("LastUpdated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' Changing other properties does not refresh LastUpdated. It changes only when
                ' assigned, loaded, or taken from Now at construction. Assigning a different time
                ' through this setter still marks the object dirty.
                If Not Value = _LastUpdated Then
                    Dim handled As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, handled)
                    If Not handled Then
                        _IsDirty = True
                        _LastUpdated = Value

                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Public Methods "

#Region " Dataset Methods "
        ''' <summary>
        ''' Builds a new one-table DataSet through CreateDataset. If objCalendarBar is Nothing it
        ''' adds one row from this instance; otherwise it adds one row per array element and ignores
        ''' this instance. The array is ByRef but is not modified. On success the new DataSet is
        ''' returned. If the schema cannot be built, or any exception is handled below, control
        ''' falls through to the Nothing at the end.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objCalendarBar() As CalendarBar = Nothing) As DataSet
            Dim objRow As DataRow
            Dim dsCalendarBar As DataSet
            Dim ocalendarBar As CalendarBar
            Try

                ' CreateDataset replaces dsCalendarBar with a new DataSet and returns False on
                ' failure. In that case no rows are built and the method ends with Nothing.
                If CreateDataset(dsCalendarBar) Then
                    ' A Nothing array selects the single-row path. An empty array is not Nothing,
                    ' so it takes the loop path and returns a DataSet whose table has no rows.
                    If objCalendarBar Is Nothing Then
                        objRow = dsCalendarBar.Tables("CalendarBar").NewRow

                        ' Values come from the private fields, so no getter runs. Each column name
                        ' must match one added in CreateDataset, otherwise the DataRow indexer
                        ' throws ArgumentException and the Catch below handles it.
                        objRow("IDCalendarBar") = _IDCalendarBar
                        objRow("CreatedByUsersID") = _CreatedByUsersID
                        objRow("CreatedDate") = _CreatedDate
                        objRow("iName") = _iName
                        objRow("Title") = _Title
                        objRow("PortalID") = _PortalID
                        objRow("CalendarTypeID") = _CalendarTypeID
                        objRow("ShowTitle") = _ShowTitle
                        objRow("startDate") = _startDate
                        objRow("endDate") = _endDate
                        objRow("dayOfWeek") = _dayOfWeek
                        objRow("cGridLines") = _cGridLines
                        objRow("cVisibleDay") = _cVisibleDay
                        objRow("cNextPrev") = _cNextPrev
                        objRow("cTitle") = _cTitle
                        objRow("cPreset") = _cPreset
                        objRow("DisplayTitle") = _DisplayTitle
                        objRow("DisplayFooter") = _DisplayFooter
                        objRow("DisplayNextPrev") = _DisplayNextPrev
                        objRow("DisplayMonth") = _DisplayMonth
                        objRow("DisplayYear") = _DisplayYear
                        objRow("WeekendDayStyle") = _WeekendDayStyle
                        objRow("DayStyle") = _DayStyle
                        objRow("OtherMonthDayStyle") = _OtherMonthDayStyle
                        objRow("TitleStyle") = _TitleStyle
                        objRow("FooterStyle") = _FooterStyle
                        objRow("TodayDayStyle") = _TodayDayStyle
                        objRow("SelectedDayStyle") = _SelectedDayStyle
                        objRow("NextPrevStyle") = _NextPrevStyle
                        objRow("DayHeaderStyle") = _DayHeaderStyle
                        objRow("DropDownStyle") = _DropDownStyle
                        objRow("AppendVars") = _AppendVars
                        objRow("LinkURL") = _LinkURL
                        objRow("LinkInternal") = _LinkInternal
                        objRow("LinktabID") = _LinktabID
                        objRow("LinkElementsID") = _LinkElementsID
                        objRow("LinkPortalID") = _LinkPortalID
                        objRow("Release") = _Release
                        objRow("LastUpdated") = _LastUpdated
                        ' Rows.Add enforces the primary key on IDCalendarBar, but with a single
                        ' row no conflict is possible.
                        dsCalendarBar.Tables("CalendarBar").Rows.Add(objRow)
                    Else
                        ' Each element becomes one row, in array order. A Nothing element throws
                        ' at its first property read. Two elements with the same ID make the
                        ' second Rows.Add throw ConstraintException: for IDs 3, 5 and 3, the third
                        ' Add fails and the caller gets Nothing instead of the partly built table.
                        For Each ocalendarBar In objCalendarBar
                            objRow = dsCalendarBar.Tables("CalendarBar").NewRow
                            ' This path reads through the public properties, using ID for the key,
                            ' while the single-row path reads fields. The two paths diverge only
                            ' if a getter is changed to do more than return its field.
                            objRow("IDCalendarBar") = ocalendarBar.ID
                            objRow("CreatedByUsersID") = ocalendarBar.CreatedByUsersID
                            objRow("CreatedDate") = ocalendarBar.CreatedDate
                            objRow("iName") = ocalendarBar.iName
                            objRow("Title") = ocalendarBar.Title
                            objRow("PortalID") = ocalendarBar.PortalID
                            objRow("CalendarTypeID") = ocalendarBar.CalendarTypeID
                            objRow("ShowTitle") = ocalendarBar.ShowTitle
                            objRow("startDate") = ocalendarBar.startDate
                            objRow("endDate") = ocalendarBar.endDate
                            objRow("dayOfWeek") = ocalendarBar.dayOfWeek
                            objRow("cGridLines") = ocalendarBar.cGridLines
                            objRow("cVisibleDay") = ocalendarBar.cVisibleDay
                            objRow("cNextPrev") = ocalendarBar.cNextPrev
                            objRow("cTitle") = ocalendarBar.cTitle
                            objRow("cPreset") = ocalendarBar.cPreset
                            objRow("DisplayTitle") = ocalendarBar.DisplayTitle
                            objRow("DisplayFooter") = ocalendarBar.DisplayFooter
                            objRow("DisplayNextPrev") = ocalendarBar.DisplayNextPrev
                            objRow("DisplayMonth") = ocalendarBar.DisplayMonth
                            objRow("DisplayYear") = ocalendarBar.DisplayYear
                            objRow("WeekendDayStyle") = ocalendarBar.WeekendDayStyle
                            objRow("DayStyle") = ocalendarBar.DayStyle
                            objRow("OtherMonthDayStyle") = ocalendarBar.OtherMonthDayStyle
                            objRow("TitleStyle") = ocalendarBar.TitleStyle
                            objRow("FooterStyle") = ocalendarBar.FooterStyle
                            objRow("TodayDayStyle") = ocalendarBar.TodayDayStyle
                            objRow("SelectedDayStyle") = ocalendarBar.SelectedDayStyle
                            objRow("NextPrevStyle") = ocalendarBar.NextPrevStyle
                            objRow("DayHeaderStyle") = ocalendarBar.DayHeaderStyle
                            objRow("DropDownStyle") = ocalendarBar.DropDownStyle
                            objRow("AppendVars") = ocalendarBar.AppendVars
                            objRow("LinkURL") = ocalendarBar.LinkURL
                            objRow("LinkInternal") = ocalendarBar.LinkInternal
                            objRow("LinktabID") = ocalendarBar.LinktabID
                            objRow("LinkElementsID") = ocalendarBar.LinkElementsID
                            objRow("LinkPortalID") = ocalendarBar.LinkPortalID
                            objRow("Release") = ocalendarBar.Release
                            objRow("LastUpdated") = ocalendarBar.LastUpdated

                            dsCalendarBar.Tables("CalendarBar").Rows.Add(objRow)
                        Next
                    End If

                    ' Reached only when CreateDataset succeeded and every row was added.
                    Return dsCalendarBar

                End If
            Catch ex As Exception
                ' ThrowErrors decides whether the exception goes to RaiseError or is published
                ' through the Exception Management Application Block's ExceptionManager.Publish.
                ' If control returns here in either case, the method continues to the Nothing
                ' below.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Reads rows from the table at TableIndex, the first table by default. If no array is
        ''' passed, it loads only the first row into this instance; if a non-Nothing array is
        ''' passed, it loads a freshly sized array of new instances. An existing Nothing variable
        ''' means load into this object, so to get the array path pass an empty array such as New
        ''' CalendarBar() {}. It returns True when a row was read, and False for an empty table, a
        ''' Nothing DataSet or a handled exception.
        ''' </summary>
        Public Function FromDataSet(ByRef dsCalendarBar As DataSet, Optional ByRef objCalendarBar() As CalendarBar = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            Dim drv As DataRowView
            Dim dv As DataView
            ' A Nothing DataSet returns False before the Try, leaving this instance and the array
            ' argument untouched.
            If dsCalendarBar Is Nothing Then Return False

            Dim retVal As Boolean = True

            Try
                ' A DataView with no sort or filter lists the table's current rows in table order
                ' and leaves out rows marked deleted, so dv.Count can be lower than Rows.Count. A
                ' TableIndex past the last table throws and ends in the Catch.
                dv = New DataView(dsCalendarBar.Tables(TableIndex))

                ' An empty view takes the Else branch: the array argument is set to Nothing and
                ' False is returned, while this instance keeps its previous values.
                If dv.Count > 0 Then
                    Dim i As Integer = 0
                    If objCalendarBar Is Nothing Then
                        ' Only the first visible row is read in this branch and any further rows
                        ' are ignored: a three-row table loads row 0 and returns True.
                        drv = dv.Item(0)
                        ' Fields are written directly, so neither PropertyChange, _IsDirty nor
                        ' Validate runs for this load. A DBNull in any column makes its CInt,
                        ' CStr, CDate or CBool conversion throw. Because the fields are written in
                        ' order, those assigned before the failing column keep their new values
                        ' and the rest keep the old ones.
                        _IDCalendarBar = CInt(drv("IDCalendarBar"))
                        _CreatedByUsersID = CInt(drv("CreatedByUsersID"))
                        ' A missing column makes the row indexer throw with the same partial-load
                        ' result. The table must carry every column that CreateDataset defines,
                        ' under the same names.
                        _CreatedDate = CDate(drv("CreatedDate"))
                        _iName = CStr(drv("iName"))
                        _Title = CStr(drv("Title"))
                        _PortalID = CInt(drv("PortalID"))
                        _CalendarTypeID = CInt(drv("CalendarTypeID"))
                        _ShowTitle = CInt(drv("ShowTitle"))
                        _startDate = CDate(drv("startDate"))
                        _endDate = CDate(drv("endDate"))
                        _dayOfWeek = CInt(drv("dayOfWeek"))
                        _cGridLines = CInt(drv("cGridLines"))
                        _cVisibleDay = CInt(drv("cVisibleDay"))
                        _cNextPrev = CInt(drv("cNextPrev"))
                        _cTitle = CInt(drv("cTitle"))
                        _cPreset = CInt(drv("cPreset"))
                        _DisplayTitle = CBool(drv("DisplayTitle"))
                        _DisplayFooter = CBool(drv("DisplayFooter"))
                        _DisplayNextPrev = CBool(drv("DisplayNextPrev"))
                        _DisplayMonth = CBool(drv("DisplayMonth"))
                        _DisplayYear = CBool(drv("DisplayYear"))
                        _WeekendDayStyle = CStr(drv("WeekendDayStyle"))
                        _DayStyle = CStr(drv("DayStyle"))
                        _OtherMonthDayStyle = CStr(drv("OtherMonthDayStyle"))
                        _TitleStyle = CStr(drv("TitleStyle"))
                        _FooterStyle = CStr(drv("FooterStyle"))
                        _TodayDayStyle = CStr(drv("TodayDayStyle"))
                        _SelectedDayStyle = CStr(drv("SelectedDayStyle"))
                        _NextPrevStyle = CStr(drv("NextPrevStyle"))
                        _DayHeaderStyle = CStr(drv("DayHeaderStyle"))
                        _DropDownStyle = CStr(drv("DropDownStyle"))
                        _AppendVars = CStr(drv("AppendVars"))
                        _LinkURL = CStr(drv("LinkURL"))
                        _LinkInternal = CBool(drv("LinkInternal"))
                        _LinktabID = CInt(drv("LinktabID"))
                        _LinkElementsID = CInt(drv("LinkElementsID"))
                        _LinkPortalID = CInt(drv("LinkPortalID"))
                        _Release = CInt(drv("Release"))
                        _LastUpdated = CDate(drv("LastUpdated"))

                    Else
                        ' ReDim without Preserve discards the array's previous contents and sizes
                        ' it to the row count: three visible rows give ReDim(2), which means
                        ' indices 0 to 2. Because the parameter is ByRef, the caller's variable
                        ' now refers to this new array.
                        ReDim objCalendarBar(dv.Count - 1)

                        ' i advances alongside the For Each, so each row lands in the next slot in
                        ' view order.
                        For Each drv In dv
                            ' Each row gets a fresh object. This instance is not changed in this
                            ' branch.
                            objCalendarBar(i) = New CalendarBar
                            ' Fill receives the converted columns in field order and then
                            ' validates, writing fields directly, so the new objects never go
                            ' through PropertyChange. If a value in some row cannot be converted,
                            ' the array keeps the objects filled before that row and Nothing in
                            ' the remaining slots, and the method returns False.
                            objCalendarBar(i).Fill(CInt(drv("IDCalendarBar")), CInt(drv("CreatedByUsersID")), CDate(drv("CreatedDate")), CStr(drv("iName")), CStr(drv("Title")), CInt(drv("PortalID")), CInt(drv("CalendarTypeID")), CInt(drv("ShowTitle")), CDate(drv("startDate")), CDate(drv("endDate")), CInt(drv("dayOfWeek")), CInt(drv("cGridLines")), CInt(drv("cVisibleDay")), CInt(drv("cNextPrev")), CInt(drv("cTitle")), CInt(drv("cPreset")), CBool(drv("DisplayTitle")), CBool(drv("DisplayFooter")), CBool(drv("DisplayNextPrev")), CBool(drv("DisplayMonth")), CBool(drv("DisplayYear")), CStr(drv("WeekendDayStyle")), CStr(drv("DayStyle")), CStr(drv("OtherMonthDayStyle")), CStr(drv("TitleStyle")), CStr(drv("FooterStyle")), CStr(drv("TodayDayStyle")), CStr(drv("SelectedDayStyle")), CStr(drv("NextPrevStyle")), CStr(drv("DayHeaderStyle")), CStr(drv("DropDownStyle")), CStr(drv("AppendVars")), CStr(drv("LinkURL")), CBool(drv("LinkInternal")), CInt(drv("LinktabID")), CInt(drv("LinkElementsID")), CInt(drv("LinkPortalID")), CInt(drv("Release")), CDate(drv("LastUpdated")))
                            i += 1
                        Next
                    End If

                Else
                    ' On an empty table the ByRef array is set to Nothing, so a caller can test
                    ' the variable as well as the return value.
                    objCalendarBar = Nothing
                    retVal = False
                End If

                ' retVal is True here unless the empty-table branch ran.
                Return retVal
            Catch ex As Exception
                ' Errors are routed by ThrowErrors as in ToDataSet. If RaiseError returns, the
                ' False below is the result.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Defines the single schema that ToDataSet fills and FromDataSet expects: one table named
        ''' CalendarBar, one typed column per field named after the field, and IDCalendarBar as the
        ''' primary key. The ByRef argument is replaced by the new DataSet before the columns are
        ''' added. On failure the caller therefore holds a DataSet that may be only partly defined,
        ''' and the result is False.
        ''' </summary>
        Public Function CreateDataset(ByRef dsCalendarBar As DataSet) As Boolean
            Dim blnSuccess As Boolean = True
            Dim dt As DataTable
            Dim dc As DataColumn
            Try

                ' Any DataSet the caller passed in is discarded rather than extended, so ToDataSet
                ' always starts from an empty table.
                dsCalendarBar = New DataSet()

                ' ToDataSet looks this table up by the name "CalendarBar", while FromDataSet picks
                ' its table by position.
                dt = dsCalendarBar.Tables.Add("CalendarBar")

                ' Only the key column is kept in dc, for the primary key below. The column types,
                ' Int32, DateTime, String and Boolean, match the field types, so ToDataSet's
                ' assignments need no conversion.
                dc = dt.Columns.Add("IDCalendarBar", System.Type.GetType("System.Int32"))
                dt.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                dt.Columns.Add("iName", System.Type.GetType("System.String"))
                dt.Columns.Add("Title", System.Type.GetType("System.String"))
                dt.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("CalendarTypeID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("ShowTitle", System.Type.GetType("System.Int32"))
                dt.Columns.Add("startDate", System.Type.GetType("System.DateTime"))
                dt.Columns.Add("endDate", System.Type.GetType("System.DateTime"))
                dt.Columns.Add("dayOfWeek", System.Type.GetType("System.Int32"))
                dt.Columns.Add("cGridLines", System.Type.GetType("System.Int32"))
                dt.Columns.Add("cVisibleDay", System.Type.GetType("System.Int32"))
                dt.Columns.Add("cNextPrev", System.Type.GetType("System.Int32"))
                dt.Columns.Add("cTitle", System.Type.GetType("System.Int32"))
                dt.Columns.Add("cPreset", System.Type.GetType("System.Int32"))
                dt.Columns.Add("DisplayTitle", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("DisplayFooter", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("DisplayNextPrev", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("DisplayMonth", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("DisplayYear", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("WeekendDayStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("DayStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("OtherMonthDayStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("TitleStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("FooterStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("TodayDayStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("SelectedDayStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("NextPrevStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("DayHeaderStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("DropDownStyle", System.Type.GetType("System.String"))
                dt.Columns.Add("AppendVars", System.Type.GetType("System.String"))
                dt.Columns.Add("LinkURL", System.Type.GetType("System.String"))
                dt.Columns.Add("LinkInternal", System.Type.GetType("System.Boolean"))
                dt.Columns.Add("LinktabID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LinkElementsID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LinkPortalID", System.Type.GetType("System.Int32"))
                dt.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dt.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))

                ' Setting the primary key makes IDCalendarBar unique and disallows DBNull in that
                ' column. This is why ToDataSet rejects two objects with the same ID, and it also
                ' lets Rows.Find locate a row by ID.
                dt.PrimaryKey = New DataColumn() {dc}

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' A failure at any step leaves blnSuccess False, and ToDataSet then skips building
                ' rows.
                blnSuccess = False
            End Try

            Return blnSuccess
        End Function

#End Region

#Region " PropertyBag Methods "

        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag and seeds it from objCalendarBar when
        ''' one is passed, otherwise from this instance's private fields. The function's own name
        ''' serves as the result variable: it is passed ByRef to CreatePropertyBag, which stores the
        ''' new bag in it, and it is returned implicitly at End Function. DefaultProperty and
        ''' DisplayProperty are passed through unchanged.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objCalendarBar As CalendarBar = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                ' If CreatePropertyBag fails it sets the result variable to Nothing, so the
                ' function returns Nothing without seeding anything.
                If Not CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    ' Properties are addressed by name, and these names must match the ones
                    ' CreatePropertyBag added. This branch reads fields, while the other branch
                    ' reads the passed object's public properties.
                    If objCalendarBar Is Nothing Then
                        ToPropertyBag.Properties.Item("IDCalendarBar").InitializeValues(_IDCalendarBar)
                        ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                        ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                        ToPropertyBag.Properties.Item("iName").InitializeValues(_iName)
                        ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                        ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                        ToPropertyBag.Properties.Item("CalendarTypeID").InitializeValues(_CalendarTypeID)
                        ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(_ShowTitle)
                        ToPropertyBag.Properties.Item("startDate").InitializeValues(_startDate)
                        ToPropertyBag.Properties.Item("endDate").InitializeValues(_endDate)
                        ToPropertyBag.Properties.Item("dayOfWeek").InitializeValues(_dayOfWeek)
                        ToPropertyBag.Properties.Item("cGridLines").InitializeValues(_cGridLines)
                        ToPropertyBag.Properties.Item("cVisibleDay").InitializeValues(_cVisibleDay)
                        ToPropertyBag.Properties.Item("cNextPrev").InitializeValues(_cNextPrev)
                        ToPropertyBag.Properties.Item("cTitle").InitializeValues(_cTitle)
                        ToPropertyBag.Properties.Item("cPreset").InitializeValues(_cPreset)
                        ToPropertyBag.Properties.Item("DisplayTitle").InitializeValues(_DisplayTitle)
                        ToPropertyBag.Properties.Item("DisplayFooter").InitializeValues(_DisplayFooter)
                        ToPropertyBag.Properties.Item("DisplayNextPrev").InitializeValues(_DisplayNextPrev)
                        ToPropertyBag.Properties.Item("DisplayMonth").InitializeValues(_DisplayMonth)
                        ToPropertyBag.Properties.Item("DisplayYear").InitializeValues(_DisplayYear)
                        ToPropertyBag.Properties.Item("WeekendDayStyle").InitializeValues(_WeekendDayStyle)
                        ToPropertyBag.Properties.Item("DayStyle").InitializeValues(_DayStyle)
                        ToPropertyBag.Properties.Item("OtherMonthDayStyle").InitializeValues(_OtherMonthDayStyle)
                        ToPropertyBag.Properties.Item("TitleStyle").InitializeValues(_TitleStyle)
                        ToPropertyBag.Properties.Item("FooterStyle").InitializeValues(_FooterStyle)
                        ToPropertyBag.Properties.Item("TodayDayStyle").InitializeValues(_TodayDayStyle)
                        ToPropertyBag.Properties.Item("SelectedDayStyle").InitializeValues(_SelectedDayStyle)
                        ToPropertyBag.Properties.Item("NextPrevStyle").InitializeValues(_NextPrevStyle)
                        ToPropertyBag.Properties.Item("DayHeaderStyle").InitializeValues(_DayHeaderStyle)
                        ToPropertyBag.Properties.Item("DropDownStyle").InitializeValues(_DropDownStyle)
                        ToPropertyBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                        ToPropertyBag.Properties.Item("LinkURL").InitializeValues(_LinkURL)
                        ToPropertyBag.Properties.Item("LinkInternal").InitializeValues(_LinkInternal)
                        ToPropertyBag.Properties.Item("LinktabID").InitializeValues(_LinktabID)
                        ToPropertyBag.Properties.Item("LinkElementsID").InitializeValues(_LinkElementsID)
                        ToPropertyBag.Properties.Item("LinkPortalID").InitializeValues(_LinkPortalID)
                        ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                        ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                    Else
                        ' objCalendarBar is ByRef but only read here, and this instance plays no
                        ' part in this branch.
                        ToPropertyBag.Properties.Item("IDCalendarBar").InitializeValues(objCalendarBar.IDCalendarBar)
                        ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objCalendarBar.CreatedByUsersID)
                        ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objCalendarBar.CreatedDate)
                        ToPropertyBag.Properties.Item("iName").InitializeValues(objCalendarBar.iName)
                        ToPropertyBag.Properties.Item("Title").InitializeValues(objCalendarBar.Title)
                        ToPropertyBag.Properties.Item("PortalID").InitializeValues(objCalendarBar.PortalID)
                        ToPropertyBag.Properties.Item("CalendarTypeID").InitializeValues(objCalendarBar.CalendarTypeID)
                        ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(objCalendarBar.ShowTitle)
                        ToPropertyBag.Properties.Item("startDate").InitializeValues(objCalendarBar.startDate)
                        ToPropertyBag.Properties.Item("endDate").InitializeValues(objCalendarBar.endDate)
                        ToPropertyBag.Properties.Item("dayOfWeek").InitializeValues(objCalendarBar.dayOfWeek)
                        ToPropertyBag.Properties.Item("cGridLines").InitializeValues(objCalendarBar.cGridLines)
                        ToPropertyBag.Properties.Item("cVisibleDay").InitializeValues(objCalendarBar.cVisibleDay)
                        ToPropertyBag.Properties.Item("cNextPrev").InitializeValues(objCalendarBar.cNextPrev)
                        ToPropertyBag.Properties.Item("cTitle").InitializeValues(objCalendarBar.cTitle)
                        ToPropertyBag.Properties.Item("cPreset").InitializeValues(objCalendarBar.cPreset)
                        ToPropertyBag.Properties.Item("DisplayTitle").InitializeValues(objCalendarBar.DisplayTitle)
                        ToPropertyBag.Properties.Item("DisplayFooter").InitializeValues(objCalendarBar.DisplayFooter)
                        ToPropertyBag.Properties.Item("DisplayNextPrev").InitializeValues(objCalendarBar.DisplayNextPrev)
                        ToPropertyBag.Properties.Item("DisplayMonth").InitializeValues(objCalendarBar.DisplayMonth)
                        ToPropertyBag.Properties.Item("DisplayYear").InitializeValues(objCalendarBar.DisplayYear)
                        ToPropertyBag.Properties.Item("WeekendDayStyle").InitializeValues(objCalendarBar.WeekendDayStyle)
                        ToPropertyBag.Properties.Item("DayStyle").InitializeValues(objCalendarBar.DayStyle)
                        ToPropertyBag.Properties.Item("OtherMonthDayStyle").InitializeValues(objCalendarBar.OtherMonthDayStyle)
                        ToPropertyBag.Properties.Item("TitleStyle").InitializeValues(objCalendarBar.TitleStyle)
                        ToPropertyBag.Properties.Item("FooterStyle").InitializeValues(objCalendarBar.FooterStyle)
                        ToPropertyBag.Properties.Item("TodayDayStyle").InitializeValues(objCalendarBar.TodayDayStyle)
                        ToPropertyBag.Properties.Item("SelectedDayStyle").InitializeValues(objCalendarBar.SelectedDayStyle)
                        ToPropertyBag.Properties.Item("NextPrevStyle").InitializeValues(objCalendarBar.NextPrevStyle)
                        ToPropertyBag.Properties.Item("DayHeaderStyle").InitializeValues(objCalendarBar.DayHeaderStyle)
                        ToPropertyBag.Properties.Item("DropDownStyle").InitializeValues(objCalendarBar.DropDownStyle)
                        ToPropertyBag.Properties.Item("AppendVars").InitializeValues(objCalendarBar.AppendVars)
                        ToPropertyBag.Properties.Item("LinkURL").InitializeValues(objCalendarBar.LinkURL)
                        ToPropertyBag.Properties.Item("LinkInternal").InitializeValues(objCalendarBar.LinkInternal)
                        ToPropertyBag.Properties.Item("LinktabID").InitializeValues(objCalendarBar.LinktabID)
                        ToPropertyBag.Properties.Item("LinkElementsID").InitializeValues(objCalendarBar.LinkElementsID)
                        ToPropertyBag.Properties.Item("LinkPortalID").InitializeValues(objCalendarBar.LinkPortalID)
                        ToPropertyBag.Properties.Item("Release").InitializeValues(objCalendarBar.Release)
                        ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objCalendarBar.LastUpdated)

                    End If
                End If
            Catch ex As Exception
                ' ExceptionManager.Publish hands the exception to the application block's
                ' configured publishers. With ThrowErrors False, the caller learns of the failure
                ' only through the Nothing result.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' An exception after the bag exists still returns Nothing, so this path never
                ' hands back a partly seeded bag.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Seeds a new editable bag from one DataSet row instead of an object: RowIndex picks a row
        ''' of a DataView over the table at TableIndex. Unlike FromDataSet, this method hands the
        ''' raw row values to InitializeValues without CInt or CStr conversion, so a DBNull arrives
        ''' there unchanged.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsCalendarBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim drv As DataRowView
            ' A Nothing DataSet returns a fresh bag rather than Nothing. That bag has
            ' IDCalendarBar as default property and no display property, and no values are seeded
            ' into it.
            If dsCalendarBar Is Nothing Then Return CreatePropertyBag(Nothing)

            Dim retVal As Boolean = True

            Try
                ' The bag is built before the DataSet is read, so a bad TableIndex or missing
                ' column still ends in the Catch and Nothing.
                If Not CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Dim dv As New DataView(dsCalendarBar.Tables(TableIndex))
                    ' A RowIndex at or beyond the view count skips seeding. With two rows,
                    ' RowIndex 2 fails the test and the caller gets a bag of specs with no row
                    ' values. A negative RowIndex passes the test, makes dv.Item throw, and ends
                    ' in Nothing.
                    If dv.Count > RowIndex Then
                        drv = dv.Item(RowIndex)
                        ToPropertyBag.Properties.Item("IDCalendarBar").InitializeValues(drv("IDCalendarBar"))
                        ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                        ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(drv("CreatedDate"))
                        ToPropertyBag.Properties.Item("iName").InitializeValues(drv("iName"))
                        ToPropertyBag.Properties.Item("Title").InitializeValues(drv("Title"))
                        ToPropertyBag.Properties.Item("PortalID").InitializeValues(drv("PortalID"))
                        ToPropertyBag.Properties.Item("CalendarTypeID").InitializeValues(drv("CalendarTypeID"))
                        ToPropertyBag.Properties.Item("ShowTitle").InitializeValues(drv("ShowTitle"))
                        ToPropertyBag.Properties.Item("startDate").InitializeValues(drv("startDate"))
                        ToPropertyBag.Properties.Item("endDate").InitializeValues(drv("endDate"))
                        ToPropertyBag.Properties.Item("dayOfWeek").InitializeValues(drv("dayOfWeek"))
                        ToPropertyBag.Properties.Item("cGridLines").InitializeValues(drv("cGridLines"))
                        ToPropertyBag.Properties.Item("cVisibleDay").InitializeValues(drv("cVisibleDay"))
                        ToPropertyBag.Properties.Item("cNextPrev").InitializeValues(drv("cNextPrev"))
                        ToPropertyBag.Properties.Item("cTitle").InitializeValues(drv("cTitle"))
                        ToPropertyBag.Properties.Item("cPreset").InitializeValues(drv("cPreset"))
                        ToPropertyBag.Properties.Item("DisplayTitle").InitializeValues(drv("DisplayTitle"))
                        ToPropertyBag.Properties.Item("DisplayFooter").InitializeValues(drv("DisplayFooter"))
                        ToPropertyBag.Properties.Item("DisplayNextPrev").InitializeValues(drv("DisplayNextPrev"))
                        ToPropertyBag.Properties.Item("DisplayMonth").InitializeValues(drv("DisplayMonth"))
                        ToPropertyBag.Properties.Item("DisplayYear").InitializeValues(drv("DisplayYear"))
                        ToPropertyBag.Properties.Item("WeekendDayStyle").InitializeValues(drv("WeekendDayStyle"))
                        ToPropertyBag.Properties.Item("DayStyle").InitializeValues(drv("DayStyle"))
                        ToPropertyBag.Properties.Item("OtherMonthDayStyle").InitializeValues(drv("OtherMonthDayStyle"))
                        ToPropertyBag.Properties.Item("TitleStyle").InitializeValues(drv("TitleStyle"))
                        ToPropertyBag.Properties.Item("FooterStyle").InitializeValues(drv("FooterStyle"))
                        ToPropertyBag.Properties.Item("TodayDayStyle").InitializeValues(drv("TodayDayStyle"))
                        ToPropertyBag.Properties.Item("SelectedDayStyle").InitializeValues(drv("SelectedDayStyle"))
                        ToPropertyBag.Properties.Item("NextPrevStyle").InitializeValues(drv("NextPrevStyle"))
                        ToPropertyBag.Properties.Item("DayHeaderStyle").InitializeValues(drv("DayHeaderStyle"))
                        ToPropertyBag.Properties.Item("DropDownStyle").InitializeValues(drv("DropDownStyle"))
                        ToPropertyBag.Properties.Item("AppendVars").InitializeValues(drv("AppendVars"))
                        ToPropertyBag.Properties.Item("LinkURL").InitializeValues(drv("LinkURL"))
                        ToPropertyBag.Properties.Item("LinkInternal").InitializeValues(drv("LinkInternal"))
                        ToPropertyBag.Properties.Item("LinktabID").InitializeValues(drv("LinktabID"))
                        ToPropertyBag.Properties.Item("LinkElementsID").InitializeValues(drv("LinkElementsID"))
                        ToPropertyBag.Properties.Item("LinkPortalID").InitializeValues(drv("LinkPortalID"))
                        ToPropertyBag.Properties.Item("Release").InitializeValues(drv("Release"))
                        ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(drv("LastUpdated"))
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A missing column or an out-of-range table index returns Nothing rather than the
                ' partly seeded bag.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Mirrors the DataSet overload of ToPropertyBag but builds its bag with CreatePreviewBag,
        ''' so the string fields become PropertyRoleSpec entries and the bag is marked read-only.
        ''' Row selection, the out-of-range behavior and the error handling are the same as in that
        ''' overload.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsCalendarBar As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim drv As DataRowView
            ' With a Nothing DataSet this returns a bag from CreatePropertyBag, the editable
            ' builder. That bag has text specs for the strings, and its IsReadOnly is not set by
            ' that builder.
            If dsCalendarBar Is Nothing Then Return CreatePropertyBag(Nothing)

            Dim retVal As Boolean = True

            Try
                ' IsReadOnly is passed as True explicitly, which matches CreatePreviewBag's
                ' default.
                If Not CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Dim dv As New DataView(dsCalendarBar.Tables(TableIndex))
                    If dv.Count > RowIndex Then
                        drv = dv.Item(RowIndex)
                        ToPreviewBag.Properties.Item("IDCalendarBar").InitializeValues(drv("IDCalendarBar"))
                        ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                        ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(drv("CreatedDate"))
                        ToPreviewBag.Properties.Item("iName").InitializeValues(drv("iName"))
                        ToPreviewBag.Properties.Item("Title").InitializeValues(drv("Title"))
                        ToPreviewBag.Properties.Item("PortalID").InitializeValues(drv("PortalID"))
                        ToPreviewBag.Properties.Item("CalendarTypeID").InitializeValues(drv("CalendarTypeID"))
                        ToPreviewBag.Properties.Item("ShowTitle").InitializeValues(drv("ShowTitle"))
                        ToPreviewBag.Properties.Item("startDate").InitializeValues(drv("startDate"))
                        ToPreviewBag.Properties.Item("endDate").InitializeValues(drv("endDate"))
                        ToPreviewBag.Properties.Item("dayOfWeek").InitializeValues(drv("dayOfWeek"))
                        ToPreviewBag.Properties.Item("cGridLines").InitializeValues(drv("cGridLines"))
                        ToPreviewBag.Properties.Item("cVisibleDay").InitializeValues(drv("cVisibleDay"))
                        ToPreviewBag.Properties.Item("cNextPrev").InitializeValues(drv("cNextPrev"))
                        ToPreviewBag.Properties.Item("cTitle").InitializeValues(drv("cTitle"))
                        ToPreviewBag.Properties.Item("cPreset").InitializeValues(drv("cPreset"))
                        ToPreviewBag.Properties.Item("DisplayTitle").InitializeValues(drv("DisplayTitle"))
                        ToPreviewBag.Properties.Item("DisplayFooter").InitializeValues(drv("DisplayFooter"))
                        ToPreviewBag.Properties.Item("DisplayNextPrev").InitializeValues(drv("DisplayNextPrev"))
                        ToPreviewBag.Properties.Item("DisplayMonth").InitializeValues(drv("DisplayMonth"))
                        ToPreviewBag.Properties.Item("DisplayYear").InitializeValues(drv("DisplayYear"))
                        ToPreviewBag.Properties.Item("WeekendDayStyle").InitializeValues(drv("WeekendDayStyle"))
                        ToPreviewBag.Properties.Item("DayStyle").InitializeValues(drv("DayStyle"))
                        ToPreviewBag.Properties.Item("OtherMonthDayStyle").InitializeValues(drv("OtherMonthDayStyle"))
                        ToPreviewBag.Properties.Item("TitleStyle").InitializeValues(drv("TitleStyle"))
                        ToPreviewBag.Properties.Item("FooterStyle").InitializeValues(drv("FooterStyle"))
                        ToPreviewBag.Properties.Item("TodayDayStyle").InitializeValues(drv("TodayDayStyle"))
                        ToPreviewBag.Properties.Item("SelectedDayStyle").InitializeValues(drv("SelectedDayStyle"))
                        ToPreviewBag.Properties.Item("NextPrevStyle").InitializeValues(drv("NextPrevStyle"))
                        ToPreviewBag.Properties.Item("DayHeaderStyle").InitializeValues(drv("DayHeaderStyle"))
                        ToPreviewBag.Properties.Item("DropDownStyle").InitializeValues(drv("DropDownStyle"))
                        ToPreviewBag.Properties.Item("AppendVars").InitializeValues(drv("AppendVars"))
                        ToPreviewBag.Properties.Item("LinkURL").InitializeValues(drv("LinkURL"))
                        ToPreviewBag.Properties.Item("LinkInternal").InitializeValues(drv("LinkInternal"))
                        ToPreviewBag.Properties.Item("LinktabID").InitializeValues(drv("LinktabID"))
                        ToPreviewBag.Properties.Item("LinkElementsID").InitializeValues(drv("LinkElementsID"))
                        ToPreviewBag.Properties.Item("LinkPortalID").InitializeValues(drv("LinkPortalID"))
                        ToPreviewBag.Properties.Item("Release").InitializeValues(drv("Release"))
                        ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(drv("LastUpdated"))
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Turns each visible row of the table into its own read-only preview bag and returns them
        ''' in a Hashtable keyed by the bag, with display text for the row as the value. When aHash
        ''' is given, it supplies overriding values looked up by the row's ID as text. The result is
        ''' an empty Hashtable for a Nothing DataSet or a handled exception, and Nothing if a
        ''' preview bag cannot be built.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsCalendarBar As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim retVal As New Hashtable
            Dim dv As DataView
            Dim drv As DataRowView
            ' This empty Hashtable is returned before the Try and matches what a table with no
            ' rows produces.
            If dsCalendarBar Is Nothing Then Return retVal

            Try
                dv = New DataView(dsCalendarBar.Tables(TableIndex))

                ' Rows are visited in view order, but a Hashtable keeps no order, so enumerating
                ' the result does not give the rows back in table order.
                For Each drv In dv
                    Dim aProp As beldaVan.Core.Support.PropertyBag
                    ' A bag that cannot be built abandons the whole call with Nothing and drops
                    ' the entries already added. CreatePreviewBag assigns aProp a new bag on each
                    ' pass, so rows do not share a bag.
                    If CreatePreviewBag(aProp, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    aProp.Properties.Item("IDCalendarBar").InitializeValues(drv("IDCalendarBar"))
                    aProp.Properties.Item("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                    aProp.Properties.Item("CreatedDate").InitializeValues(drv("CreatedDate"))
                    aProp.Properties.Item("iName").InitializeValues(drv("iName"))
                    aProp.Properties.Item("Title").InitializeValues(drv("Title"))
                    aProp.Properties.Item("PortalID").InitializeValues(drv("PortalID"))
                    aProp.Properties.Item("CalendarTypeID").InitializeValues(drv("CalendarTypeID"))
                    aProp.Properties.Item("ShowTitle").InitializeValues(drv("ShowTitle"))
                    aProp.Properties.Item("startDate").InitializeValues(drv("startDate"))
                    aProp.Properties.Item("endDate").InitializeValues(drv("endDate"))
                    aProp.Properties.Item("dayOfWeek").InitializeValues(drv("dayOfWeek"))
                    aProp.Properties.Item("cGridLines").InitializeValues(drv("cGridLines"))
                    aProp.Properties.Item("cVisibleDay").InitializeValues(drv("cVisibleDay"))
                    aProp.Properties.Item("cNextPrev").InitializeValues(drv("cNextPrev"))
                    aProp.Properties.Item("cTitle").InitializeValues(drv("cTitle"))
                    aProp.Properties.Item("cPreset").InitializeValues(drv("cPreset"))
                    aProp.Properties.Item("DisplayTitle").InitializeValues(drv("DisplayTitle"))
                    aProp.Properties.Item("DisplayFooter").InitializeValues(drv("DisplayFooter"))
                    aProp.Properties.Item("DisplayNextPrev").InitializeValues(drv("DisplayNextPrev"))
                    aProp.Properties.Item("DisplayMonth").InitializeValues(drv("DisplayMonth"))
                    aProp.Properties.Item("DisplayYear").InitializeValues(drv("DisplayYear"))
                    aProp.Properties.Item("WeekendDayStyle").InitializeValues(drv("WeekendDayStyle"))
                    aProp.Properties.Item("DayStyle").InitializeValues(drv("DayStyle"))
                    aProp.Properties.Item("OtherMonthDayStyle").InitializeValues(drv("OtherMonthDayStyle"))
                    aProp.Properties.Item("TitleStyle").InitializeValues(drv("TitleStyle"))
                    aProp.Properties.Item("FooterStyle").InitializeValues(drv("FooterStyle"))
                    aProp.Properties.Item("TodayDayStyle").InitializeValues(drv("TodayDayStyle"))
                    aProp.Properties.Item("SelectedDayStyle").InitializeValues(drv("SelectedDayStyle"))
                    aProp.Properties.Item("NextPrevStyle").InitializeValues(drv("NextPrevStyle"))
                    aProp.Properties.Item("DayHeaderStyle").InitializeValues(drv("DayHeaderStyle"))
                    aProp.Properties.Item("DropDownStyle").InitializeValues(drv("DropDownStyle"))
                    aProp.Properties.Item("AppendVars").InitializeValues(drv("AppendVars"))
                    aProp.Properties.Item("LinkURL").InitializeValues(drv("LinkURL"))
                    aProp.Properties.Item("LinkInternal").InitializeValues(drv("LinkInternal"))
                    aProp.Properties.Item("LinktabID").InitializeValues(drv("LinktabID"))
                    aProp.Properties.Item("LinkElementsID").InitializeValues(drv("LinkElementsID"))
                    aProp.Properties.Item("LinkPortalID").InitializeValues(drv("LinkPortalID"))
                    aProp.Properties.Item("Release").InitializeValues(drv("Release"))
                    aProp.Properties.Item("LastUpdated").InitializeValues(drv("LastUpdated"))
                    ' The ID is turned into text with CStr for the lookup, so aHash keys must be
                    ' decimal strings: row ID 12 is looked up as "12". When that key exists, the
                    ' value of the matching aHash item is stored instead of the row's Title.
                    If (Not aHash Is Nothing) AndAlso aHash.ContainsKey(CStr(drv("IDCalendarBar"))) Then
                        retVal.Add(aProp, aHash.Items(CStr(drv("IDCalendarBar"))).value)
                    Else
                        ' Without aHash or a matching key, the row's Title column becomes the
                        ' value as the raw row object, so a DBNull title is stored as DBNull.
                        retVal.Add(aProp, drv("Title"))
                    End If
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On an exception the entries built so far are discarded and a new empty Hashtable
                ' is returned.
                Return New Hashtable
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' Copies values out of a bag, the reverse of ToPropertyBag. With no target object it
        ''' writes this instance's private fields directly. With a target, either passed in or
        ''' created because CreateIfNothing is True, it assigns that object's public properties, so
        ''' each differing value goes through PropertyChange, marks the target dirty and
        ''' revalidates. It returns True on success and False for a Nothing bag or a handled
        ''' exception.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbCalendarBar As beldaVan.Core.Support.PropertyBag, Optional ByRef objCalendarBar As CalendarBar = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag returns False before anything is touched.
            If pbCalendarBar Is Nothing Then Return False

            Dim retVal As Boolean = True

            Try
                ' When CreateIfNothing is True and no object was passed, the new instance is
                ' written back through the ByRef parameter, so the caller receives it and this
                ' instance is left unchanged.
                If CreateIfNothing And objCalendarBar Is Nothing Then
                    objCalendarBar = New CalendarBar

                End If

                ' Without a target, this branch overwrites this instance's fields with no
                ' PropertyChange, no dirty flag and no Validate call, like FromDataSet's
                ' single-row load.
                If objCalendarBar Is Nothing Then
                    'fill this object
                    _IDCalendarBar = pbCalendarBar.Properties.Item("IDCalendarBar").Value
                    ' Six integer fields, CreatedByUsersID here plus PortalID, CalendarTypeID,
                    ' LinktabID, LinkElementsID and LinkPortalID, are read through
                    ' RawValue.ToInt32. The others assign Value straight to the field and rely on
                    ' the assignment converting it to the field's type.
                    _CreatedByUsersID = pbCalendarBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    ' If a conversion fails midway, the fields assigned before it keep their new
                    ' values and the rest stay as they were. The Catch then returns False, so a
                    ' False result does not mean this instance is unchanged.
                    _CreatedDate = pbCalendarBar.Properties.Item("CreatedDate").Value
                    _iName = pbCalendarBar.Properties.Item("iName").Value
                    _Title = pbCalendarBar.Properties.Item("Title").Value
                    _PortalID = pbCalendarBar.Properties.Item("PortalID").RawValue.ToInt32
                    _CalendarTypeID = pbCalendarBar.Properties.Item("CalendarTypeID").RawValue.ToInt32
                    _ShowTitle = pbCalendarBar.Properties.Item("ShowTitle").Value
                    _startDate = pbCalendarBar.Properties.Item("startDate").Value
                    _endDate = pbCalendarBar.Properties.Item("endDate").Value
                    _dayOfWeek = pbCalendarBar.Properties.Item("dayOfWeek").Value
                    _cGridLines = pbCalendarBar.Properties.Item("cGridLines").Value
                    _cVisibleDay = pbCalendarBar.Properties.Item("cVisibleDay").Value
                    _cNextPrev = pbCalendarBar.Properties.Item("cNextPrev").Value
                    _cTitle = pbCalendarBar.Properties.Item("cTitle").Value
                    _cPreset = pbCalendarBar.Properties.Item("cPreset").Value
                    _DisplayTitle = pbCalendarBar.Properties.Item("DisplayTitle").Value
                    _DisplayFooter = pbCalendarBar.Properties.Item("DisplayFooter").Value
                    _DisplayNextPrev = pbCalendarBar.Properties.Item("DisplayNextPrev").Value
                    _DisplayMonth = pbCalendarBar.Properties.Item("DisplayMonth").Value
                    _DisplayYear = pbCalendarBar.Properties.Item("DisplayYear").Value
                    _WeekendDayStyle = pbCalendarBar.Properties.Item("WeekendDayStyle").Value
                    _DayStyle = pbCalendarBar.Properties.Item("DayStyle").Value
                    _OtherMonthDayStyle = pbCalendarBar.Properties.Item("OtherMonthDayStyle").Value
                    _TitleStyle = pbCalendarBar.Properties.Item("TitleStyle").Value
                    _FooterStyle = pbCalendarBar.Properties.Item("FooterStyle").Value
                    _TodayDayStyle = pbCalendarBar.Properties.Item("TodayDayStyle").Value
                    _SelectedDayStyle = pbCalendarBar.Properties.Item("SelectedDayStyle").Value
                    _NextPrevStyle = pbCalendarBar.Properties.Item("NextPrevStyle").Value
                    _DayHeaderStyle = pbCalendarBar.Properties.Item("DayHeaderStyle").Value
                    _DropDownStyle = pbCalendarBar.Properties.Item("DropDownStyle").Value
                    _AppendVars = pbCalendarBar.Properties.Item("AppendVars").Value
                    _LinkURL = pbCalendarBar.Properties.Item("LinkURL").Value
                    _LinkInternal = pbCalendarBar.Properties.Item("LinkInternal").Value
                    _LinktabID = pbCalendarBar.Properties.Item("LinktabID").RawValue.ToInt32
                    _LinkElementsID = pbCalendarBar.Properties.Item("LinkElementsID").RawValue.ToInt32
                    _LinkPortalID = pbCalendarBar.Properties.Item("LinkPortalID").RawValue.ToInt32
                    _Release = pbCalendarBar.Properties.Item("Release").Value
                    _LastUpdated = pbCalendarBar.Properties.Item("LastUpdated").Value
                Else
                    'fill the reference object
                    objCalendarBar.IDCalendarBar = pbCalendarBar.Properties.Item("IDCalendarBar").Value
                    ' In this branch each setter fires its own PropertyChange in this sequence,
                    ' with the key first and LastUpdated last. A handler that reads other
                    ' properties sees the ones later in the list still holding their old values.
                    objCalendarBar.CreatedByUsersID = pbCalendarBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                    objCalendarBar.CreatedDate = pbCalendarBar.Properties.Item("CreatedDate").Value
                    objCalendarBar.iName = pbCalendarBar.Properties.Item("iName").Value
                    objCalendarBar.Title = pbCalendarBar.Properties.Item("Title").Value
                    objCalendarBar.PortalID = pbCalendarBar.Properties.Item("PortalID").RawValue.ToInt32
                    objCalendarBar.CalendarTypeID = pbCalendarBar.Properties.Item("CalendarTypeID").RawValue.ToInt32
                    objCalendarBar.ShowTitle = pbCalendarBar.Properties.Item("ShowTitle").Value
                    objCalendarBar.startDate = pbCalendarBar.Properties.Item("startDate").Value
                    objCalendarBar.endDate = pbCalendarBar.Properties.Item("endDate").Value
                    objCalendarBar.dayOfWeek = pbCalendarBar.Properties.Item("dayOfWeek").Value
                    objCalendarBar.cGridLines = pbCalendarBar.Properties.Item("cGridLines").Value
                    objCalendarBar.cVisibleDay = pbCalendarBar.Properties.Item("cVisibleDay").Value
                    objCalendarBar.cNextPrev = pbCalendarBar.Properties.Item("cNextPrev").Value
                    objCalendarBar.cTitle = pbCalendarBar.Properties.Item("cTitle").Value
                    objCalendarBar.cPreset = pbCalendarBar.Properties.Item("cPreset").Value
                    objCalendarBar.DisplayTitle = pbCalendarBar.Properties.Item("DisplayTitle").Value
                    objCalendarBar.DisplayFooter = pbCalendarBar.Properties.Item("DisplayFooter").Value
                    objCalendarBar.DisplayNextPrev = pbCalendarBar.Properties.Item("DisplayNextPrev").Value
                    objCalendarBar.DisplayMonth = pbCalendarBar.Properties.Item("DisplayMonth").Value
                    objCalendarBar.DisplayYear = pbCalendarBar.Properties.Item("DisplayYear").Value
                    objCalendarBar.WeekendDayStyle = pbCalendarBar.Properties.Item("WeekendDayStyle").Value
                    objCalendarBar.DayStyle = pbCalendarBar.Properties.Item("DayStyle").Value
                    objCalendarBar.OtherMonthDayStyle = pbCalendarBar.Properties.Item("OtherMonthDayStyle").Value
                    objCalendarBar.TitleStyle = pbCalendarBar.Properties.Item("TitleStyle").Value
                    objCalendarBar.FooterStyle = pbCalendarBar.Properties.Item("FooterStyle").Value
                    objCalendarBar.TodayDayStyle = pbCalendarBar.Properties.Item("TodayDayStyle").Value
                    objCalendarBar.SelectedDayStyle = pbCalendarBar.Properties.Item("SelectedDayStyle").Value
                    objCalendarBar.NextPrevStyle = pbCalendarBar.Properties.Item("NextPrevStyle").Value
                    objCalendarBar.DayHeaderStyle = pbCalendarBar.Properties.Item("DayHeaderStyle").Value
                    objCalendarBar.DropDownStyle = pbCalendarBar.Properties.Item("DropDownStyle").Value
                    objCalendarBar.AppendVars = pbCalendarBar.Properties.Item("AppendVars").Value
                    objCalendarBar.LinkURL = pbCalendarBar.Properties.Item("LinkURL").Value
                    objCalendarBar.LinkInternal = pbCalendarBar.Properties.Item("LinkInternal").Value
                    objCalendarBar.LinktabID = pbCalendarBar.Properties.Item("LinktabID").RawValue.ToInt32
                    objCalendarBar.LinkElementsID = pbCalendarBar.Properties.Item("LinkElementsID").RawValue.ToInt32
                    objCalendarBar.LinkPortalID = pbCalendarBar.Properties.Item("LinkPortalID").RawValue.ToInt32
                    objCalendarBar.Release = pbCalendarBar.Properties.Item("Release").Value
                    ' Assigning LastUpdated through its setter marks the target dirty whenever the
                    ' bag's time differs, even if nothing else changed.
                    objCalendarBar.LastUpdated = pbCalendarBar.Properties.Item("LastUpdated").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' If the target was created through CreateIfNothing, it has already been handed
                ' back through the ByRef parameter, partly filled, when this False is returned.
                Return False
            End Try

            ' retVal starts True and nothing in the Try changes it, so reaching this line means
            ' the copy succeeded.
            Return retVal
        End Function

        ''' <summary>
        ''' Builds the editable bag definition with one spec per field, in field order. Each spec is
        ''' titled, categorised and described from the PropertyDefinition entries that
        ''' LoadProperties registers in Properties. The bag is stored in the ByRef argument and also
        ''' returned; on failure both are Nothing. The key spec is read-only, strings use
        ''' PropertyTextSpec, CreatedByUsersID uses PropertyUserSpec, and the remaining fields use
        ''' plain PropertySpec.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Try
                ' The new bag replaces whatever the caller passed. ToPropertyBag passes its own
                ' result variable here, which is how the bag reaches its caller.
                pbBag = New beldaVan.Core.Support.PropertyBag

                ' Each Properties(name) lookup relies on LoadProperties having registered that
                ' exact name. Adding a field means registering it there, then adding it here, in
                ' CreatePreviewBag, in CreateDataset and in the copy methods.
                Dim objProp As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDCalendarBar", Properties("IDCalendarBar").Title, GetType(Integer), Properties("IDCalendarBar").Category, Properties("IDCalendarBar").Description)
                ' Only the key spec is made read-only, so the ID cannot be edited through the bag
                ' while the other fields can. This builder does not mark the bag itself read-only.
                objProp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' A Nothing DefaultProperty falls back to IDCalendarBar. Any other string is used
                ' as given, even one that names no property, and DisplayProperty is copied as is,
                ' Nothing included.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDCalendarBar"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(objProp)

                ' CreatedByUsersID is the one field built with PropertyUserSpec, both in this bag
                ' and in the preview bag.
                objProp = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(objProp)

                ' iName and Title are PropertyTextSpec entries with "" and 150 as trailing
                ' arguments. The style strings below get 50, AppendVars gets 150 and LinkURL gets
                ' 400.
                objProp = New beldaVan.Core.Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, "", 150)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("CalendarTypeID", Properties("CalendarTypeID").Title, GetType(Integer), Properties("CalendarTypeID").Category, Properties("CalendarTypeID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Integer), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("startDate", Properties("startDate").Title, GetType(DateTime), Properties("startDate").Category, Properties("startDate").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("endDate", Properties("endDate").Title, GetType(DateTime), Properties("endDate").Category, Properties("endDate").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("dayOfWeek", Properties("dayOfWeek").Title, GetType(Integer), Properties("dayOfWeek").Category, Properties("dayOfWeek").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cGridLines", Properties("cGridLines").Title, GetType(Integer), Properties("cGridLines").Category, Properties("cGridLines").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cVisibleDay", Properties("cVisibleDay").Title, GetType(Integer), Properties("cVisibleDay").Category, Properties("cVisibleDay").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cNextPrev", Properties("cNextPrev").Title, GetType(Integer), Properties("cNextPrev").Category, Properties("cNextPrev").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cTitle", Properties("cTitle").Title, GetType(Integer), Properties("cTitle").Category, Properties("cTitle").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cPreset", Properties("cPreset").Title, GetType(Integer), Properties("cPreset").Category, Properties("cPreset").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayTitle", Properties("DisplayTitle").Title, GetType(Boolean), Properties("DisplayTitle").Category, Properties("DisplayTitle").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayFooter", Properties("DisplayFooter").Title, GetType(Boolean), Properties("DisplayFooter").Category, Properties("DisplayFooter").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayNextPrev", Properties("DisplayNextPrev").Title, GetType(Boolean), Properties("DisplayNextPrev").Category, Properties("DisplayNextPrev").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayMonth", Properties("DisplayMonth").Title, GetType(Boolean), Properties("DisplayMonth").Category, Properties("DisplayMonth").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayYear", Properties("DisplayYear").Title, GetType(Boolean), Properties("DisplayYear").Category, Properties("DisplayYear").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("WeekendDayStyle", Properties("WeekendDayStyle").Title, GetType(String), Properties("WeekendDayStyle").Category, Properties("WeekendDayStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("DayStyle", Properties("DayStyle").Title, GetType(String), Properties("DayStyle").Category, Properties("DayStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("OtherMonthDayStyle", Properties("OtherMonthDayStyle").Title, GetType(String), Properties("OtherMonthDayStyle").Category, Properties("OtherMonthDayStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("TitleStyle", Properties("TitleStyle").Title, GetType(String), Properties("TitleStyle").Category, Properties("TitleStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("FooterStyle", Properties("FooterStyle").Title, GetType(String), Properties("FooterStyle").Category, Properties("FooterStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("TodayDayStyle", Properties("TodayDayStyle").Title, GetType(String), Properties("TodayDayStyle").Category, Properties("TodayDayStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("SelectedDayStyle", Properties("SelectedDayStyle").Title, GetType(String), Properties("SelectedDayStyle").Category, Properties("SelectedDayStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("NextPrevStyle", Properties("NextPrevStyle").Title, GetType(String), Properties("NextPrevStyle").Category, Properties("NextPrevStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("DayHeaderStyle", Properties("DayHeaderStyle").Title, GetType(String), Properties("DayHeaderStyle").Category, Properties("DayHeaderStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("DropDownStyle", Properties("DropDownStyle").Title, GetType(String), Properties("DropDownStyle").Category, Properties("DropDownStyle").Description, "", 50)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyTextSpec("LinkURL", Properties("LinkURL").Title, GetType(String), Properties("LinkURL").Category, Properties("LinkURL").Description, "", 400)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(Boolean), Properties("LinkInternal").Category, Properties("LinkInternal").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinktabID", Properties("LinktabID").Title, GetType(Integer), Properties("LinktabID").Category, Properties("LinktabID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinkElementsID", Properties("LinkElementsID").Title, GetType(Integer), Properties("LinkElementsID").Category, Properties("LinkElementsID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(Integer), Properties("LinkPortalID").Category, Properties("LinkPortalID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(objProp)

                ' The bag is returned as well as stored, so callers can test the result inline, as
                ' ToPropertyBag does with Is Nothing.
                Return pbBag
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' The ByRef argument is cleared on failure, so a partly built bag never reaches
                ' the caller by either route.
                pbBag = Nothing
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds the same field list as CreatePropertyBag, in the same order, with two
        ''' differences. String fields become PropertyRoleSpec entries instead of PropertyTextSpec,
        ''' and the whole bag's IsReadOnly is set from the parameter, True by default. ToPreviewBag
        ''' and ToPreviewBags both call it with True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Try
                pbBag = New beldaVan.Core.Support.PropertyBag


                Dim objProp As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDCalendarBar", Properties("IDCalendarBar").Title, GetType(Integer), Properties("IDCalendarBar").Category, Properties("IDCalendarBar").Description)
                ' The key spec is read-only whatever IsReadOnly says, so passing False still gives
                ' a bag in which the ID cannot be edited.
                objProp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDCalendarBar"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(objProp)

                ' iName and Title switch to PropertyRoleSpec here. Every string field in this
                ' builder passes True as the last argument.
                objProp = New beldaVan.Core.Support.PropertyRoleSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("CalendarTypeID", Properties("CalendarTypeID").Title, GetType(Integer), Properties("CalendarTypeID").Category, Properties("CalendarTypeID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Integer), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("startDate", Properties("startDate").Title, GetType(DateTime), Properties("startDate").Category, Properties("startDate").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("endDate", Properties("endDate").Title, GetType(DateTime), Properties("endDate").Category, Properties("endDate").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("dayOfWeek", Properties("dayOfWeek").Title, GetType(Integer), Properties("dayOfWeek").Category, Properties("dayOfWeek").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cGridLines", Properties("cGridLines").Title, GetType(Integer), Properties("cGridLines").Category, Properties("cGridLines").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cVisibleDay", Properties("cVisibleDay").Title, GetType(Integer), Properties("cVisibleDay").Category, Properties("cVisibleDay").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cNextPrev", Properties("cNextPrev").Title, GetType(Integer), Properties("cNextPrev").Category, Properties("cNextPrev").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cTitle", Properties("cTitle").Title, GetType(Integer), Properties("cTitle").Category, Properties("cTitle").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("cPreset", Properties("cPreset").Title, GetType(Integer), Properties("cPreset").Category, Properties("cPreset").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayTitle", Properties("DisplayTitle").Title, GetType(Boolean), Properties("DisplayTitle").Category, Properties("DisplayTitle").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayFooter", Properties("DisplayFooter").Title, GetType(Boolean), Properties("DisplayFooter").Category, Properties("DisplayFooter").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayNextPrev", Properties("DisplayNextPrev").Title, GetType(Boolean), Properties("DisplayNextPrev").Category, Properties("DisplayNextPrev").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayMonth", Properties("DisplayMonth").Title, GetType(Boolean), Properties("DisplayMonth").Category, Properties("DisplayMonth").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("DisplayYear", Properties("DisplayYear").Title, GetType(Boolean), Properties("DisplayYear").Category, Properties("DisplayYear").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("WeekendDayStyle", Properties("WeekendDayStyle").Title, GetType(String), Properties("WeekendDayStyle").Category, Properties("WeekendDayStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("DayStyle", Properties("DayStyle").Title, GetType(String), Properties("DayStyle").Category, Properties("DayStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("OtherMonthDayStyle", Properties("OtherMonthDayStyle").Title, GetType(String), Properties("OtherMonthDayStyle").Category, Properties("OtherMonthDayStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("TitleStyle", Properties("TitleStyle").Title, GetType(String), Properties("TitleStyle").Category, Properties("TitleStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("FooterStyle", Properties("FooterStyle").Title, GetType(String), Properties("FooterStyle").Category, Properties("FooterStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("TodayDayStyle", Properties("TodayDayStyle").Title, GetType(String), Properties("TodayDayStyle").Category, Properties("TodayDayStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("SelectedDayStyle", Properties("SelectedDayStyle").Title, GetType(String), Properties("SelectedDayStyle").Category, Properties("SelectedDayStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("NextPrevStyle", Properties("NextPrevStyle").Title, GetType(String), Properties("NextPrevStyle").Category, Properties("NextPrevStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("DayHeaderStyle", Properties("DayHeaderStyle").Title, GetType(String), Properties("DayHeaderStyle").Category, Properties("DayHeaderStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("DropDownStyle", Properties("DropDownStyle").Title, GetType(String), Properties("DropDownStyle").Category, Properties("DropDownStyle").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertyRoleSpec("LinkURL", Properties("LinkURL").Title, GetType(String), Properties("LinkURL").Category, Properties("LinkURL").Description, True)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(Boolean), Properties("LinkInternal").Category, Properties("LinkInternal").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinktabID", Properties("LinktabID").Title, GetType(Integer), Properties("LinktabID").Category, Properties("LinktabID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinkElementsID", Properties("LinkElementsID").Title, GetType(Integer), Properties("LinkElementsID").Category, Properties("LinkElementsID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(Integer), Properties("LinkPortalID").Category, Properties("LinkPortalID").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(objProp)

                objProp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(objProp)

                ' IsReadOnly is applied after all specs are added, so it covers the whole bag
                ' rather than individual specs.
                pbBag.IsReadOnly = IsReadOnly

                Return pbBag
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Clearing the ByRef bag on failure makes ToPreviewBags return Nothing, and makes
                ' ToPreviewBag return Nothing through its result variable.
                pbBag = Nothing
                Return Nothing
            End Try

        End Function

#End Region

#Region " Load property definitions "

        ''' <summary>
        ''' Registers one PropertyDefinition per field, under the field's own name, in the inherited
        ''' Properties collection, and both bag builders read their titles, categories and
        ''' descriptions from these entries. It is not called anywhere in this class, so it must
        ''' already have run when CreatePropertyBag or CreatePreviewBag executes.
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            ' Keys must match the lookup strings used in the bag builders. The lower-case
            ' startDate, endDate and dayOfWeek are spelled the same way throughout.
            Properties.Add("IDCalendarBar", New beldaVan.Core.Support.PropertyDefinition("IDCalendarBar"))
            Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
            Properties.Add("CalendarTypeID", New beldaVan.Core.Support.PropertyDefinition("CalendarTypeID"))
            Properties.Add("ShowTitle", New beldaVan.Core.Support.PropertyDefinition("ShowTitle"))
            Properties.Add("startDate", New beldaVan.Core.Support.PropertyDefinition("startDate"))
            Properties.Add("endDate", New beldaVan.Core.Support.PropertyDefinition("endDate"))
            Properties.Add("dayOfWeek", New beldaVan.Core.Support.PropertyDefinition("dayOfWeek"))
            Properties.Add("cGridLines", New beldaVan.Core.Support.PropertyDefinition("cGridLines"))
            Properties.Add("cVisibleDay", New beldaVan.Core.Support.PropertyDefinition("cVisibleDay"))
            Properties.Add("cNextPrev", New beldaVan.Core.Support.PropertyDefinition("cNextPrev"))
            Properties.Add("cTitle", New beldaVan.Core.Support.PropertyDefinition("cTitle"))
            Properties.Add("cPreset", New beldaVan.Core.Support.PropertyDefinition("cPreset"))
            Properties.Add("DisplayTitle", New beldaVan.Core.Support.PropertyDefinition("DisplayTitle"))
            Properties.Add("DisplayFooter", New beldaVan.Core.Support.PropertyDefinition("DisplayFooter"))
            Properties.Add("DisplayNextPrev", New beldaVan.Core.Support.PropertyDefinition("DisplayNextPrev"))
            Properties.Add("DisplayMonth", New beldaVan.Core.Support.PropertyDefinition("DisplayMonth"))
            Properties.Add("DisplayYear", New beldaVan.Core.Support.PropertyDefinition("DisplayYear"))
            Properties.Add("WeekendDayStyle", New beldaVan.Core.Support.PropertyDefinition("WeekendDayStyle"))
            Properties.Add("DayStyle", New beldaVan.Core.Support.PropertyDefinition("DayStyle"))
            Properties.Add("OtherMonthDayStyle", New beldaVan.Core.Support.PropertyDefinition("OtherMonthDayStyle"))
            Properties.Add("TitleStyle", New beldaVan.Core.Support.PropertyDefinition("TitleStyle"))
            Properties.Add("FooterStyle", New beldaVan.Core.Support.PropertyDefinition("FooterStyle"))
            Properties.Add("TodayDayStyle", New beldaVan.Core.Support.PropertyDefinition("TodayDayStyle"))
            Properties.Add("SelectedDayStyle", New beldaVan.Core.Support.PropertyDefinition("SelectedDayStyle"))
            Properties.Add("NextPrevStyle", New beldaVan.Core.Support.PropertyDefinition("NextPrevStyle"))
            Properties.Add("DayHeaderStyle", New beldaVan.Core.Support.PropertyDefinition("DayHeaderStyle"))
            Properties.Add("DropDownStyle", New beldaVan.Core.Support.PropertyDefinition("DropDownStyle"))
            Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
            Properties.Add("LinkURL", New beldaVan.Core.Support.PropertyDefinition("LinkURL"))
            Properties.Add("LinkInternal", New beldaVan.Core.Support.PropertyDefinition("LinkInternal"))
            Properties.Add("LinktabID", New beldaVan.Core.Support.PropertyDefinition("LinktabID"))
            Properties.Add("LinkElementsID", New beldaVan.Core.Support.PropertyDefinition("LinkElementsID"))
            Properties.Add("LinkPortalID", New beldaVan.Core.Support.PropertyDefinition("LinkPortalID"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        End Sub

#End Region

#Region " IConvertible Methods "

        ''' <summary>
        ''' GetTypeCode reports Object. Calls such as Convert.ToInt32 on an instance reach the
        ''' members below through IConvertible, and all of them except ToDateTime convert the key.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object

        End Function

        ''' <summary>
        ''' Any ID above zero gives True, and 0 or a negative ID gives False, so an unsaved instance
        ''' converts to False. None of the IConvertible members in this class use the provider
        ''' argument.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            'return value as boolean - using ID
            If _IDCalendarBar > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255: ID 42 gives 42, while ID 300
        ''' or -1 throws.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            'return value as byte - using ID
            Return Convert.ToByte(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Convert.ToChar treats the ID as a UTF-16 code unit: ID 65 gives 'A', and values outside
        ''' 0 to 65535 throw OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            'return value as char - using ID
            Return Convert.ToChar(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' The one conversion not based on the key: it returns LastUpdated, so an unloaded instance
        ''' converts to the time it was constructed.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements System.IConvertible.ToDateTime
            'return value as datetime - using LastUpdated
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Decimal holds any Int32 exactly, so this conversion cannot overflow: ID 7 gives 7.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            'return value as decimal - using ID
            Return Convert.ToDecimal(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Double also represents every Int32 value exactly, so the result equals the ID with no
        ''' rounding.
        ''' </summary>
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            'return value as double - using ID
            Return Convert.ToDouble(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Convert.ToInt16 throws OverflowException for IDs outside -32768 to 32767: 30000
        ''' converts, while 40000 throws.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            'return value as short - using ID
            Return Convert.ToInt16(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Returns the field as it is, with no conversion at all.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            'return value as integer - using ID
            Return _IDCalendarBar
        End Function

        ''' <summary>
        ''' Widening to Int64 cannot fail, so every ID converts unchanged.
        ''' </summary>
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            'return value as biggint - using ID
            Return Convert.ToInt64(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' SByte covers only -128 to 127, so ID 128 already throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            'return value as signed byte - using ID
            Return Convert.ToSByte(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Single has 24 bits of precision, so larger IDs can come back rounded: 16,777,217
        ''' converts to 16,777,216.
        ''' </summary>
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            'return value as single - using ID
            Return Convert.ToSingle(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Gives the same digits as the parameterless ToString. The provider argument is ignored,
        ''' and Convert.ToString on an Int32 formats with the current culture instead.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            'return value as string - using ID
            Return Convert.ToString(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Converts the ID, not the object, to conversionType using Convert.ChangeType without the
        ''' provider. Asking for String yields "42" for ID 42, while asking for DateTime throws
        ''' InvalidCastException because Int32 has no conversion to DateTime.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            'return value as 'Type' - using ID
            Return Convert.ChangeType(_IDCalendarBar, conversionType)
        End Function

        ''' <summary>
        ''' Unsigned targets reject negative IDs, so -1 throws OverflowException. ToUInt16 also
        ''' throws for IDs above 65535.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            'return value as ushort - using ID
            Return Convert.ToUInt16(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Every non-negative Int32 fits in UInt32, so only negative IDs throw OverflowException
        ''' here.
        ''' </summary>
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            'return value as uinteger - using ID
            Return Convert.ToUInt32(_IDCalendarBar)
        End Function

        ''' <summary>
        ''' Same rule as ToUInt32: negative IDs throw OverflowException, and all others convert
        ''' unchanged.
        ''' </summary>
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            'return value as ulong - using ID
            Return Convert.ToUInt64(_IDCalendarBar)
        End Function

#End Region

#End Region

    End Class

#End Region

End Namespace

#End Region
