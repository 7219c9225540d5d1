' Holds one graph-series record as a change-tracked object and converts it to and from a DataSet
' table, editable or read-only property bags, and XML attributes. Public setters pass each real
' change to PropertyChange, where a handler can veto it; accepted changes mark the record dirty
' and run Validate. The constructors, Fill, FromDataSet and the field-writing branch of
' FromPropertyBag write fields directly and raise no such event. CreateDataset defines the table
' that ToDataSet fills and FromDataSet reads. CreatePropertyBag and CreatePreviewBag build bag
' specs whose titles come from the definitions LoadProperties registers, and the IConvertible
' members expose the record mostly as its IDGraphSeries number.
Namespace Transport
''' <summary>
''' Marked Serializable with XML root "GraphSeries"; each public property carries an XmlAttribute,
''' so the record serializes as a single element with one attribute per field. Implementing
''' IConvertible lets Convert.ToInt32 and similar calls turn a record into its key.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlRootAttribute("GraphSeries")> Public Class GraphSeries
    Inherits beldaVan.Transport.Base
    Implements IConvertible

    ''' <summary>
    ''' Record key. Equals, both ToString members and every IConvertible member except ToDateTime
    ''' are based on it, and CreateDataset makes its column the table's primary key. It starts at 0,
    ''' which ToBoolean reports as False.
    ''' </summary>
    Private _IDGraphSeries As Integer = 0 ' local copy
    Private _CreatedByUsersID As Integer = 0 ' local copy
    ''' <summary>
    ''' Date fields start at 1/1/1970, so a new object passed to ToDataSet writes that date into
    ''' CreatedDate and theDate unless they were assigned first.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970# ' local copy
    Private _GraphID As Integer = 0 ' local copy
    Private _Title As String = "" ' local copy
    Private _ChartType As Integer = 0 ' local copy
    Private _ChartItemID As Integer = 0 ' local copy
    Private _theDate As Date = #1/1/1970# ' local copy
    Private _Filter As Integer = 0 ' local copy
    Private _AppendVars As String = "" ' local copy
    Private _LinkURL As String = "" ' local copy
    Private _LinkType As Integer = 0 ' local copy
    Private _LinkItemID As Integer = 0 ' local copy
    ''' <summary>
    ''' No initializer, so the field starts at the Boolean default, False.
    ''' </summary>
    Private _LinkInternal As Boolean ' local copy
    Private _LinktabID As Integer = 0 ' local copy
    Private _LinkElementsID As Integer = 0 ' local copy
    Private _LinkPortalID As Integer = 0 ' local copy
    Private _ListType As Integer = 0 ' local copy
    Private _Release As Integer = 0 ' local copy
    ''' <summary>
    ''' Initialised with Now when the instance is constructed, not when it is saved. Two objects
    ''' built at different moments therefore differ here even when every other field matches, and
    ''' ToDateTime returns this value.
    ''' </summary>
    Private _LastUpdated As Date = Now ' local copy
    Private _ObeyIgnore As Integer = 0 ' local copy
    Private _GraphStyle As Integer = 0 ' local copy
    Private _DateField As String = "" ' local copy
    Private _GraphType As Integer = 0 ' local copy
    Private _DataFormat As Integer = 0 ' local copy
    Private _Sort As Integer = 0 ' local copy

    ''' <summary>
    ''' Each setter, each constructor and Fill call this after storing values. It sets _Valid to
    ''' True with no checks, so every field combination is accepted; any rule added here changes the
    ''' outcome of all of those paths at once.
    ''' </summary>
    Public Overrides Sub Validate()

        _Valid = True

    End Sub


    ''' <summary>
    ''' Passes "GraphSeries" to the base, the same name the XML root and the DataTable use. All
    ''' fields keep their initializers and Cache is not assigned. FromDataSet and FromPropertyBag
    ''' use this constructor when they create new records.
    ''' </summary>
    Public Sub New()
        MyBase.New("GraphSeries")
        Validate()

    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor but also stores the cache reference. The argument is
    ''' ByRef yet only read, so the caller's variable is never replaced.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("GraphSeries")
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Stores all 26 arguments straight into the fields, so no PropertyChange handler sees them and
    ''' _IsDirty keeps its initial state: a record built this way does not count as changed. Cache
    ''' is not assigned by this overload.
    ''' </summary>
    Public Sub New(ByVal IDGraphSeries As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal GraphID As Integer, ByVal Title As String, ByVal ChartType As Integer, ByVal ChartItemID As Integer, ByVal theDate As Date, ByVal Filter As Integer, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ListType As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ObeyIgnore As Integer, ByVal GraphStyle As Integer, ByVal DateField As String, ByVal GraphType As Integer, ByVal DataFormat As Integer, ByVal Sort As Integer)
        MyBase.New("GraphSeries")
        _IDGraphSeries = IDGraphSeries
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _GraphID = GraphID
        _Title = Title
        _ChartType = ChartType
        _ChartItemID = ChartItemID
        _theDate = theDate
        _Filter = Filter
        _AppendVars = AppendVars
        _LinkURL = LinkURL
        _LinkType = LinkType
        _LinkItemID = LinkItemID
        _LinkInternal = LinkInternal
        _LinktabID = LinktabID
        _LinkElementsID = LinkElementsID
        _LinkPortalID = LinkPortalID
        _ListType = ListType
        _Release = Release
        _LastUpdated = LastUpdated
        _ObeyIgnore = ObeyIgnore
        _GraphStyle = GraphStyle
        _DateField = DateField
        _GraphType = GraphType
        _DataFormat = DataFormat
        _Sort = Sort
        Validate()
    End Sub
    ''' <summary>
    ''' Reloads an existing instance field by field, with the same argument order as the full
    ''' constructor; FromDataSet calls it for each row. Because the fields are written directly, no
    ''' handler can cancel a value and the dirty flag keeps whatever it held before. Validate runs
    ''' once at the end, after all values are in place.
    ''' </summary>
    Public Sub Fill(ByVal IDGraphSeries As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal GraphID As Integer, ByVal Title As String, ByVal ChartType As Integer, ByVal ChartItemID As Integer, ByVal theDate As Date, ByVal Filter As Integer, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ListType As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ObeyIgnore As Integer, ByVal GraphStyle As Integer, ByVal DateField As String, ByVal GraphType As Integer, ByVal DataFormat As Integer, ByVal Sort As Integer)
        _IDGraphSeries = IDGraphSeries
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _GraphID = GraphID
        _Title = Title
        _ChartType = ChartType
        _ChartItemID = ChartItemID
        _theDate = theDate
        _Filter = Filter
        _AppendVars = AppendVars
        _LinkURL = LinkURL
        _LinkType = LinkType
        _LinkItemID = LinkItemID
        _LinkInternal = LinkInternal
        _LinktabID = LinktabID
        _LinkElementsID = LinkElementsID
        _LinkPortalID = LinkPortalID
        _ListType = ListType
        _Release = Release
        _LastUpdated = LastUpdated
        _ObeyIgnore = ObeyIgnore
        _GraphStyle = GraphStyle
        _DateField = DateField
        _GraphType = GraphType
        _DataFormat = DataFormat
        _Sort = Sort
        Validate()
    End Sub

    ''' <summary>
    ''' Returns only the key as text, for example "42" for IDGraphSeries 42. It is declared
    ''' Overloads with the same signature as Object.ToString, so it shadows rather than overrides: a
    ''' call through an Object-typed reference does not reach this body.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return _IDGraphSeries.ToString
    End Function
    ''' <summary>
    ''' Two records are equal only when they have exactly the same runtime type, so a subclass
    ''' instance never matches, and the same IDGraphSeries. All other fields are ignored, so two
    ''' unsaved records that both still have key 0 compare equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If

        Return CType(obj, GraphSeries).IDGraphSeries = Me.IDGraphSeries

    End Function

    ''' <summary>
    ''' Overrides the base key property. Browsable False and XmlIgnore keep it out of property grids
    ''' and XML, so the key appears only once, through IDGraphSeries.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False)> _
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDGraphSeries
        End Get
        Set(ByVal Value As Integer)
            ' Only a real change is processed. Assigning the value already stored raises no
            ' PropertyChange, leaves _IsDirty unchanged and skips Validate. The name sent to
            ' handlers is "IDGraphSeries", whichever of the two key properties the caller used.
            If Value <> _IDGraphSeries Then
                Dim cancel As Boolean = False
                ' PropertyChange receives the new value, the old value and the flag cancel. Only when
                ' cancel is still False afterwards is the value stored, the record marked dirty and
                ' Validate run, so a handler vetoes the change by setting cancel.
                PropertyChange(Me, "IDGraphSeries", Value, _IDGraphSeries, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _IDGraphSeries = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' XML-serialized form of the key, written as the IDGraphSeries attribute. Reading returns the
    ''' same field that ID returns.
    ''' </summary>
    <System.ComponentModel.Description("The unique id assigned to the record"), System.Xml.Serialization.XmlAttributeAttribute("IDGraphSeries")> _
     Public Property IDGraphSeries() As Integer
        Get
            Return _IDGraphSeries
        End Get
        Set(ByVal Value As Integer)
            ' Forwarding to ID keeps the veto, dirty flag and Validate logic in one place. Writing
            ' _IDGraphSeries here directly would bypass PropertyChange.
            ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same setter pattern as ID. PropertyChange runs while the old value is still stored, and the
    ''' field is written only after the handler returns without cancelling.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID")> _
 Public Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _CreatedByUsersID Then
                ' The cancel flag is a fresh local on every call, so a veto given for an earlier
                ' change never carries over to this one.
                Dim cancel As Boolean = False
                PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _CreatedByUsersID = Value
                    ' Validate runs after the field has been written, so it sees the new value.
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date values are compared with &lt;&gt; down to the tick. Assigning the same calendar day
    ''' with a different time of day therefore counts as a change, raises PropertyChange and marks
    ''' the record dirty.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("CreatedDate")> _
 Public Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            If Value <> _CreatedDate Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _CreatedDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A plain Integer with no range check. It starts at 0, and Validate accepts any value,
    ''' including negatives.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("GraphID")> _
 Public Property GraphID() As Integer
        Get
            Return _GraphID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _GraphID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "GraphID", Value, _GraphID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _GraphID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' ToPreviewBags falls back to this column as the display text for a row when its aHash has no
    ''' entry for the row's key.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("Title")> _
 Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' VB's string <> treats Nothing and "" as equal. Assigning Nothing while Title still
            ' holds its initial "" therefore raises nothing, and the field stays "".
            If Value <> _Title Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Title", Value, _Title, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Title = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as a plain Integer. FromPropertyBag reads it with CType of the bag Value, not through
    ''' RawValue.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("ChartType")> _
 Public Property ChartType() As Integer
        Get
            Return _ChartType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ChartType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ChartType", Value, _ChartType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ChartType = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' FromPropertyBag reads this column through RawValue.ToInt32, unlike ChartType next to it,
    ''' which uses CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("ChartItemID")> _
 Public Property ChartItemID() As Integer
        Get
            Return _ChartItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ChartItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ChartItemID", Value, _ChartItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ChartItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The name "theDate" is used verbatim as the column name, the bag key, the definition key and
    ''' the XML attribute. Renaming it means changing every one of those string literals together.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("theDate")> _
 Public Property theDate() As Date
        Get
            Return _theDate
        End Get
        Set(ByVal Value As Date)
            If Value <> _theDate Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "theDate", Value, _theDate, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _theDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with no range check. Its initial value, 0, is kept unless a setter, Fill or a load
    ''' overwrites it.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("Filter")> _
 Public Property Filter() As Integer
        Get
            Return _Filter
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Filter Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Filter", Value, _Filter, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Filter = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The same Nothing/"" comparison rule as Title applies. CreatePropertyBag gives this column a
    ''' PropertyTextSpec with the extra argument 150, and CreatePreviewBag gives it a
    ''' PropertyRoleSpec.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("AppendVars")> _
 Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            If Value <> _AppendVars Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _AppendVars = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The text is stored as given, with no format check either here or in Validate. It gets the
    ''' largest PropertyTextSpec argument of the string columns, 400.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinkURL")> _
 Public Property LinkURL() As String
        Get
            Return _LinkURL
        End Get
        Set(ByVal Value As String)
            If Value <> _LinkURL Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinkURL", Value, _LinkURL, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinkURL = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' One of the Integer columns FromPropertyBag reads with CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinkType")> _
 Public Property LinkType() As Integer
        Get
            Return _LinkType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _LinkType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinkType", Value, _LinkType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinkType = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' One of the key-like columns FromPropertyBag reads with RawValue.ToInt32.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinkItemID")> _
 Public Property LinkItemID() As Integer
        Get
            Return _LinkItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _LinkItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinkItemID", Value, _LinkItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinkItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' No setter ever clears _IsDirty. Switching this flag from False to True and back therefore
    ''' raises two PropertyChange calls and leaves the record dirty, even though the final value
    ''' equals the starting one.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinkInternal")> _
 Public Property LinkInternal() As Boolean
        Get
            Return _LinkInternal
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _LinkInternal Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinkInternal", Value, _LinkInternal, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinkInternal = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read from bags with RawValue.ToInt32. The name is spelled "LinktabID", with a lower-case t,
    ''' in every string key.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinktabID")> _
 Public Property LinktabID() As Integer
        Get
            Return _LinktabID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _LinktabID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinktabID", Value, _LinktabID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinktabID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read from bags with RawValue.ToInt32, like the other Link…ID columns.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinkElementsID")> _
 Public Property LinkElementsID() As Integer
        Get
            Return _LinkElementsID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _LinkElementsID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinkElementsID", Value, _LinkElementsID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinkElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read from bags with RawValue.ToInt32, like the other Link…ID columns.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("LinkPortalID")> _
 Public Property LinkPortalID() As Integer
        Get
            Return _LinkPortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _LinkPortalID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LinkPortalID", Value, _LinkPortalID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LinkPortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with no range check, read from bags with CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("ListType")> _
 Public Property ListType() As Integer
        Get
            Return _ListType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ListType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ListType", Value, _ListType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ListType = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The brackets only escape the identifier. The property, column, bag key and XML attribute are
    ''' all plain "Release".
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("Release")> _
 Public Property [Release]() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Release Then
                Dim cancel As Boolean = False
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
    ''' No other setter touches this field, so changing another property leaves LastUpdated as it
    ''' was; code that wants it current must assign it explicitly.
    ''' </summary>
    <System.ComponentModel.Description("The last time the record was updated"), System.Xml.Serialization.XmlAttributeAttribute("LastUpdated")> _
 Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            If Value <> _LastUpdated Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with no range check, read from bags with CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("ObeyIgnore")> _
 Public Property ObeyIgnore() As Integer
        Get
            Return _ObeyIgnore
        End Get
        Set(ByVal Value As Integer)
            If Value <> _ObeyIgnore Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ObeyIgnore", Value, _ObeyIgnore, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ObeyIgnore = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with no range check, read from bags with CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("GraphStyle")> _
 Public Property GraphStyle() As Integer
        Get
            Return _GraphStyle
        End Get
        Set(ByVal Value As Integer)
            If Value <> _GraphStyle Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "GraphStyle", Value, _GraphStyle, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _GraphStyle = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' String column with the smallest PropertyTextSpec argument, 50. The Nothing/"" comparison
    ''' rule applies here as well.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("DateField")> _
 Public Property DateField() As String
        Get
            Return _DateField
        End Get
        Set(ByVal Value As String)
            If Value <> _DateField Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DateField", Value, _DateField, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DateField = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with no range check, read from bags with CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("GraphType")> _
 Public Property GraphType() As Integer
        Get
            Return _GraphType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _GraphType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "GraphType", Value, _GraphType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _GraphType = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer with no range check, read from bags with CType of Value.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("DataFormat")> _
 Public Property DataFormat() As Integer
        Get
            Return _DataFormat
        End Get
        Set(ByVal Value As Integer)
            If Value <> _DataFormat Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DataFormat", Value, _DataFormat, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DataFormat = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last column in every list: the fields, the DataTable, the bag specs and LoadProperties. A
    ''' new column must be added to each of those lists to stay aligned.
    ''' </summary>
    <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttributeAttribute("Sort")> _
 Public Property Sort() As Integer
        Get
            Return _Sort
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Sort Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Sort", Value, _Sort, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Sort = Value
                    Validate()
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Builds a new single-table DataSet on each call, then adds one row for this instance or one
    ''' row per array element. It returns Nothing when the schema cannot be built or any row fails.
    ''' The array is ByRef but never reassigned.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objGraphSeries() As GraphSeries = Nothing) As DataSet

        Dim objGraphSeriesItem As GraphSeries
        Dim dsGraphSeries As DataSet
        Dim dRow As DataRow
        Try

            ' CreateDataset reports its own error and returns False when it fails; the If is then
            ' skipped and the method falls through to Return Nothing.
            If CreateDataset(dsGraphSeries) Then

                ' With no array, the private fields are copied as stored, whatever the dirty state
                ' of the record.
                If objGraphSeries Is Nothing Then
                    dRow = dsGraphSeries.Tables("GraphSeries").NewRow
                    dRow("IDGraphSeries") = _IDGraphSeries
                    dRow("CreatedByUsersID") = _CreatedByUsersID
                    dRow("CreatedDate") = _CreatedDate
                    dRow("GraphID") = _GraphID
                    dRow("Title") = _Title
                    dRow("ChartType") = _ChartType
                    dRow("ChartItemID") = _ChartItemID
                    dRow("theDate") = _theDate
                    dRow("Filter") = _Filter
                    dRow("AppendVars") = _AppendVars
                    dRow("LinkURL") = _LinkURL
                    dRow("LinkType") = _LinkType
                    dRow("LinkItemID") = _LinkItemID
                    dRow("LinkInternal") = _LinkInternal
                    dRow("LinktabID") = _LinktabID
                    dRow("LinkElementsID") = _LinkElementsID
                    dRow("LinkPortalID") = _LinkPortalID
                    dRow("ListType") = _ListType
                    dRow("Release") = _Release
                    dRow("LastUpdated") = _LastUpdated
                    dRow("ObeyIgnore") = _ObeyIgnore
                    dRow("GraphStyle") = _GraphStyle
                    dRow("DateField") = _DateField
                    dRow("GraphType") = _GraphType
                    dRow("DataFormat") = _DataFormat
                    dRow("Sort") = _Sort
                    dsGraphSeries.Tables("GraphSeries").Rows.Add(dRow)

                Else
                    ' Each element is read through its public getters; the ID getter returns the
                    ' same field as IDGraphSeries. Because that column is the primary key, two
                    ' elements with the same key (for example two unsaved records with 0) make the
                    ' second Rows.Add throw ConstraintException. The exception is caught below and
                    ' the whole call returns Nothing. An empty array yields a DataSet with an
                    ' empty table, and a Nothing element also ends in Nothing.
                    For Each objGraphSeriesItem In objGraphSeries
                        dRow = dsGraphSeries.Tables("GraphSeries").NewRow
                        dRow("IDGraphSeries") = objGraphSeriesItem.ID
                        dRow("CreatedByUsersID") = objGraphSeriesItem.CreatedByUsersID
                        dRow("CreatedDate") = objGraphSeriesItem.CreatedDate
                        dRow("GraphID") = objGraphSeriesItem.GraphID
                        dRow("Title") = objGraphSeriesItem.Title
                        dRow("ChartType") = objGraphSeriesItem.ChartType
                        dRow("ChartItemID") = objGraphSeriesItem.ChartItemID
                        dRow("theDate") = objGraphSeriesItem.theDate
                        dRow("Filter") = objGraphSeriesItem.Filter
                        dRow("AppendVars") = objGraphSeriesItem.AppendVars
                        dRow("LinkURL") = objGraphSeriesItem.LinkURL
                        dRow("LinkType") = objGraphSeriesItem.LinkType
                        dRow("LinkItemID") = objGraphSeriesItem.LinkItemID
                        dRow("LinkInternal") = objGraphSeriesItem.LinkInternal
                        dRow("LinktabID") = objGraphSeriesItem.LinktabID
                        dRow("LinkElementsID") = objGraphSeriesItem.LinkElementsID
                        dRow("LinkPortalID") = objGraphSeriesItem.LinkPortalID
                        dRow("ListType") = objGraphSeriesItem.ListType
                        dRow("Release") = objGraphSeriesItem.Release
                        dRow("LastUpdated") = objGraphSeriesItem.LastUpdated
                        dRow("ObeyIgnore") = objGraphSeriesItem.ObeyIgnore
                        dRow("GraphStyle") = objGraphSeriesItem.GraphStyle
                        dRow("DateField") = objGraphSeriesItem.DateField
                        dRow("GraphType") = objGraphSeriesItem.GraphType
                        dRow("DataFormat") = objGraphSeriesItem.DataFormat
                        dRow("Sort") = objGraphSeriesItem.Sort
                        dsGraphSeries.Tables("GraphSeries").Rows.Add(dRow)
                    Next

                End If

                Return dsGraphSeries
            End If
        Catch ex As Exception
            ' ThrowErrors chooses between RaiseError and publishing through the Exception
            ' Management Application Block. If control comes back here, the method still ends with
            ' Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Loads either this instance, from the first row only, or a new array holding one record per
    ''' row. Returns True on success and False for a Nothing DataSet, an empty table or any
    ''' exception. TableIndex picks the table by position; an index out of range throws inside the
    ''' Try and also yields False.
    ''' </summary>
    Public Function FromDataSet(ByRef dsGraphSeries As DataSet, Optional ByRef objGraphSeries() As GraphSeries = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        Dim dvGraphSeries As DataView
        Dim drvGraphSeries As DataRowView
        Dim x As Integer
        If dsGraphSeries Is Nothing Then Return False

        ' Assigning True to the function name first means paths that reach End Function without a
        ' Return report success.
        FromDataSet = True
        Try
            ' A DataView with no filter or sort lists the rows in table order and, by its default
            ' row-state filter, leaves out deleted rows.
            dvGraphSeries = New DataView(dsGraphSeries.Tables(TableIndex))
            If dvGraphSeries.Count > 0 Then
                ' x is the next array slot and is used only in the array branch.
                x = 0
                If objGraphSeries Is Nothing Then

                    ' Extra rows are ignored here. Each assignment converts from Object
                    ' implicitly, so a DBNull in any column throws InvalidCastException, ends in
                    ' False, and leaves the fields before that column already overwritten. This
                    ' branch raises no PropertyChange, leaves _IsDirty untouched and does not call
                    ' Validate.
                    drvGraphSeries = dvGraphSeries(0)
                    _IDGraphSeries = drvGraphSeries("IDGraphSeries")
                    _CreatedByUsersID = drvGraphSeries("CreatedByUsersID")
                    _CreatedDate = drvGraphSeries("CreatedDate")
                    _GraphID = drvGraphSeries("GraphID")
                    _Title = drvGraphSeries("Title")
                    _ChartType = drvGraphSeries("ChartType")
                    _ChartItemID = drvGraphSeries("ChartItemID")
                    _theDate = drvGraphSeries("theDate")
                    _Filter = drvGraphSeries("Filter")
                    _AppendVars = drvGraphSeries("AppendVars")
                    _LinkURL = drvGraphSeries("LinkURL")
                    _LinkType = drvGraphSeries("LinkType")
                    _LinkItemID = drvGraphSeries("LinkItemID")
                    _LinkInternal = drvGraphSeries("LinkInternal")
                    _LinktabID = drvGraphSeries("LinktabID")
                    _LinkElementsID = drvGraphSeries("LinkElementsID")
                    _LinkPortalID = drvGraphSeries("LinkPortalID")
                    _ListType = drvGraphSeries("ListType")
                    _Release = drvGraphSeries("Release")
                    _LastUpdated = drvGraphSeries("LastUpdated")
                    _ObeyIgnore = drvGraphSeries("ObeyIgnore")
                    _GraphStyle = drvGraphSeries("GraphStyle")
                    _DateField = drvGraphSeries("DateField")
                    _GraphType = drvGraphSeries("GraphType")
                    _DataFormat = drvGraphSeries("DataFormat")
                    _Sort = drvGraphSeries("Sort")
                Else
                    ' The array is sized to the row count, so three rows give indices 0 to 2. Any
                    ' array the caller passed in is replaced, and the ByRef variable refers to the
                    ' new objects afterwards.
                    ReDim objGraphSeries(dvGraphSeries.Count - 1)
                    For Each drvGraphSeries In dvGraphSeries

                        ' Each record comes from the parameterless constructor plus Fill, so it
                        ' has no Cache and is not marked dirty.
                        objGraphSeries(x) = New GraphSeries
                        ' The row values are converted to Fill's typed parameters at the call. A
                        ' DBNull throws, the Catch returns False, and the already-resized array
                        ' keeps Nothing in every slot from the failing row on.
                        objGraphSeries(x).Fill(drvGraphSeries("IDGraphSeries"), drvGraphSeries("CreatedByUsersID"), drvGraphSeries("CreatedDate"), drvGraphSeries("GraphID"), drvGraphSeries("Title"), drvGraphSeries("ChartType"), drvGraphSeries("ChartItemID"), drvGraphSeries("theDate"), drvGraphSeries("Filter"), drvGraphSeries("AppendVars"), drvGraphSeries("LinkURL"), drvGraphSeries("LinkType"), drvGraphSeries("LinkItemID"), drvGraphSeries("LinkInternal"), drvGraphSeries("LinktabID"), drvGraphSeries("LinkElementsID"), drvGraphSeries("LinkPortalID"), drvGraphSeries("ListType"), drvGraphSeries("Release"), drvGraphSeries("LastUpdated"), drvGraphSeries("ObeyIgnore"), drvGraphSeries("GraphStyle"), drvGraphSeries("DateField"), drvGraphSeries("GraphType"), drvGraphSeries("DataFormat"), drvGraphSeries("Sort"))
                        x = x + 1
                    Next

                End If
            Else

                ' For an empty table the caller's array variable is cleared, so it never keeps
                ' elements from an earlier load. This instance's fields are left as they were.
                objGraphSeries = Nothing
                Return False

            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Reached for any failure inside the Try, including conversion errors, after the error
            ' has been reported.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Defines the "GraphSeries" table shared by ToDataSet and FromDataSet. Its column names must
    ''' match the string keys used in those methods and in the bag methods. On success it returns
    ''' True and hands the new DataSet back through the ByRef argument; on an exception it returns
    ''' False.
    ''' </summary>
    Public Function CreateDataset(ByRef dsGraphSeries As DataSet) As Boolean
        Dim dtGraphSeries As DataTable
        ' PrimaryKey takes an array of columns. PK(0) declares a one-element array in VB, upper
        ' bound 0, holding only the IDGraphSeries column.
        Dim PK(0) As DataColumn


        CreateDataset = True
        Try

            dsGraphSeries = New DataSet

            dtGraphSeries = dsGraphSeries.Tables.Add("GraphSeries")

            ' Columns.Add returns the column it creates, and that column is kept as the key.
            PK(0) = dtGraphSeries.Columns.Add("IDGraphSeries", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
            dtGraphSeries.Columns.Add("GraphID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("Title", System.Type.GetType("System.String"))
            dtGraphSeries.Columns.Add("ChartType", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("ChartItemID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("theDate", System.Type.GetType("System.DateTime"))
            dtGraphSeries.Columns.Add("Filter", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("AppendVars", System.Type.GetType("System.String"))
            dtGraphSeries.Columns.Add("LinkURL", System.Type.GetType("System.String"))
            dtGraphSeries.Columns.Add("LinkType", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("LinkItemID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("LinkInternal", System.Type.GetType("System.Boolean"))
            dtGraphSeries.Columns.Add("LinktabID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("LinkElementsID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("LinkPortalID", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("ListType", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("Release", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            dtGraphSeries.Columns.Add("ObeyIgnore", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("GraphStyle", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("DateField", System.Type.GetType("System.String"))
            dtGraphSeries.Columns.Add("GraphType", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("DataFormat", System.Type.GetType("System.Int32"))
            dtGraphSeries.Columns.Add("Sort", System.Type.GetType("System.Int32"))

            ' The key is set after all columns exist. From then on IDGraphSeries must be unique
            ' and non-null in the table, so a duplicate fails at Rows.Add.
            dtGraphSeries.PrimaryKey = PK

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The function name is passed ByRef to CreatePropertyBag, so the new bag lands directly in the
    ''' return value. Each value is then set either from this instance's fields or from the supplied
    ''' object's getters. The bag is returned implicitly when End Function is reached.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objGraphSeries As GraphSeries = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try

            ' A Nothing result means CreatePropertyBag has already reported its error, so this
            ' method simply returns Nothing.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            ' With no object supplied, the private fields are read directly; otherwise the other
            ' record's public getters are used. The values are the same either way.
            If objGraphSeries Is Nothing Then
                ToPropertyBag.Properties("IDGraphSeries").InitializeValues(_IDGraphSeries)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                ToPropertyBag.Properties("GraphID").InitializeValues(_GraphID)
                ToPropertyBag.Properties("Title").InitializeValues(_Title)
                ToPropertyBag.Properties("ChartType").InitializeValues(_ChartType)
                ToPropertyBag.Properties("ChartItemID").InitializeValues(_ChartItemID)
                ToPropertyBag.Properties("theDate").InitializeValues(_theDate)
                ToPropertyBag.Properties("Filter").InitializeValues(_Filter)
                ToPropertyBag.Properties("AppendVars").InitializeValues(_AppendVars)
                ToPropertyBag.Properties("LinkURL").InitializeValues(_LinkURL)
                ToPropertyBag.Properties("LinkType").InitializeValues(_LinkType)
                ToPropertyBag.Properties("LinkItemID").InitializeValues(_LinkItemID)
                ToPropertyBag.Properties("LinkInternal").InitializeValues(_LinkInternal)
                ToPropertyBag.Properties("LinktabID").InitializeValues(_LinktabID)
                ToPropertyBag.Properties("LinkElementsID").InitializeValues(_LinkElementsID)
                ToPropertyBag.Properties("LinkPortalID").InitializeValues(_LinkPortalID)
                ToPropertyBag.Properties("ListType").InitializeValues(_ListType)
                ToPropertyBag.Properties("Release").InitializeValues(_Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                ToPropertyBag.Properties("ObeyIgnore").InitializeValues(_ObeyIgnore)
                ToPropertyBag.Properties("GraphStyle").InitializeValues(_GraphStyle)
                ToPropertyBag.Properties("DateField").InitializeValues(_DateField)
                ToPropertyBag.Properties("GraphType").InitializeValues(_GraphType)
                ToPropertyBag.Properties("DataFormat").InitializeValues(_DataFormat)
                ToPropertyBag.Properties("Sort").InitializeValues(_Sort)

            Else
                ToPropertyBag.Properties("IDGraphSeries").InitializeValues(objGraphSeries.IDGraphSeries)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objGraphSeries.CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(objGraphSeries.CreatedDate)
                ToPropertyBag.Properties("GraphID").InitializeValues(objGraphSeries.GraphID)
                ToPropertyBag.Properties("Title").InitializeValues(objGraphSeries.Title)
                ToPropertyBag.Properties("ChartType").InitializeValues(objGraphSeries.ChartType)
                ToPropertyBag.Properties("ChartItemID").InitializeValues(objGraphSeries.ChartItemID)
                ToPropertyBag.Properties("theDate").InitializeValues(objGraphSeries.theDate)
                ToPropertyBag.Properties("Filter").InitializeValues(objGraphSeries.Filter)
                ToPropertyBag.Properties("AppendVars").InitializeValues(objGraphSeries.AppendVars)
                ToPropertyBag.Properties("LinkURL").InitializeValues(objGraphSeries.LinkURL)
                ToPropertyBag.Properties("LinkType").InitializeValues(objGraphSeries.LinkType)
                ToPropertyBag.Properties("LinkItemID").InitializeValues(objGraphSeries.LinkItemID)
                ToPropertyBag.Properties("LinkInternal").InitializeValues(objGraphSeries.LinkInternal)
                ToPropertyBag.Properties("LinktabID").InitializeValues(objGraphSeries.LinktabID)
                ToPropertyBag.Properties("LinkElementsID").InitializeValues(objGraphSeries.LinkElementsID)
                ToPropertyBag.Properties("LinkPortalID").InitializeValues(objGraphSeries.LinkPortalID)
                ToPropertyBag.Properties("ListType").InitializeValues(objGraphSeries.ListType)
                ToPropertyBag.Properties("Release").InitializeValues(objGraphSeries.Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(objGraphSeries.LastUpdated)
                ToPropertyBag.Properties("ObeyIgnore").InitializeValues(objGraphSeries.ObeyIgnore)
                ToPropertyBag.Properties("GraphStyle").InitializeValues(objGraphSeries.GraphStyle)
                ToPropertyBag.Properties("DateField").InitializeValues(objGraphSeries.DateField)
                ToPropertyBag.Properties("GraphType").InitializeValues(objGraphSeries.GraphType)
                ToPropertyBag.Properties("DataFormat").InitializeValues(objGraphSeries.DataFormat)
                ToPropertyBag.Properties("Sort").InitializeValues(objGraphSeries.Sort)

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' With a Nothing DataSet, it returns a bag that has all specs but no values and IDGraphSeries
    ''' as default property; the DefaultProperty and DisplayProperty arguments are ignored on that
    ''' path.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsGraphSeries As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim dvGraphSeries As DataView
        Dim drvGraphSeries As DataRowView

        If dsGraphSeries Is Nothing Then Return CreatePropertyBag(Nothing, Nothing)
        Dim success As Boolean = True
        Try

            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            dvGraphSeries = New DataView(dsGraphSeries.Tables(TableIndex))
            ' A row index past the end is not an error. With two rows and RowIndex 2, for example,
            ' the test 2 > 2 fails and the bag comes back with specs but no values. A negative
            ' RowIndex passes the test, indexing then throws, and the method returns Nothing.
            If dvGraphSeries.Count > RowIndex Then
                drvGraphSeries = dvGraphSeries(RowIndex)
                ' Row values are passed on as raw Objects, without conversion to the field types.
                ToPropertyBag.Properties("IDGraphSeries").InitializeValues(drvGraphSeries("IDGraphSeries"))
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drvGraphSeries("CreatedByUsersID"))
                ToPropertyBag.Properties("CreatedDate").InitializeValues(drvGraphSeries("CreatedDate"))
                ToPropertyBag.Properties("GraphID").InitializeValues(drvGraphSeries("GraphID"))
                ToPropertyBag.Properties("Title").InitializeValues(drvGraphSeries("Title"))
                ToPropertyBag.Properties("ChartType").InitializeValues(drvGraphSeries("ChartType"))
                ToPropertyBag.Properties("ChartItemID").InitializeValues(drvGraphSeries("ChartItemID"))
                ToPropertyBag.Properties("theDate").InitializeValues(drvGraphSeries("theDate"))
                ToPropertyBag.Properties("Filter").InitializeValues(drvGraphSeries("Filter"))
                ToPropertyBag.Properties("AppendVars").InitializeValues(drvGraphSeries("AppendVars"))
                ToPropertyBag.Properties("LinkURL").InitializeValues(drvGraphSeries("LinkURL"))
                ToPropertyBag.Properties("LinkType").InitializeValues(drvGraphSeries("LinkType"))
                ToPropertyBag.Properties("LinkItemID").InitializeValues(drvGraphSeries("LinkItemID"))
                ToPropertyBag.Properties("LinkInternal").InitializeValues(drvGraphSeries("LinkInternal"))
                ToPropertyBag.Properties("LinktabID").InitializeValues(drvGraphSeries("LinktabID"))
                ToPropertyBag.Properties("LinkElementsID").InitializeValues(drvGraphSeries("LinkElementsID"))
                ToPropertyBag.Properties("LinkPortalID").InitializeValues(drvGraphSeries("LinkPortalID"))
                ToPropertyBag.Properties("ListType").InitializeValues(drvGraphSeries("ListType"))
                ToPropertyBag.Properties("Release").InitializeValues(drvGraphSeries("Release"))
                ToPropertyBag.Properties("LastUpdated").InitializeValues(drvGraphSeries("LastUpdated"))
                ToPropertyBag.Properties("ObeyIgnore").InitializeValues(drvGraphSeries("ObeyIgnore"))
                ToPropertyBag.Properties("GraphStyle").InitializeValues(drvGraphSeries("GraphStyle"))
                ToPropertyBag.Properties("DateField").InitializeValues(drvGraphSeries("DateField"))
                ToPropertyBag.Properties("GraphType").InitializeValues(drvGraphSeries("GraphType"))
                ToPropertyBag.Properties("DataFormat").InitializeValues(drvGraphSeries("DataFormat"))
                ToPropertyBag.Properties("Sort").InitializeValues(drvGraphSeries("Sort"))

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Works like the DataSet overload of ToPropertyBag, except the specs come from
    ''' CreatePreviewBag with IsReadOnly True, so the whole bag is read-only. A Nothing DataSet
    ''' still returns an editable bag from CreatePropertyBag.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsGraphSeries As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim dvGraphSeries As DataView
        Dim drvGraphSeries As DataRowView

        If dsGraphSeries Is Nothing Then Return CreatePropertyBag(Nothing, Nothing)
        Dim success As Boolean = True
        Try

            ' The True argument is CreatePreviewBag's IsReadOnly parameter.
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            dvGraphSeries = New DataView(dsGraphSeries.Tables(TableIndex))
            ' The same bound check as ToPropertyBag: an index past the end returns a read-only bag
            ' without values.
            If dvGraphSeries.Count > RowIndex Then
                drvGraphSeries = dvGraphSeries(RowIndex)
                ToPreviewBag.Properties("IDGraphSeries").InitializeValues(drvGraphSeries("IDGraphSeries"))
                ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drvGraphSeries("CreatedByUsersID"))
                ToPreviewBag.Properties("CreatedDate").InitializeValues(drvGraphSeries("CreatedDate"))
                ToPreviewBag.Properties("GraphID").InitializeValues(drvGraphSeries("GraphID"))
                ToPreviewBag.Properties("Title").InitializeValues(drvGraphSeries("Title"))
                ToPreviewBag.Properties("ChartType").InitializeValues(drvGraphSeries("ChartType"))
                ToPreviewBag.Properties("ChartItemID").InitializeValues(drvGraphSeries("ChartItemID"))
                ToPreviewBag.Properties("theDate").InitializeValues(drvGraphSeries("theDate"))
                ToPreviewBag.Properties("Filter").InitializeValues(drvGraphSeries("Filter"))
                ToPreviewBag.Properties("AppendVars").InitializeValues(drvGraphSeries("AppendVars"))
                ToPreviewBag.Properties("LinkURL").InitializeValues(drvGraphSeries("LinkURL"))
                ToPreviewBag.Properties("LinkType").InitializeValues(drvGraphSeries("LinkType"))
                ToPreviewBag.Properties("LinkItemID").InitializeValues(drvGraphSeries("LinkItemID"))
                ToPreviewBag.Properties("LinkInternal").InitializeValues(drvGraphSeries("LinkInternal"))
                ToPreviewBag.Properties("LinktabID").InitializeValues(drvGraphSeries("LinktabID"))
                ToPreviewBag.Properties("LinkElementsID").InitializeValues(drvGraphSeries("LinkElementsID"))
                ToPreviewBag.Properties("LinkPortalID").InitializeValues(drvGraphSeries("LinkPortalID"))
                ToPreviewBag.Properties("ListType").InitializeValues(drvGraphSeries("ListType"))
                ToPreviewBag.Properties("Release").InitializeValues(drvGraphSeries("Release"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(drvGraphSeries("LastUpdated"))
                ToPreviewBag.Properties("ObeyIgnore").InitializeValues(drvGraphSeries("ObeyIgnore"))
                ToPreviewBag.Properties("GraphStyle").InitializeValues(drvGraphSeries("GraphStyle"))
                ToPreviewBag.Properties("DateField").InitializeValues(drvGraphSeries("DateField"))
                ToPreviewBag.Properties("GraphType").InitializeValues(drvGraphSeries("GraphType"))
                ToPreviewBag.Properties("DataFormat").InitializeValues(drvGraphSeries("DataFormat"))
                ToPreviewBag.Properties("Sort").InitializeValues(drvGraphSeries("Sort"))

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds one read-only preview bag per row and returns a Hashtable that maps each bag to
    ''' display text. The text comes from aHash, keyed by the key as a string, when it has an entry,
    ''' otherwise from Title. Hashtable enumeration order is unspecified, so callers cannot rely on
    ''' row order. A Nothing DataSet gives an empty table.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsGraphSeries As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim dvGraphSeries As DataView
        Dim drvGraphSeries As DataRowView
        Dim pBag As beldaVan.Core.Support.PropertyBag
        Dim aHashTable As New Hashtable
        If dsGraphSeries Is Nothing Then Return aHashTable

        Try
            dvGraphSeries = New DataView(dsGraphSeries.Tables(TableIndex))
            For Each drvGraphSeries In dvGraphSeries
                ' A new bag is created for each row. If creation fails, Nothing is returned and
                ' the bags already built are dropped; an exception instead returns an empty
                ' Hashtable.
                If CreatePreviewBag(pBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                pBag.Properties("IDGraphSeries").InitializeValues(drvGraphSeries("IDGraphSeries"))
                pBag.Properties("CreatedByUsersID").InitializeValues(drvGraphSeries("CreatedByUsersID"))
                pBag.Properties("CreatedDate").InitializeValues(drvGraphSeries("CreatedDate"))
                pBag.Properties("GraphID").InitializeValues(drvGraphSeries("GraphID"))
                pBag.Properties("Title").InitializeValues(drvGraphSeries("Title"))
                pBag.Properties("ChartType").InitializeValues(drvGraphSeries("ChartType"))
                pBag.Properties("ChartItemID").InitializeValues(drvGraphSeries("ChartItemID"))
                pBag.Properties("theDate").InitializeValues(drvGraphSeries("theDate"))
                pBag.Properties("Filter").InitializeValues(drvGraphSeries("Filter"))
                pBag.Properties("AppendVars").InitializeValues(drvGraphSeries("AppendVars"))
                pBag.Properties("LinkURL").InitializeValues(drvGraphSeries("LinkURL"))
                pBag.Properties("LinkType").InitializeValues(drvGraphSeries("LinkType"))
                pBag.Properties("LinkItemID").InitializeValues(drvGraphSeries("LinkItemID"))
                pBag.Properties("LinkInternal").InitializeValues(drvGraphSeries("LinkInternal"))
                pBag.Properties("LinktabID").InitializeValues(drvGraphSeries("LinktabID"))
                pBag.Properties("LinkElementsID").InitializeValues(drvGraphSeries("LinkElementsID"))
                pBag.Properties("LinkPortalID").InitializeValues(drvGraphSeries("LinkPortalID"))
                pBag.Properties("ListType").InitializeValues(drvGraphSeries("ListType"))
                pBag.Properties("Release").InitializeValues(drvGraphSeries("Release"))
                pBag.Properties("LastUpdated").InitializeValues(drvGraphSeries("LastUpdated"))
                pBag.Properties("ObeyIgnore").InitializeValues(drvGraphSeries("ObeyIgnore"))
                pBag.Properties("GraphStyle").InitializeValues(drvGraphSeries("GraphStyle"))
                pBag.Properties("DateField").InitializeValues(drvGraphSeries("DateField"))
                pBag.Properties("GraphType").InitializeValues(drvGraphSeries("GraphType"))
                pBag.Properties("DataFormat").InitializeValues(drvGraphSeries("DataFormat"))
                pBag.Properties("Sort").InitializeValues(drvGraphSeries("Sort"))

                ' For a row with IDGraphSeries 7, the key "7" is looked up: if aHash contains it,
                ' the value is aHash.Items("7").Value, otherwise the row's Title. AndAlso stops
                ' ContainsKey from being called on a Nothing aHash.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvGraphSeries("IDGraphSeries"))) Then
                    aHashTable.Add(pBag, aHash.Items(CStr(drvGraphSeries("IDGraphSeries"))).Value)
                Else
                    aHashTable.Add(pBag, drvGraphSeries("Title"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' After an exception a fresh empty Hashtable is returned, never the partly filled one.
            Return New Hashtable
        End Try
        Return aHashTable
    End Function
    ''' <summary>
    ''' Copies bag values back into a record. Returns False for a Nothing bag or any exception and
    ''' True otherwise. The target is this instance or the given object, or a new object when
    ''' CreateIfNothing is set.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbGraphSeries As beldaVan.Core.Support.PropertyBag, Optional ByRef objGraphSeries As GraphSeries = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbGraphSeries Is Nothing Then Return False

        FromPropertyBag = True
        Try
            ' The new record goes into the ByRef argument, so the caller receives it. The branch
            ' below then fills it through its setters, not this instance.
            If CreateIfNothing And objGraphSeries Is Nothing Then
                objGraphSeries = New GraphSeries
            End If
            ' The field branch writes this instance directly: no PropertyChange, no dirty flag, no
            ' Validate. A cast failure partway leaves the earlier fields already overwritten.
            If objGraphSeries Is Nothing Then
                _IDGraphSeries = CType(pbGraphSeries.Properties("IDGraphSeries").Value, Integer)
                ' The key-like Integers (CreatedByUsersID, GraphID, ChartItemID, LinkItemID,
                ' LinktabID, LinkElementsID, LinkPortalID) are read through RawValue.ToInt32; all
                ' other fields use CType of Value. Both branches follow the same split.
                _CreatedByUsersID = pbGraphSeries.Properties("CreatedByUsersID").RawValue.ToInt32
                _CreatedDate = CType(pbGraphSeries.Properties("CreatedDate").Value, Date)
                _GraphID = pbGraphSeries.Properties("GraphID").RawValue.ToInt32
                _Title = CType(pbGraphSeries.Properties("Title").Value, String)
                _ChartType = CType(pbGraphSeries.Properties("ChartType").Value, Integer)
                _ChartItemID = pbGraphSeries.Properties("ChartItemID").RawValue.ToInt32
                _theDate = CType(pbGraphSeries.Properties("theDate").Value, Date)
                _Filter = CType(pbGraphSeries.Properties("Filter").Value, Integer)
                _AppendVars = CType(pbGraphSeries.Properties("AppendVars").Value, String)
                _LinkURL = CType(pbGraphSeries.Properties("LinkURL").Value, String)
                _LinkType = CType(pbGraphSeries.Properties("LinkType").Value, Integer)
                _LinkItemID = pbGraphSeries.Properties("LinkItemID").RawValue.ToInt32
                _LinkInternal = CType(pbGraphSeries.Properties("LinkInternal").Value, Boolean)
                _LinktabID = pbGraphSeries.Properties("LinktabID").RawValue.ToInt32
                _LinkElementsID = pbGraphSeries.Properties("LinkElementsID").RawValue.ToInt32
                _LinkPortalID = pbGraphSeries.Properties("LinkPortalID").RawValue.ToInt32
                _ListType = CType(pbGraphSeries.Properties("ListType").Value, Integer)
                _Release = CType(pbGraphSeries.Properties("Release").Value, Integer)
                _LastUpdated = CType(pbGraphSeries.Properties("LastUpdated").Value, Date)
                _ObeyIgnore = CType(pbGraphSeries.Properties("ObeyIgnore").Value, Integer)
                _GraphStyle = CType(pbGraphSeries.Properties("GraphStyle").Value, Integer)
                _DateField = CType(pbGraphSeries.Properties("DateField").Value, String)
                _GraphType = CType(pbGraphSeries.Properties("GraphType").Value, Integer)
                _DataFormat = CType(pbGraphSeries.Properties("DataFormat").Value, Integer)
                _Sort = CType(pbGraphSeries.Properties("Sort").Value, Integer)
            Else
                ' Setting values through the public setters means each real change raises
                ' PropertyChange on that object, can be vetoed, and marks it dirty. A vetoed value
                ' is skipped without notice, and the method still returns True.
                objGraphSeries.IDGraphSeries = CType(pbGraphSeries.Properties("IDGraphSeries").Value, Integer)
                objGraphSeries.CreatedByUsersID = pbGraphSeries.Properties("CreatedByUsersID").RawValue.ToInt32
                objGraphSeries.CreatedDate = CType(pbGraphSeries.Properties("CreatedDate").Value, Date)
                objGraphSeries.GraphID = pbGraphSeries.Properties("GraphID").RawValue.ToInt32
                objGraphSeries.Title = CType(pbGraphSeries.Properties("Title").Value, String)
                objGraphSeries.ChartType = CType(pbGraphSeries.Properties("ChartType").Value, Integer)
                objGraphSeries.ChartItemID = pbGraphSeries.Properties("ChartItemID").RawValue.ToInt32
                objGraphSeries.theDate = CType(pbGraphSeries.Properties("theDate").Value, Date)
                objGraphSeries.Filter = CType(pbGraphSeries.Properties("Filter").Value, Integer)
                objGraphSeries.AppendVars = CType(pbGraphSeries.Properties("AppendVars").Value, String)
                objGraphSeries.LinkURL = CType(pbGraphSeries.Properties("LinkURL").Value, String)
                objGraphSeries.LinkType = CType(pbGraphSeries.Properties("LinkType").Value, Integer)
                objGraphSeries.LinkItemID = pbGraphSeries.Properties("LinkItemID").RawValue.ToInt32
                objGraphSeries.LinkInternal = CType(pbGraphSeries.Properties("LinkInternal").Value, Boolean)
                objGraphSeries.LinktabID = pbGraphSeries.Properties("LinktabID").RawValue.ToInt32
                objGraphSeries.LinkElementsID = pbGraphSeries.Properties("LinkElementsID").RawValue.ToInt32
                objGraphSeries.LinkPortalID = pbGraphSeries.Properties("LinkPortalID").RawValue.ToInt32
                objGraphSeries.ListType = CType(pbGraphSeries.Properties("ListType").Value, Integer)
                objGraphSeries.Release = CType(pbGraphSeries.Properties("Release").Value, Integer)
                objGraphSeries.LastUpdated = CType(pbGraphSeries.Properties("LastUpdated").Value, Date)
                objGraphSeries.ObeyIgnore = CType(pbGraphSeries.Properties("ObeyIgnore").Value, Integer)
                objGraphSeries.GraphStyle = CType(pbGraphSeries.Properties("GraphStyle").Value, Integer)
                objGraphSeries.DateField = CType(pbGraphSeries.Properties("DateField").Value, String)
                objGraphSeries.GraphType = CType(pbGraphSeries.Properties("GraphType").Value, Integer)
                objGraphSeries.DataFormat = CType(pbGraphSeries.Properties("DataFormat").Value, Integer)
                objGraphSeries.Sort = CType(pbGraphSeries.Properties("Sort").Value, Integer)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a new editable bag with one spec per field, taking title, category and description
    ''' from the definitions LoadProperties registered. The bag is both returned and stored in the
    ''' ByRef argument, which lets the ToPropertyBag methods pass their own function name.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pSpec As beldaVan.Core.Support.PropertySpec


        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            pSpec = New beldaVan.Core.Support.PropertySpec("IDGraphSeries", Properties("IDGraphSeries").Title, GetType(Integer), Properties("IDGraphSeries").Category, Properties("IDGraphSeries").Description)
            ' Only the key spec is marked read-only; all other specs in this bag stay editable.
            pSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' With no DefaultProperty given, the key becomes the default. DisplayProperty is
            ' stored exactly as passed, even Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDGraphSeries"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pSpec)
            ' CreatedByUsersID alone gets a PropertyUserSpec. It fits in pSpec because that class
            ' is assignable to PropertySpec.
            pSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("GraphID", Properties("GraphID").Title, GetType(Integer), Properties("GraphID").Category, Properties("GraphID").Description)
            pbBag.Properties.Add(pSpec)
            ' Every string column uses PropertyTextSpec with an empty string and a number: 150 for
            ' Title and AppendVars, 400 for LinkURL, 50 for DateField.
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ChartType", Properties("ChartType").Title, GetType(Integer), Properties("ChartType").Category, Properties("ChartType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ChartItemID", Properties("ChartItemID").Title, GetType(Integer), Properties("ChartItemID").Category, Properties("ChartItemID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("theDate", Properties("theDate").Title, GetType(Date), Properties("theDate").Category, Properties("theDate").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(Integer), Properties("Filter").Category, Properties("Filter").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("LinkURL", Properties("LinkURL").Title, GetType(String), Properties("LinkURL").Category, Properties("LinkURL").Description, "", 400)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkType", Properties("LinkType").Title, GetType(Integer), Properties("LinkType").Category, Properties("LinkType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkItemID", Properties("LinkItemID").Title, GetType(Integer), Properties("LinkItemID").Category, Properties("LinkItemID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(Boolean), Properties("LinkInternal").Category, Properties("LinkInternal").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinktabID", Properties("LinktabID").Title, GetType(Integer), Properties("LinktabID").Category, Properties("LinktabID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkElementsID", Properties("LinkElementsID").Title, GetType(Integer), Properties("LinkElementsID").Category, Properties("LinkElementsID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(Integer), Properties("LinkPortalID").Category, Properties("LinkPortalID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(Integer), Properties("ListType").Category, Properties("ListType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ObeyIgnore", Properties("ObeyIgnore").Title, GetType(Integer), Properties("ObeyIgnore").Category, Properties("ObeyIgnore").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("GraphStyle", Properties("GraphStyle").Title, GetType(Integer), Properties("GraphStyle").Category, Properties("GraphStyle").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyTextSpec("DateField", Properties("DateField").Title, GetType(String), Properties("DateField").Category, Properties("DateField").Description, "", 50)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("GraphType", Properties("GraphType").Title, GetType(Integer), Properties("GraphType").Category, Properties("GraphType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("DataFormat", Properties("DataFormat").Title, GetType(Integer), Properties("DataFormat").Category, Properties("DataFormat").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(pSpec)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure the ByRef bag is reset to Nothing, so the caller never keeps a half-built
            ' bag; callers test the return value for Nothing.
            pbBag = Nothing
            Return Nothing
        End Try
        Return pbBag
    End Function
    ''' <summary>
    ''' Uses the same spec list as CreatePropertyBag, except that string columns get
    ''' PropertyRoleSpec with True instead of PropertyTextSpec. Read-only status for the whole bag
    ''' comes from IsReadOnly, which defaults to True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pSpec As beldaVan.Core.Support.PropertySpec


        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            pSpec = New beldaVan.Core.Support.PropertySpec("IDGraphSeries", Properties("IDGraphSeries").Title, GetType(Integer), Properties("IDGraphSeries").Category, Properties("IDGraphSeries").Description)
            pSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDGraphSeries"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("GraphID", Properties("GraphID").Title, GetType(Integer), Properties("GraphID").Category, Properties("GraphID").Description)
            pbBag.Properties.Add(pSpec)
            ' Title, AppendVars, LinkURL and DateField each get a PropertyRoleSpec with True,
            ' passed after the description.
            pSpec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ChartType", Properties("ChartType").Title, GetType(Integer), Properties("ChartType").Category, Properties("ChartType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ChartItemID", Properties("ChartItemID").Title, GetType(Integer), Properties("ChartItemID").Category, Properties("ChartItemID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("theDate", Properties("theDate").Title, GetType(Date), Properties("theDate").Category, Properties("theDate").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(Integer), Properties("Filter").Category, Properties("Filter").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyRoleSpec("LinkURL", Properties("LinkURL").Title, GetType(String), Properties("LinkURL").Category, Properties("LinkURL").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkType", Properties("LinkType").Title, GetType(Integer), Properties("LinkType").Category, Properties("LinkType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkItemID", Properties("LinkItemID").Title, GetType(Integer), Properties("LinkItemID").Category, Properties("LinkItemID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(Boolean), Properties("LinkInternal").Category, Properties("LinkInternal").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinktabID", Properties("LinktabID").Title, GetType(Integer), Properties("LinktabID").Category, Properties("LinktabID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkElementsID", Properties("LinkElementsID").Title, GetType(Integer), Properties("LinkElementsID").Category, Properties("LinkElementsID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(Integer), Properties("LinkPortalID").Category, Properties("LinkPortalID").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(Integer), Properties("ListType").Category, Properties("ListType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("ObeyIgnore", Properties("ObeyIgnore").Title, GetType(Integer), Properties("ObeyIgnore").Category, Properties("ObeyIgnore").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("GraphStyle", Properties("GraphStyle").Title, GetType(Integer), Properties("GraphStyle").Category, Properties("GraphStyle").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertyRoleSpec("DateField", Properties("DateField").Title, GetType(String), Properties("DateField").Category, Properties("DateField").Description, True)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("GraphType", Properties("GraphType").Title, GetType(Integer), Properties("GraphType").Category, Properties("GraphType").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("DataFormat", Properties("DataFormat").Title, GetType(Integer), Properties("DataFormat").Category, Properties("DataFormat").Description)
            pbBag.Properties.Add(pSpec)
            pSpec = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(pSpec)
            ' The read-only flag is applied only after every spec has been added. An exception
            ' before this point leaves pbBag as Nothing anyway.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
            Return Nothing
        End Try
        Return pbBag
    End Function


    ''' <summary>
    ''' Registers one PropertyDefinition per field, 26 in all, matching the 26 fields.
    ''' CreatePropertyBag and CreatePreviewBag look up Title, Category and Description by these
    ''' exact keys, so any spec name added there needs a matching entry here.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDGraphSeries", New beldaVan.Core.Support.PropertyDefinition("IDGraphSeries"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("GraphID", New beldaVan.Core.Support.PropertyDefinition("GraphID"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("ChartType", New beldaVan.Core.Support.PropertyDefinition("ChartType"))
        Properties.Add("ChartItemID", New beldaVan.Core.Support.PropertyDefinition("ChartItemID"))
        Properties.Add("theDate", New beldaVan.Core.Support.PropertyDefinition("theDate"))
        Properties.Add("Filter", New beldaVan.Core.Support.PropertyDefinition("Filter"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("LinkURL", New beldaVan.Core.Support.PropertyDefinition("LinkURL"))
        Properties.Add("LinkType", New beldaVan.Core.Support.PropertyDefinition("LinkType"))
        Properties.Add("LinkItemID", New beldaVan.Core.Support.PropertyDefinition("LinkItemID"))
        Properties.Add("LinkInternal", New beldaVan.Core.Support.PropertyDefinition("LinkInternal"))
        Properties.Add("LinktabID", New beldaVan.Core.Support.PropertyDefinition("LinktabID"))
        Properties.Add("LinkElementsID", New beldaVan.Core.Support.PropertyDefinition("LinkElementsID"))
        Properties.Add("LinkPortalID", New beldaVan.Core.Support.PropertyDefinition("LinkPortalID"))
        Properties.Add("ListType", New beldaVan.Core.Support.PropertyDefinition("ListType"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("ObeyIgnore", New beldaVan.Core.Support.PropertyDefinition("ObeyIgnore"))
        Properties.Add("GraphStyle", New beldaVan.Core.Support.PropertyDefinition("GraphStyle"))
        Properties.Add("DateField", New beldaVan.Core.Support.PropertyDefinition("DateField"))
        Properties.Add("GraphType", New beldaVan.Core.Support.PropertyDefinition("GraphType"))
        Properties.Add("DataFormat", New beldaVan.Core.Support.PropertyDefinition("DataFormat"))
        Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort"))
    End Sub

#Region "IConvertible Members"

    ''' <summary>
    ''' Reports TypeCode.Object because the record is not a primitive type; actual conversions come
    ''' from the To* members below. Every member ignores the provider argument.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object

    End Function

    ''' <summary>
    ''' True only for a positive key. A new, unsaved record with key 0, or any negative key,
    ''' converts to False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDGraphSeries > 0 Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Convert.ToByte checks the range: key 255 gives 255, while 256 or -1 throws
    ''' OverflowException.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDGraphSeries)

    End Function

    ''' <summary>
    ''' Convert.ToChar turns the key into the character with that code, so 65 gives "A"; negative
    ''' keys and keys above 65535 throw OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDGraphSeries)

    End Function

    ''' <summary>
    ''' The only conversion not based on the key: it returns LastUpdated.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated

    End Function

    ''' <summary>
    ''' Every Int32 key converts exactly to Decimal.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDGraphSeries)

    End Function

    ''' <summary>
    ''' Every Int32 key converts exactly to Double.
    ''' </summary>
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDGraphSeries)

    End Function

    ''' <summary>
    ''' Keys outside -32768 to 32767, such as 40000, throw OverflowException.
    ''' </summary>
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDGraphSeries)

    End Function

    ''' <summary>
    ''' Returns the field as it is, with no conversion or range check.
    ''' </summary>
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDGraphSeries

    End Function

    ''' <summary>
    ''' Widening to Int64, so no key can overflow.
    ''' </summary>
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDGraphSeries)
    End Function

    ''' <summary>
    ''' Only keys from -128 to 127 fit; 200, for example, throws OverflowException.
    ''' </summary>
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDGraphSeries)
    End Function

    ''' <summary>
    ''' Single holds integers exactly only up to 16,777,216, so a larger key may round, for example
    ''' 16,777,217 becomes 16,777,216.
    ''' </summary>
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDGraphSeries)
    End Function

    ''' <summary>
    ''' Formats the key with Convert.ToString, without the provider, giving the same text as the
    ''' parameterless ToString.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDGraphSeries)
    End Function

    ''' <summary>
    ''' Delegates to Convert.ChangeType without the provider. Asking for String gives "42" for key
    ''' 42, Int64 gives 42, and a target with no conversion from Int32, such as DateTime, throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDGraphSeries, conversionType)
    End Function

    ''' <summary>
    ''' Negative keys and keys above 65535 throw OverflowException.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDGraphSeries)
    End Function

    ''' <summary>
    ''' Any negative key throws OverflowException; every other key fits.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDGraphSeries)
    End Function

    ''' <summary>
    ''' Any negative key throws OverflowException; every other key fits.
    ''' </summary>
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDGraphSeries)
    End Function

#End Region
End Class

End Namespace
