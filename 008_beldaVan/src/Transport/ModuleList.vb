' Holds one list-settings record and converts it between four shapes: private fields, a one-table
' DataSet, PropertyBag objects for property-grid editing or read-only preview, and XML through
' attribute-mapped properties. CreateDataset, CreatePropertyBag and CreatePreviewBag define the
' layouts. The To… methods fill those layouts and the From… methods read them back, so the column
' names, bag property names and LoadProperties keys must stay identical everywhere. Property
' setters send each real change through the inherited PropertyChange hook, set the dirty flag and
' re-run Validate, while the constructors, Fill and the From… methods write the fields directly.
' In every conversion method an exception goes to RaiseError when ThrowErrors is set and is
' otherwise published through the Exception Management block, and the method then returns a
' failure value.
Option Explicit On
Imports System.Xml.Serialization

Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports System.ComponentModel

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    ''' <summary>
    ''' Marked Serializable for binary formatting. XmlRoot names the element ModuleList, and every
    ''' public property except ID carries XmlAttribute, so XmlSerializer writes the whole record as
    ''' attributes on that one element and needs the parameterless constructor to read it back. The
    ''' IConvertible implementation makes the instance convert as if it were its IDModuleList value.
    ''' </summary>
    <Serializable(), _
    XmlRootAttribute("ModuleList")> Public Class ModuleList
        Inherits Base
        Implements IConvertible

#Region "Class Property Declarations"
        ''' <summary>
        ''' Backing fields for the public properties. Only the property setters guard them with
        ''' PropertyChange and the dirty flag. The constructors, Fill, FromDataSet and the
        ''' own-instance branch of FromPropertyBag assign them directly.
        ''' </summary>
        Private _IDModuleList As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' Starts at the literal shown rather than DateTime.MinValue, and ToDataSet copies it
        ''' unchanged into the CreatedDate column for a new instance.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        ''' <summary>
        ''' String fields start as empty strings. VB's = operator treats Nothing and "" as equal, so
        ''' assigning Nothing through a setter while the field is still "" counts as no change and
        ''' leaves the field as "".
        ''' </summary>
        Private _Title As String = ""
        Private _PortalID As Integer = 0
        Private _Filter As Integer = 0
        Private _numElements As Integer = 0
        Private _ListType As Integer = 0
        ''' <summary>
        ''' Has no initializer, so it starts False, and a new instance writes False into the
        ''' ShowPaging column and bag property.
        ''' </summary>
        Private _ShowPaging As Boolean
        Private _KeyValue As String = ""
        Private _StartItemID As Integer = 0
        Private _ListTypeID As Integer = 0
        Private _ListFocus As Integer = 0
        Private _iName As String = ""
        Private _igFilter As Integer = 0
#End Region

        ''' <summary>
        ''' Every constructor, Fill and every setter that commits a change call this, so any rule
        ''' added here runs on all those paths. FromDataSet's single-row branch and
        ''' FromPropertyBag's own-instance branch assign fields without calling it. As written, the
        ''' flag is set to True whatever the field values are.
        ''' </summary>
        Public Overrides Sub Validate()

            ' This is where we would implement the rules that make sure the class is 100% valid when it's used
            ' Put rules specifying whether or not the class contains valid data before it it used, set _Valid to True

            _Valid = True

        End Sub

#Region "Constructor "
        ''' <summary>
        ''' The parameterless constructor is needed by XmlSerializer and by FromDataSet and
        ''' FromPropertyBag, which create instances with New ModuleList before filling them.
        ''' </summary>
        Public Sub New()

            ' Passes the type name to the base constructor. The same literal names the DataTable
            ' in CreateDataset and the table that ToDataSet writes to.
            MyBase.New("ModuleList")

            Validate()

        End Sub

        ''' <summary>
        ''' Also stores a cache manager in the inherited Cache member before validating. The
        ''' argument is declared ByRef but is only read here.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)

            MyBase.New("ModuleList")

            Cache = aCache

            Validate()

        End Sub

        ''' <summary>
        ''' Assigns all fifteen fields directly in declaration order. No PropertyChange call is made
        ''' and the dirty flag is not set, even though every value is supplied.
        ''' </summary>
        Public Sub New(ByVal IDModuleList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer)

            MyBase.New("ModuleList")

            _IDModuleList = IDModuleList
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _PortalID = PortalID
            _Filter = Filter
            _numElements = numElements
            _ListType = ListType
            _ShowPaging = ShowPaging
            _KeyValue = KeyValue
            _StartItemID = StartItemID
            _ListTypeID = ListTypeID
            _ListFocus = ListFocus
            _iName = iName
            _igFilter = igFilter

            ' Validate runs only after every field is assigned, so a rule that compares two fields
            ' sees the complete record.
            Validate()

        End Sub

        ''' <summary>
        ''' Reloads an existing instance with the same fifteen values the full constructor takes,
        ''' using the same direct assignment. FromDataSet fills each array element through this, so
        ''' rows loaded that way arrive without a dirty flag or change notifications.
        ''' </summary>
        Public Overloads Sub Fill(ByVal IDModuleList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer)
            _IDModuleList = IDModuleList
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _PortalID = PortalID
            _Filter = Filter
            _numElements = numElements
            _ListType = ListType
            _ShowPaging = ShowPaging
            _KeyValue = KeyValue
            _StartItemID = StartItemID
            _ListTypeID = ListTypeID
            _ListFocus = ListFocus
            _iName = iName
            _igFilter = igFilter

            Validate()

        End Sub
#End Region

#Region "ToString() and Equals()"
        ''' <summary>
        ''' Returns only the id as text, so IDModuleList 42 gives "42". IConvertible.ToString
        ''' delegates here, so converting the object to a string yields the id rather than the
        ''' title.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDModuleList.ToString
        End Function

        ''' <summary>
        ''' Equality depends only on the runtime type and IDModuleList. Two ModuleList instances
        ''' with id 5 and different titles compare equal. An instance of a derived type never equals
        ''' a plain ModuleList, even with the same id.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            'Both objects have to be non-nothing
            If obj Is Nothing OrElse Not (Me.GetType Is obj.GetType) Then Return False

            Dim objTo As ModuleList = CType(obj, ModuleList)

            Return (objTo.IDModuleList = IDModuleList)

        End Function
#End Region

#Region "Public Properties, Readonly "
        ''' <summary>
        ''' ID is the base-class override of the record key and reads and writes _IDModuleList.
        ''' Browsable(False) hides it from property grids and XmlIgnore keeps it out of XML, so the
        ''' key is serialized once, as the IDModuleList attribute.
        ''' </summary>
        <Browsable(False)> _
        <XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDModuleList
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _IDModuleList Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    ' PropertyChange receives the object, the property name, the new value, the
                    ' old value and the Change flag. The value is stored only if Change is still
                    ' False after the call returns, so the flag's state at that point decides
                    ' whether the update happens. The name passed is IDModuleList, the same key
                    ' used in the bags and the DataSet.
                    PropertyChange(Me, "IDModuleList", Value, _IDModuleList, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        ' The dirty flag is set before the field changes and Validate runs after
                        ' it, so a rule in Validate sees the new value.
                        _IDModuleList = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Has no change logic of its own. Its setter forwards to ID, so both names share one
        ''' equality check, one PropertyChange notification and one dirty flag.
        ''' </summary>
        <XmlAttribute("IDModuleList"), Description("The unique id assigned to the record")> _
        Public Property IDModuleList() As Integer
            Get
                Return _IDModuleList
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as ID: an equal value is filtered out before PropertyChange is called, so
        ''' re-assigning the current value neither notifies nor dirties the object.
        ''' </summary>
        <XmlAttribute("CreatedByUsersID"), Description("")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _CreatedByUsersID Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    ' Comparison binds tighter than Not in VB, so the test above reads Not (Value
                    ' = _CreatedByUsersID) rather than a bitwise Not of Value. This holds for
                    ' every setter in the class.
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' CreatedDate uses DateTime equality, which compares ticks. A value that differs only in
        ''' milliseconds still counts as a change and reaches PropertyChange.
        ''' </summary>
        <XmlAttribute("CreatedDate"), Description("")> _
        Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                ' Do we have a change to exisiting property value 
                If Not (Value = _CreatedDate) Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    ' Both dates are passed as-is, so a handler sees the full value, including its
                    ' time part.
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _CreatedDate = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Nothing/"" rule applies here. With _Title equal to "", assigning Nothing is skipped.
        ''' With _Title equal to "Sales", assigning Nothing passes the check and stores Nothing.
        ''' </summary>
        <XmlAttribute("Title"), Description("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' Do we have a change to exisiting property value 
                If Not Value = _Title Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _Title = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter imposes no range and Validate checks nothing, so a zero or negative portal id
        ''' is stored as given.
        ''' </summary>
        <XmlAttribute("PortalID"), Description("")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _PortalID Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _PortalID = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Filter and igFilter are separate integers, but LoadProperties gives them the same title
        ''' and description. In a grid they show identical labels and are told apart only by their
        ''' keys.
        ''' </summary>
        <XmlAttribute("Filter"), Description("")> _
        Public Property Filter() As Integer
            Get
                Return _Filter
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _Filter Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "Filter", Value, _Filter, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _Filter = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The count is stored as given, including zero or negative values. Neither the setter nor
        ''' Validate clamps it.
        ''' </summary>
        <XmlAttribute("numElements"), Description("")> _
        Public Property numElements() As Integer
            Get
                Return _numElements
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _numElements Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "numElements", Value, _numElements, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _numElements = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' ListType and ListTypeID are independent fields. Nothing in this class keeps them in
        ''' step, and FromPropertyBag reads them through different accessors.
        ''' </summary>
        <XmlAttribute("ListType"), Description("")> _
        Public Property ListType() As Integer
            Get
                Return _ListType
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _ListType Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "ListType", Value, _ListType, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _ListType = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Uses the same precedence rule, so for Booleans only a real flip from True to False or
        ''' back reaches PropertyChange.
        ''' </summary>
        <XmlAttribute("ShowPaging"), Description("")> _
        Public Property ShowPaging() As Boolean
            Get
                Return _ShowPaging
            End Get
            Set(ByVal Value As Boolean)
                ' Do we have a change to exisiting property value 
                If Not Value = _ShowPaging Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "ShowPaging", Value, _ShowPaging, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _ShowPaging = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' KeyValue is one of the three string properties, with Title and iName. Both bag layouts
        ''' give each of them a PropertyTextSpec with an extra True argument.
        ''' </summary>
        <XmlAttribute("KeyValue"), Description("")> _
        Public Property KeyValue() As String
            Get
                Return _KeyValue
            End Get
            Set(ByVal Value As String)
                ' Do we have a change to exisiting property value 
                If Not Value = _KeyValue Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "KeyValue", Value, _KeyValue, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _KeyValue = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' FromPropertyBag reads this value through RawValue.ToInt32() rather than a cast of Value,
        ''' as it does for CreatedByUsersID, PortalID and ListTypeID.
        ''' </summary>
        <XmlAttribute("StartItemID"), Description("")> _
        Public Property StartItemID() As Integer
            Get
                Return _StartItemID
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _StartItemID Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "StartItemID", Value, _StartItemID, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _StartItemID = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ListTypeID"), Description("")> _
        Public Property ListTypeID() As Integer
            Get
                Return _ListTypeID
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _ListTypeID Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "ListTypeID", Value, _ListTypeID, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _ListTypeID = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Follows the standard setter pattern. It is registered in LoadProperties under the
        ''' Detailed Information category.
        ''' </summary>
        <XmlAttribute("ListFocus"), Description("")> _
        Public Property ListFocus() As Integer
            Get
                Return _ListFocus
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _ListFocus Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "ListFocus", Value, _ListFocus, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _ListFocus = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A string like Title, so the same Nothing/"" comparison rule decides whether an
        ''' assignment counts as a change.
        ''' </summary>
        <XmlAttribute("iName"), Description("")> _
        Public Property iName() As String
            Get
                Return _iName
            End Get
            Set(ByVal Value As String)
                ' Do we have a change to exisiting property value 
                If Not Value = _iName Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "iName", Value, _iName, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _iName = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is the last field. Its position matches its column in CreateDataset and its spec in
        ''' both bag layouts.
        ''' </summary>
        <XmlAttribute("igFilter"), Description("")> _
        Public Property igFilter() As Integer
            Get
                Return _igFilter
            End Get
            Set(ByVal Value As Integer)
                ' Do we have a change to exisiting property value 
                If Not Value = _igFilter Then
                    ' Have we registered a change handler
                    Dim Change As Boolean = False
                    PropertyChange(Me, "igFilter", Value, _igFilter, Change)
                    If Not Change Then
                        ' update existing value
                        _IsDirty = True
                        _igFilter = Value
                        ' make sure the object is still valid
                        Validate()
                    End If
                End If
            End Set
        End Property
#End Region

#Region "Public Methods "

        ''' <summary>
        ''' Builds a fresh DataSet through CreateDataset and adds rows to it. With no array, it adds
        ''' one row from this instance's fields, including any unsaved edits. With an array, it adds
        ''' one row per element, read through that element's public properties. An empty array gives
        ''' the table with zero rows.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objModuleList() As ModuleList = Nothing) As DataSet

            Try
                Dim ds As DataSet
                Dim objItem As ModuleList
                Dim dr As DataRow

                ' CreateDataset replaces ds through its ByRef parameter. If it reports failure,
                ' the If is skipped and the method falls through to Return Nothing.
                If CreateDataset(ds) Then

                    If objModuleList Is Nothing Then
                        dr = ds.Tables("ModuleList").NewRow()
                        dr.Item("IDModuleList") = _IDModuleList
                        dr.Item("CreatedByUsersID") = _CreatedByUsersID
                        dr.Item("CreatedDate") = _CreatedDate
                        dr.Item("Title") = _Title
                        dr.Item("PortalID") = _PortalID
                        dr.Item("Filter") = _Filter
                        dr.Item("numElements") = _numElements
                        dr.Item("ListType") = _ListType
                        dr.Item("ShowPaging") = _ShowPaging
                        dr.Item("KeyValue") = _KeyValue
                        dr.Item("StartItemID") = _StartItemID
                        dr.Item("ListTypeID") = _ListTypeID
                        dr.Item("ListFocus") = _ListFocus
                        dr.Item("iName") = _iName
                        dr.Item("igFilter") = _igFilter
                        ds.Tables("ModuleList").Rows.Add(dr)
                    Else
                        ' IDModuleList is the table's primary key, so two elements with id 7 make
                        ' the second Rows.Add throw. A Nothing element throws on its first
                        ' property read. Either way, the catch path runs and no partial DataSet is
                        ' returned.
                        For Each objItem In objModuleList
                            dr = ds.Tables("ModuleList").NewRow()
                            ' objItem.ID and objItem.IDModuleList return the same field, so either
                            ' fills the key column.
                            dr.Item("IDModuleList") = objItem.ID
                            dr.Item("CreatedByUsersID") = objItem.CreatedByUsersID
                            dr.Item("CreatedDate") = objItem.CreatedDate
                            dr.Item("Title") = objItem.Title
                            dr.Item("PortalID") = objItem.PortalID
                            dr.Item("Filter") = objItem.Filter
                            dr.Item("numElements") = objItem.numElements
                            dr.Item("ListType") = objItem.ListType
                            dr.Item("ShowPaging") = objItem.ShowPaging
                            dr.Item("KeyValue") = objItem.KeyValue
                            dr.Item("StartItemID") = objItem.StartItemID
                            dr.Item("ListTypeID") = objItem.ListTypeID
                            dr.Item("ListFocus") = objItem.ListFocus
                            dr.Item("iName") = objItem.iName
                            dr.Item("igFilter") = objItem.igFilter
                            ds.Tables("ModuleList").Rows.Add(dr)

                        Next
                    End If

                    Return ds

                End If
            Catch ex As Exception

                ' With ThrowErrors set, the exception goes to the inherited RaiseError. Otherwise
                ' the Exception Management block publishes it. If control comes back here, the
                ' method returns Nothing.
                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Reads the table at TableIndex through a DataView. With no array argument, it copies the
        ''' first row into this instance. With an array, it resizes the array to the row count and
        ''' builds one new ModuleList per row through Fill. Returns True on success. Returns False
        ''' for a Nothing DataSet, an empty table, or any exception, such as a TableIndex out of
        ''' range or a DBNull in an integer column, which CType cannot convert.
        ''' </summary>
        Public Function FromDataSet(ByRef dsModuleList As DataSet, Optional ByRef objModuleList() As ModuleList = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            If dsModuleList Is Nothing Then Return False

            Dim dv As DataView
            Dim drv As DataRowView
            Dim ValidFill As Boolean = True
            Dim index As Integer

            Try
                ' A DataView with no filter or sort lists the current rows in table order; rows
                ' marked deleted are excluded by its default state filter.
                dv = New DataView(dsModuleList.Tables(TableIndex))

                If dv.Count > 0 Then

                    index = 0

                    ' The array branch is taken only when the caller passes a non-Nothing array.
                    ' To load every row, pass an empty array variable, whose old contents ReDim
                    ' discards. Passing Nothing always takes the single-row branch.
                    If objModuleList Is Nothing Then

                        ' Only row 0 is read, so a three-row table loads its first row here and
                        ' ignores the other two. Fields are set directly, so Validate is not
                        ' called and the dirty flag is unchanged.
                        drv = dv.Item(0)
                        _IDModuleList = CType(drv.Item("IDModuleList"), Integer)
                        _CreatedByUsersID = CType(drv.Item("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(drv.Item("CreatedDate"), DateTime)
                        _Title = CType(drv.Item("Title"), String)
                        _PortalID = CType(drv.Item("PortalID"), Integer)
                        _Filter = CType(drv.Item("Filter"), Integer)
                        _numElements = CType(drv.Item("numElements"), Integer)
                        _ListType = CType(drv.Item("ListType"), Integer)
                        _ShowPaging = CType(drv.Item("ShowPaging"), Boolean)
                        _KeyValue = CType(drv.Item("KeyValue"), String)
                        _StartItemID = CType(drv.Item("StartItemID"), Integer)
                        _ListTypeID = CType(drv.Item("ListTypeID"), Integer)
                        _ListFocus = CType(drv.Item("ListFocus"), Integer)
                        _iName = CType(drv.Item("iName"), String)
                        _igFilter = CType(drv.Item("igFilter"), Integer)


                    Else
                        ' ReDim without Preserve reallocates the caller's array to Count slots,
                        ' indices 0 to Count-1, so four rows give a four-slot array.
                        ReDim objModuleList(dv.Count - 1)

                        For Each drv In dv

                            objModuleList(index) = New ModuleList
                            objModuleList(index).Fill(CType(drv.Item("IDModuleList"), Integer), CType(drv.Item("CreatedByUsersID"), Integer), _
                                            CType(drv.Item("CreatedDate"), DateTime), _
                                            CType(drv.Item("Title"), String), CType(drv.Item("PortalID"), Integer), _
                                            CType(drv.Item("Filter"), Integer), CType(drv.Item("numElements"), Integer), _
                                            CType(drv.Item("ListType"), Integer), CType(drv.Item("ShowPaging"), Boolean), _
                                            CType(drv.Item("KeyValue"), String), CType(drv.Item("StartItemID"), Integer), _
                                            CType(drv.Item("ListTypeID"), Integer), CType(drv.Item("ListFocus"), Integer), _
                                            CType(drv.Item("iName"), String), CType(drv.Item("igFilter"), Integer))
                            ' index tracks the array slot because For Each over the DataView
                            ' provides no position.
                            index = index + 1

                        Next

                    End If

                Else

                    ' For an empty table, the caller's array variable is cleared and False is
                    ' returned. This instance keeps its previous values.
                    objModuleList = Nothing
                    ValidFill = False

                End If

            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ' After an exception the array may be left filled only up to the row that failed,
                ' with the remaining slots still Nothing.
                ValidFill = False

            End Try

            Return ValidFill

        End Function

        ''' <summary>
        ''' Creates the one-table schema the other DataSet methods depend on: a table named
        ''' ModuleList with fifteen typed columns whose names match the keys used in ToDataSet,
        ''' FromDataSet and the bag methods. The DataSet is returned through the ByRef argument, and
        ''' the Boolean result says whether the schema was fully built.
        ''' </summary>
        Public Function CreateDataset(ByRef dsModuleList As DataSet) As Boolean
            Dim ValidDataSet As Boolean = True
            Dim dt As DataTable
            Dim dc As DataColumn

            Try
                ' Always creates a new DataSet, so a DataSet passed in is replaced rather than
                ' extended. If a later step fails, the caller's variable may hold a DataSet with
                ' only some of the columns.
                dsModuleList = New DataSet()

                dt = dsModuleList.Tables.Add("ModuleList")


                ' Only this column is kept in dc, because it becomes the primary key below.
                dc = dt.Columns.Add("IDModuleList", Type.GetType("System.Int32"))
                dt.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                dt.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                dt.Columns.Add("Title", Type.GetType("System.String"))
                dt.Columns.Add("PortalID", Type.GetType("System.Int32"))
                dt.Columns.Add("Filter", Type.GetType("System.Int32"))
                dt.Columns.Add("numElements", Type.GetType("System.Int32"))
                dt.Columns.Add("ListType", Type.GetType("System.Int32"))
                dt.Columns.Add("ShowPaging", Type.GetType("System.Boolean"))
                dt.Columns.Add("KeyValue", Type.GetType("System.String"))
                dt.Columns.Add("StartItemID", Type.GetType("System.Int32"))
                dt.Columns.Add("ListTypeID", Type.GetType("System.Int32"))
                dt.Columns.Add("ListFocus", Type.GetType("System.Int32"))
                dt.Columns.Add("iName", Type.GetType("System.String"))
                dt.Columns.Add("igFilter", Type.GetType("System.Int32"))


                ' The IDModuleList primary key makes the table reject duplicate ids and allows
                ' lookup by id. ToDataSet hits this constraint when an array contains the same id
                ' twice.
                dt.PrimaryKey = New DataColumn() {dc}

            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ValidDataSet = False

            End Try

            Return ValidDataSet

        End Function

        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag and loads each property's initial
        ''' value, from this instance's fields when no object is passed or from the given object's
        ''' properties otherwise. The function name doubles as the result variable, so the bag is
        ''' returned at End Function without an explicit Return. On exception it is set to Nothing.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objModuleList As ModuleList = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try

                ' CreatePropertyBag fills ToPropertyBag through its ByRef parameter and also
                ' returns it. A Nothing result means the layout could not be built, so the method
                ' stops there.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objModuleList Is Nothing Then

                    ToPropertyBag.Properties("IDModuleList").InitializeValues(_IDModuleList)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties("Filter").InitializeValues(_Filter)
                    ToPropertyBag.Properties("numElements").InitializeValues(_numElements)
                    ToPropertyBag.Properties("ListType").InitializeValues(_ListType)
                    ToPropertyBag.Properties("ShowPaging").InitializeValues(_ShowPaging)
                    ToPropertyBag.Properties("KeyValue").InitializeValues(_KeyValue)
                    ToPropertyBag.Properties("StartItemID").InitializeValues(_StartItemID)
                    ToPropertyBag.Properties("ListTypeID").InitializeValues(_ListTypeID)
                    ToPropertyBag.Properties("ListFocus").InitializeValues(_ListFocus)
                    ToPropertyBag.Properties("iName").InitializeValues(_iName)
                    ToPropertyBag.Properties("igFilter").InitializeValues(_igFilter)

                Else

                    ' The other object is only read here. Its id comes through IDModuleList, which
                    ' returns the same field as ID.
                    ToPropertyBag.Properties("IDModuleList").InitializeValues(objModuleList.IDModuleList)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objModuleList.CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objModuleList.CreatedDate)
                    ToPropertyBag.Properties("Title").InitializeValues(objModuleList.Title)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objModuleList.PortalID)
                    ToPropertyBag.Properties("Filter").InitializeValues(objModuleList.Filter)
                    ToPropertyBag.Properties("numElements").InitializeValues(objModuleList.numElements)
                    ToPropertyBag.Properties("ListType").InitializeValues(objModuleList.ListType)
                    ToPropertyBag.Properties("ShowPaging").InitializeValues(objModuleList.ShowPaging)
                    ToPropertyBag.Properties("KeyValue").InitializeValues(objModuleList.KeyValue)
                    ToPropertyBag.Properties("StartItemID").InitializeValues(objModuleList.StartItemID)
                    ToPropertyBag.Properties("ListTypeID").InitializeValues(objModuleList.ListTypeID)
                    ToPropertyBag.Properties("ListFocus").InitializeValues(objModuleList.ListFocus)
                    ToPropertyBag.Properties("iName").InitializeValues(objModuleList.iName)
                    ToPropertyBag.Properties("igFilter").InitializeValues(objModuleList.igFilter)

                End If

            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ToPropertyBag = Nothing

            End Try

        End Function
        ''' <summary>
        ''' Builds the editable bag from one DataSet row instead of an object. RowIndex picks the
        ''' row in a DataView over the table at TableIndex. If the table has RowIndex rows or fewer
        ''' (RowIndex 3 on a three-row table, say), the bag keeps its layout but gets no values.
        ''' Column values are passed uncast, so a DBNull reaches InitializeValues unchanged.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsModuleList As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' With no DataSet, an empty layout built with default arguments is returned.
            ' DefaultProperty falls back to IDModuleList and DisplayProperty stays Nothing,
            ' whatever the caller passed.
            If dsModuleList Is Nothing Then Return CreatePropertyBag(ToPropertyBag)

            Dim ValidFill As Boolean = True
            Dim dv As DataView
            Dim drv As DataRowView
            Try

                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' The DataView lists current rows only, so RowIndex counts rows that are not
                ' marked deleted.
                dv = New DataView(dsModuleList.Tables(TableIndex))

                If dv.Count > RowIndex Then

                    drv = dv.Item(RowIndex)
                    ToPropertyBag.Properties("IDModuleList").InitializeValues(drv.Item("IDModuleList"))
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drv.Item("CreatedByUsersID"))
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(drv.Item("CreatedDate"))
                    ToPropertyBag.Properties("Title").InitializeValues(drv.Item("Title"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(drv.Item("PortalID"))
                    ToPropertyBag.Properties("Filter").InitializeValues(drv.Item("Filter"))
                    ToPropertyBag.Properties("numElements").InitializeValues(drv.Item("numElements"))
                    ToPropertyBag.Properties("ListType").InitializeValues(drv.Item("ListType"))
                    ToPropertyBag.Properties("ShowPaging").InitializeValues(drv.Item("ShowPaging"))
                    ToPropertyBag.Properties("KeyValue").InitializeValues(drv.Item("KeyValue"))
                    ToPropertyBag.Properties("StartItemID").InitializeValues(drv.Item("StartItemID"))
                    ToPropertyBag.Properties("ListTypeID").InitializeValues(drv.Item("ListTypeID"))
                    ToPropertyBag.Properties("ListFocus").InitializeValues(drv.Item("ListFocus"))
                    ToPropertyBag.Properties("iName").InitializeValues(drv.Item("iName"))
                    ToPropertyBag.Properties("igFilter").InitializeValues(drv.Item("igFilter"))

                End If

            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ToPropertyBag = Nothing

            End Try

            Return ToPropertyBag

        End Function
        ''' <summary>
        ''' Copies a row into a bag in the same way as the DataSet overload of ToPropertyBag. The
        ''' layout comes from CreatePreviewBag with IsReadOnly True, so the bag as a whole is
        ''' flagged read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsModuleList As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' A Nothing DataSet returns the layout from CreatePropertyBag, which does not set the
            ' bag-level read-only flag that the normal path sets.
            If dsModuleList Is Nothing Then Return CreatePropertyBag(ToPreviewBag)

            Dim ValidFill As Boolean = True
            Dim dv As DataView
            Dim drv As DataRowView
            Try

                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                dv = New DataView(dsModuleList.Tables(TableIndex))

                If dv.Count > RowIndex Then

                    drv = dv.Item(RowIndex)
                    ToPreviewBag.Properties("IDModuleList").InitializeValues(drv.Item("IDModuleList"))
                    ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drv.Item("CreatedByUsersID"))
                    ToPreviewBag.Properties("CreatedDate").InitializeValues(drv.Item("CreatedDate"))
                    ToPreviewBag.Properties("Title").InitializeValues(drv.Item("Title"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(drv.Item("PortalID"))
                    ToPreviewBag.Properties("Filter").InitializeValues(drv.Item("Filter"))
                    ToPreviewBag.Properties("numElements").InitializeValues(drv.Item("numElements"))
                    ToPreviewBag.Properties("ListType").InitializeValues(drv.Item("ListType"))
                    ToPreviewBag.Properties("ShowPaging").InitializeValues(drv.Item("ShowPaging"))
                    ToPreviewBag.Properties("KeyValue").InitializeValues(drv.Item("KeyValue"))
                    ToPreviewBag.Properties("StartItemID").InitializeValues(drv.Item("StartItemID"))
                    ToPreviewBag.Properties("ListTypeID").InitializeValues(drv.Item("ListTypeID"))
                    ToPreviewBag.Properties("ListFocus").InitializeValues(drv.Item("ListFocus"))
                    ToPreviewBag.Properties("iName").InitializeValues(drv.Item("iName"))
                    ToPreviewBag.Properties("igFilter").InitializeValues(drv.Item("igFilter"))

                End If

            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ToPreviewBag = Nothing

            End Try

            Return ToPreviewBag

        End Function
        ''' <summary>
        ''' Builds one read-only preview bag per row of the table at TableIndex and returns them in
        ''' a Hashtable that maps each bag to a display label. The label comes from aHash when it
        ''' has an entry under the row's id as a string, and otherwise from the row's Title. A
        ''' Nothing DataSet gives an empty Hashtable.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsModuleList As DataSet, Optional ByVal aHash As Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim htBags As New Hashtable
            If dsModuleList Is Nothing Then Return htBags

            Dim Pbag As PropertyBag

            Try
                Dim dv As New DataView(dsModuleList.Tables(TableIndex))
                Dim drv As DataRowView

                For Each drv In dv

                    ' A new bag is built for every row, so each key in htBags is a distinct
                    ' object. If a layout build fails partway, the method returns Nothing and
                    ' drops the bags already collected.
                    If CreatePreviewBag(Pbag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                    Pbag.Properties("IDModuleList").InitializeValues(drv.Item("IDModuleList"))
                    Pbag.Properties("CreatedByUsersID").InitializeValues(drv.Item("CreatedByUsersID"))
                    Pbag.Properties("CreatedDate").InitializeValues(drv.Item("CreatedDate"))
                    Pbag.Properties("Title").InitializeValues(drv.Item("Title"))
                    Pbag.Properties("PortalID").InitializeValues(drv.Item("PortalID"))
                    Pbag.Properties("Filter").InitializeValues(drv.Item("Filter"))
                    Pbag.Properties("numElements").InitializeValues(drv.Item("numElements"))
                    Pbag.Properties("ListType").InitializeValues(drv.Item("ListType"))
                    Pbag.Properties("ShowPaging").InitializeValues(drv.Item("ShowPaging"))
                    Pbag.Properties("KeyValue").InitializeValues(drv.Item("KeyValue"))
                    Pbag.Properties("StartItemID").InitializeValues(drv.Item("StartItemID"))
                    Pbag.Properties("ListTypeID").InitializeValues(drv.Item("ListTypeID"))
                    Pbag.Properties("ListFocus").InitializeValues(drv.Item("ListFocus"))
                    Pbag.Properties("iName").InitializeValues(drv.Item("iName"))
                    Pbag.Properties("igFilter").InitializeValues(drv.Item("igFilter"))

                    ' The id is converted to its string form for the lookup, so id 12 looks up
                    ' "12". Entries in aHash stored under any other key form do not match, and the
                    ' Title is used instead.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drv.Item("IDModuleList"), String)) Then
                        htBags.Add(Pbag, aHash.Item(CType(drv.Item("IDModuleList"), String)).value)
                    Else
                        ' The Title column value is stored uncast, so a DBNull title becomes a
                        ' DBNull label rather than an empty string.
                        htBags.Add(Pbag, drv.Item("Title"))
                    End If

                Next
            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ' Any exception replaces the Hashtable with a new empty one, discarding rows
                ' already converted.
                htBags = New Hashtable

            End Try

            Return htBags

        End Function

        ''' <summary>
        ''' Copies values out of a bag built by CreatePropertyBag or CreatePreviewBag. Without a
        ''' target object, it writes this instance's fields directly. With a target, or one made
        ''' because CreateIfNothing is True, it goes through the target's public setters, so each
        ''' changed value triggers PropertyChange, sets the dirty flag and runs Validate. Returns
        ''' False for a Nothing bag or any exception during the copy.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbModuleList As PropertyBag, Optional ByRef objModuleList As ModuleList = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            If pbModuleList Is Nothing Then Return False

            Dim ValidFill As Boolean = True

            Try

                ' CreateIfNothing matters only when no target is passed. The new instance is
                ' assigned back through the ByRef parameter, so the caller receives the filled
                ' object. And evaluates both sides, which makes no difference here because both
                ' are plain Boolean tests.
                If CreateIfNothing And objModuleList Is Nothing Then objModuleList = New ModuleList

                If objModuleList Is Nothing Then

                    _IDModuleList = CType(pbModuleList.Properties("IDModuleList").Value, Integer)
                    ' CreatedByUsersID, PortalID, StartItemID and ListTypeID are read through
                    ' RawValue.ToInt32(); every other field casts Value to its type.
                    _CreatedByUsersID = pbModuleList.Properties("CreatedByUsersID").RawValue.ToInt32()
                    _CreatedDate = CType(pbModuleList.Properties("CreatedDate").Value, DateTime)
                    _Title = CType(pbModuleList.Properties("Title").Value, String)
                    _PortalID = pbModuleList.Properties("PortalID").RawValue.ToInt32()
                    _Filter = CType(pbModuleList.Properties("Filter").Value, Integer)
                    _numElements = CType(pbModuleList.Properties("numElements").Value, Integer)
                    _ListType = CType(pbModuleList.Properties("ListType").Value, Integer)
                    _ShowPaging = CType(pbModuleList.Properties("ShowPaging").Value, Boolean)
                    _KeyValue = CType(pbModuleList.Properties("KeyValue").Value, String)
                    _StartItemID = pbModuleList.Properties("StartItemID").RawValue.ToInt32()
                    _ListTypeID = pbModuleList.Properties("ListTypeID").RawValue.ToInt32()
                    _ListFocus = CType(pbModuleList.Properties("ListFocus").Value, Integer)
                    _iName = CType(pbModuleList.Properties("iName").Value, String)
                    _igFilter = CType(pbModuleList.Properties("igFilter").Value, Integer)

                Else

                    ' Assigning IDModuleList on the target runs the ID setter, so the new id goes
                    ' through the same PropertyChange check as the other properties.
                    objModuleList.IDModuleList = CType(pbModuleList.Properties("IDModuleList").Value, Integer)
                    objModuleList.CreatedByUsersID = pbModuleList.Properties("CreatedByUsersID").RawValue.ToInt32()
                    objModuleList.CreatedDate = CType(pbModuleList.Properties("CreatedDate").Value, DateTime)
                    objModuleList.Title = CType(pbModuleList.Properties("Title").Value, String)
                    objModuleList.PortalID = pbModuleList.Properties("PortalID").RawValue.ToInt32()
                    objModuleList.Filter = CType(pbModuleList.Properties("Filter").Value, Integer)
                    objModuleList.numElements = CType(pbModuleList.Properties("numElements").Value, Integer)
                    objModuleList.ListType = CType(pbModuleList.Properties("ListType").Value, Integer)
                    objModuleList.ShowPaging = CType(pbModuleList.Properties("ShowPaging").Value, Boolean)
                    objModuleList.KeyValue = CType(pbModuleList.Properties("KeyValue").Value, String)
                    objModuleList.StartItemID = pbModuleList.Properties("StartItemID").RawValue.ToInt32()
                    objModuleList.ListTypeID = pbModuleList.Properties("ListTypeID").RawValue.ToInt32()
                    objModuleList.ListFocus = CType(pbModuleList.Properties("ListFocus").Value, Integer)
                    objModuleList.iName = CType(pbModuleList.Properties("iName").Value, String)
                    objModuleList.igFilter = CType(pbModuleList.Properties("igFilter").Value, Integer)

                End If

            Catch ex As Exception

                If ThrowErrors Then

                    RaiseError(Me, ex)

                Else

                    ExceptionManager.Publish(ex)

                End If

                ValidFill = False

            End Try

            Return ValidFill

        End Function

        ''' <summary>
        ''' Defines the editable bag layout: one spec per field, in declaration order, with the
        ''' title, category and description taken from the Properties definitions that
        ''' LoadProperties registers. Every name used here must therefore also be registered there.
        ''' The bag is returned both through the ByRef argument and as the result, or as Nothing if
        ''' building fails.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try

                pbBag = New PropertyBag()

                Dim pd As Support.PropertySpec

                pd = New Support.PropertySpec("IDModuleList", Properties("IDModuleList").Title, GetType(Integer), Properties("IDModuleList").Category, Properties("IDModuleList").Description)
                ' IDModuleList is the only spec this method marks read-only itself. The same
                ' reference is reused for each following spec after it has been added.
                pd.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty

                ' DefaultProperty falls back to IDModuleList when the caller gives none.
                ' DisplayProperty is assigned as given, even when it is Nothing.
                If Not DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = DefaultProperty
                Else
                    pbBag.DefaultProperty = "IDModuleList"

                End If


                pbBag.Properties.Add(pd)

                ' CreatedByUsersID uses PropertyUserSpec, Title, KeyValue and iName use
                ' PropertyTextSpec, and the rest use plain PropertySpec entries. CreatePreviewBag
                ' repeats the same choices.
                pd = New Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

                pbBag.Properties.Add(pd)
                pd = New Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("Filter", Properties("Filter").Title, GetType(Integer), Properties("Filter").Category, Properties("Filter").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("numElements", Properties("numElements").Title, GetType(Integer), Properties("numElements").Category, Properties("numElements").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ListType", Properties("ListType").Title, GetType(Integer), Properties("ListType").Category, Properties("ListType").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, GetType(Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)

                pbBag.Properties.Add(pd)
                pd = New Support.PropertyTextSpec("KeyValue", Properties("KeyValue").Title, GetType(String), Properties("KeyValue").Category, Properties("KeyValue").Description, True)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(Integer), Properties("StartItemID").Category, Properties("StartItemID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ListTypeID", Properties("ListTypeID").Title, GetType(Integer), Properties("ListTypeID").Category, Properties("ListTypeID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ListFocus", Properties("ListFocus").Title, GetType(Integer), Properties("ListFocus").Category, Properties("ListFocus").Description)

                pbBag.Properties.Add(pd)
                pd = New Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("igFilter", Properties("igFilter").Title, GetType(Integer), Properties("igFilter").Category, Properties("igFilter").Description)

                pbBag.Properties.Add(pd)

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
        ''' Builds the same specs as CreatePropertyBag, with the same spec classes and defaults,
        ''' then sets the bag-level IsReadOnly from the argument, which is True unless the caller
        ''' passes False. A change to the property layout has to be made in both methods so edit and
        ''' preview bags stay aligned.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try

                pbBag = New PropertyBag()

                Dim pd As Support.PropertySpec

                pd = New Support.PropertySpec("IDModuleList", Properties("IDModuleList").Title, GetType(Integer), Properties("IDModuleList").Category, Properties("IDModuleList").Description)
                pd.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty

                If Not DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = DefaultProperty
                Else
                    pbBag.DefaultProperty = "IDModuleList"

                End If

                pbBag.Properties.Add(pd)

                pd = New Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("Filter", Properties("Filter").Title, GetType(Integer), Properties("Filter").Category, Properties("Filter").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("numElements", Properties("numElements").Title, GetType(Integer), Properties("numElements").Category, Properties("numElements").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ListType", Properties("ListType").Title, GetType(Integer), Properties("ListType").Category, Properties("ListType").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, GetType(Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertyTextSpec("KeyValue", Properties("KeyValue").Title, GetType(String), Properties("KeyValue").Category, Properties("KeyValue").Description, True)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(Integer), Properties("StartItemID").Category, Properties("StartItemID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ListTypeID", Properties("ListTypeID").Title, GetType(Integer), Properties("ListTypeID").Category, Properties("ListTypeID").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("ListFocus", Properties("ListFocus").Title, GetType(Integer), Properties("ListFocus").Category, Properties("ListFocus").Description)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)

                pbBag.Properties.Add(pd)

                pd = New Support.PropertySpec("igFilter", Properties("igFilter").Title, GetType(Integer), Properties("igFilter").Category, Properties("igFilter").Description)

                pbBag.Properties.Add(pd)
                ' Set last, after all specs are added. If an exception occurs earlier, the bag is
                ' discarded and Nothing is returned.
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

        ''' <summary>
        ''' Registers one definition per property under its own name. CreatePropertyBag and
        ''' CreatePreviewBag look up Title, Category and Description here by the same keys.
        ''' IDModuleList, CreatedByUsersID and ListTypeID are registered with a name only, so their
        ''' labels come from the name-only PropertyDefinition constructor.
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            Properties.Add("IDModuleList", New Support.PropertyDefinition("IDModuleList"))
            Properties.Add("CreatedByUsersID", New Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New Support.PropertyDefinition("CreatedDate", _
                           "Create Date", "The date the record was last changed", _
                           "Miscellaneous"))
            Properties.Add("Title", New Support.PropertyDefinition("Title", _
                           "Title", "The title of the item", _
                           "General Information"))
            Properties.Add("PortalID", New Support.PropertyDefinition("PortalID", _
                           "Portal", "The portal the item applies too", _
                           "Detailed Information"))
            ' Filter and igFilter receive the same title and description, so a grid shows two
            ' properties labelled Filter Type that differ only by key.
            Properties.Add("Filter", New Support.PropertyDefinition("Filter", _
                           "Filter Type", "The specific type to filter the tree by", _
                           "Detailed Information"))
            Properties.Add("numElements", New Support.PropertyDefinition("numElements", _
                           "Number of Items", "The number of initial items to display in the list", _
                           "Display Information"))
            Properties.Add("ListType", New Support.PropertyDefinition("ListType", _
                           "List Type", "The type of list", _
                           "Detailed Information"))
            Properties.Add("ShowPaging", New Support.PropertyDefinition("ShowPaging", _
                           "Show Paging", "Whether to display paging options for the listing", _
                           "Display Information"))
            Properties.Add("KeyValue", New Support.PropertyDefinition("KeyValue", _
                           "Key Value", "The key to pass for the current node", _
                           "Link Information"))
            Properties.Add("StartItemID", New Support.PropertyDefinition("StartItemID", _
                           "Start Node", "The ID of the first node", _
                           "Detailed Information"))
            Properties.Add("ListTypeID", New Support.PropertyDefinition("ListTypeID"))
            Properties.Add("ListFocus", New Support.PropertyDefinition("ListFocus", _
                           "List Focus", "The list links should apply too", _
                           "Detailed Information"))
            Properties.Add("iName", New Support.PropertyDefinition("iName", _
                           "Internal Name", "The internal name of the list", _
                           "Detailed Information"))
            Properties.Add("igFilter", New Support.PropertyDefinition("igFilter", _
                           "Filter Type", "The specific type to filter the tree by", _
                           "Detailed Information"))

        End Sub

#End Region

#Region "IConvertible "
        ''' <summary>
        ''' Reports Object, so Convert calls that check the type code treat the instance as a
        ''' general object. The conversions below derive their results from IDModuleList and ignore
        ''' provider.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode

            Return TypeCode.Object

        End Function
        ''' <summary>
        ''' Any positive id gives True. Zero, the initial id of a new instance, and negative ids
        ''' give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean

            If _IDModuleList > 0 Then Return True Else Return False

        End Function
        ''' <summary>
        ''' With VB's default integer overflow checks, ids outside 0 to 255 raise OverflowException:
        ''' id 300 throws, id 200 returns 200.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte

            Return CType(_IDModuleList, Byte)

        End Function
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar

            ' Convert.ToChar maps the id to the character with that code, so 65 gives "A".
            ' Negative ids or ids above 65535 raise OverflowException.
            Return Convert.ToChar(_IDModuleList)

        End Function
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements System.IConvertible.ToDateTime

            Return Convert.ToDateTime(_IDModuleList)

        End Function
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal

            Return CDec(_IDModuleList)

        End Function
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble

            Return CDbl(_IDModuleList)

        End Function
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Int16 Implements System.IConvertible.ToInt16

            ' A narrowing conversion: ids outside -32768 to 32767 overflow, so 40000 throws.
            Return CType(_IDModuleList, Int16)

        End Function
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Int32 Implements System.IConvertible.ToInt32

            ' Returns the id itself with no conversion.
            Return _IDModuleList

        End Function
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Int64 Implements System.IConvertible.ToInt64

            Return CLng(_IDModuleList)

        End Function
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte

            ' Accepts only ids from -128 to 127; id 200 raises OverflowException.
            Return CSByte(_IDModuleList)

        End Function
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle

            ' Single cannot represent every integer above 2^24 exactly, so id 16777217 comes back
            ' as 16777216. The Decimal, Double and Int64 conversions keep the value exactly.
            Return CSng(_IDModuleList)

        End Function
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString

            ' provider is ignored, and the result is the id text from the parameterless ToString.
            Return ToString()

        End Function
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType

            ' Convert.ChangeType applies Integer's own conversion rules to the requested type.
            ' GetType(String) yields the id text, and GetType(Byte) with id 300 overflows.
            Return Convert.ChangeType(_IDModuleList, conversionType)

        End Function
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16

            ' Negative ids raise OverflowException here and in the UInt32 and UInt64 conversions.
            ' This one also rejects ids above 65535.
            Return CUShort(_IDModuleList)

        End Function
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32

            Return CUInt(_IDModuleList)

        End Function
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64

            Return CULng(_IDModuleList)

        End Function
#End Region

    End Class

End Namespace
