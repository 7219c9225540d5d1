' Holds one face-layout record of fourteen fields and moves it between several forms: the object's
' own fields, a one-table DataSet, editable or read-only property bags, and IConvertible results
' taken from the record's ID. Every public setter sends each real change through PropertyChange
' with a cancel flag, then marks the object dirty and calls Validate. The constructors, Fill, and
' the DataSet and property-bag readers write private fields directly when they target the current
' instance, so they skip that path. CreateDataset defines the column names that ToDataSet writes
' and that FromDataSet and the bag fillers read. CreatePropertyBag and CreatePreviewBag build the
' specs that the To*Bag methods fill, taking titles, categories and descriptions from the
' definitions LoadProperties registers. Each DataSet and property-bag method catches its own
' exceptions, passes them to RaiseError or publishes them depending on ThrowErrors, and then
' returns a failure value.
Option Explicit On 

Imports System
Imports System.Data
Imports System.ComponentModel

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports beldaVan.Utilities


Namespace Transport

''' <summary>
''' Serializes to XML with root element FaceLayout and each public property as an attribute. ID is
''' hidden from XML and from the property browser, so the key appears only once, under the name
''' IDFaceLayout.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlRootAttribute("FaceLayout")> Public Class FaceLayout

    Inherits Base
    Implements IConvertible

    ''' <summary>
    ''' Backs both ID and IDFaceLayout. It is the only field read by Equals, the parameterless
    ''' ToString and every IConvertible member except ToDateTime. It starts at 0, which ToBoolean
    ''' reports as False.
    ''' </summary>
    Private _IDFaceLayout As Int32 = 0
    Private _CreatedByUsersID As Int32 = 0
    ''' <summary>
    ''' Starts at a fixed DateTime built from a tick count rather than at Now, so two fresh
    ''' instances hold equal creation dates until one of them is loaded or assigned.
    ''' </summary>
    Private _CreatedDate As DateTime = New DateTime(621355968000000000L)
    Private _FacesID As Int32 = 0 'Int32  FacesID
    Private _fRow As Int32 = 0 'Int32  fRow
    Private _fCol As Int32 = 0 'Int32  fCol
    Private _PaneName As String = "" 'String  PaneName
    Private _fWidth As String = "" 'String  fWidth
    Private _fHeight As String = "" 'String  fHeight
    Private _cssClass As String = "" 'String  cssClass
    Private _ItemCount As Int32 = 0 'Int32  ItemCount
    Private _Release As Int32 = 0 'Int32  Release
    ''' <summary>
    ''' Starts at the moment of construction, so fresh instances differ here. No other setter
    ''' updates it, and ToDateTime returns it instead of anything based on the ID.
    ''' </summary>
    Private _LastUpdated As DateTime = Now 'datetime  LastUpdated
    Private _DefaultPane As Int32 = 0 'Int32  DefaultPane

    ''' <summary>
    ''' Sets _Valid to True with no checks, so any combination of values counts as valid. It runs at
    ''' the end of each constructor, Fill and each accepted setter change. It does not run when
    ''' FromDataSet or FromPropertyBag write this instance's fields directly.
    ''' </summary>
    Public Overrides Sub Validate()

        _Valid = True

    End Sub

#Region "Constructors"

    ''' <summary>
    ''' Passes the base constructor the same name used for the DataSet table and the XML root. No
    ''' cache is attached; FromDataSet and FromPropertyBag use this form for the instances they
    ''' create.
    ''' </summary>
    Public Sub New()
        MyBase.New("FaceLayout")
        Validate()
    End Sub

    ''' <summary>
    ''' Behaves like the parameterless form but stores the given CacheManager in the inherited Cache
    ''' member before validating.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("FaceLayout")
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Copies all fourteen values straight into the fields, bypassing the setters, so no
    ''' PropertyChange is raised and this constructor never sets _IsDirty. The argument order is the
    ''' same as Fill's and as the column order CreateDataset defines.
    ''' </summary>
    Public Sub New(ByVal IDFaceLayout As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal FacesID As Int32, ByVal fRow As Int32, ByVal fCol As Int32, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Int32, ByVal Release As Int32, ByVal LastUpdated As DateTime, ByVal DefaultPane As Int32)
        MyBase.New("FaceLayout")
        _IDFaceLayout = IDFaceLayout
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _FacesID = FacesID
        _fRow = fRow
        _fCol = fCol
        _PaneName = PaneName
        _fWidth = fWidth
        _fHeight = fHeight
        _cssClass = cssClass
        _ItemCount = ItemCount
        _Release = Release
        _LastUpdated = LastUpdated
        _DefaultPane = DefaultPane
        Validate()
    End Sub

    ''' <summary>
    ''' Reloads an existing instance with the same direct field writes as the full constructor, so
    ''' it raises no PropertyChange and leaves _IsDirty as it was. FromDataSet uses it to populate
    ''' each new array element from a row.
    ''' </summary>
    Public Sub Fill(ByVal IDFaceLayout As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal FacesID As Int32, ByVal fRow As Int32, ByVal fCol As Int32, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Int32, ByVal Release As Int32, ByVal LastUpdated As DateTime, ByVal DefaultPane As Int32)
        _IDFaceLayout = IDFaceLayout
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _FacesID = FacesID
        _fRow = fRow
        _fCol = fCol
        _PaneName = PaneName
        _fWidth = fWidth
        _fHeight = fHeight
        _cssClass = cssClass
        _ItemCount = ItemCount
        _Release = Release
        _LastUpdated = LastUpdated
        _DefaultPane = DefaultPane
        Validate()
    End Sub

    ''' <summary>
    ''' Returns the ID as text, e.g. "17" for ID 17. Because it shadows rather than overrides, a
    ''' call through a variable typed as Object or Base reaches the inherited ToString instead.
    ''' </summary>
    Public Shadows Function ToString() As String
        Return _IDFaceLayout.ToString
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Records are equal only when their runtime types match exactly and their IDs match. A
        ' subclass instance never equals a FaceLayout with the same ID, and two unsaved records
        ' both at ID 0 are equal whatever their other fields hold.
        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If
        ' The cast cannot fail here, since the runtime types were just checked to be identical.
        Return CType(obj, FaceLayout).IDFaceLayout = IDFaceLayout
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Overrides the base key property. Its setter is the single change path for both ID and
    ''' IDFaceLayout, and it reports the change to PropertyChange under the name IDFaceLayout.
    ''' </summary>
    <BrowsableAttribute(False), System.Xml.Serialization.XmlIgnore()> Public Overrides Property ID() As Int32
        Get
            Return _IDFaceLayout
        End Get
        Set(ByVal Value As Int32)
            ' The equality guard makes assigning the current value a no-op: no PropertyChange, no
            ' dirty flag, no Validate. Every setter below follows this same guard-notify-commit
            ' pattern.
            If Not Value = _IDFaceLayout Then
                Dim cancel As Boolean = False
                ' PropertyChange receives the sender, the property name, the new value, the old
                ' value and the cancel flag, in that order. If cancel comes back True, the field,
                ' _IsDirty and _Valid are all left as they were.
                PropertyChange(Me, "IDFaceLayout", Value, _IDFaceLayout, cancel)
                If Not cancel Then
                    ' The dirty flag is raised before the field changes. This class only ever sets
                    ' _IsDirty to True and never clears it.
                    _IsDirty = True
                    _IDFaceLayout = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The XML-visible name of the key. Its setter forwards to ID, so both names share one guard,
    ''' one PropertyChange name and one dirty path.
    ''' </summary>
    <DescriptionAttribute("The unique id assigned to the record"), System.Xml.Serialization.XmlAttribute("IDFaceLayout")> Public Property IDFaceLayout() As Int32
        Get
            Return _IDFaceLayout
        End Get
        Set(ByVal Value As Int32)
            ID = Value
        End Set
    End Property
    '*    CreatedByUsersID Int32 CreatedByUsersID
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Int32
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Int32)
            ' This field is edited in bags through a PropertyUserSpec. FromPropertyBag reads it
            ' back through RawValue.ToInt32 rather than Value before assigning it here.
            If Not Value = _CreatedByUsersID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _CreatedByUsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    CreatedDate DateTime CreatedDate
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("CreatedDate")> Public Property CreatedDate() As DateTime
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime equality compares ticks only, so a value that differs solely in
            ' DateTimeKind counts as unchanged: it is not stored and raises no PropertyChange.
            If Not Value = _CreatedDate Then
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
    '*    FacesID Int32 FacesID
    <System.Xml.Serialization.XmlAttribute("FacesID"), DescriptionAttribute("")> Public Property FacesID() As Int32
        Get
            Return _FacesID
        End Get
        Set(ByVal Value As Int32)
            ' FromPropertyBag also reads this value through RawValue.ToInt32, although its bag
            ' spec is a plain PropertySpec.
            If Not Value = _FacesID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "FacesID", Value, _FacesID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _FacesID = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    fRow Int32 fRow
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("fRow")> Public Property fRow() As Int32
        Get
            Return _fRow
        End Get
        Set(ByVal Value As Int32)
            ' There is no range check. Zero and negative values are stored and reported like any
            ' other change, and the same holds for fCol.
            If Not Value = _fRow Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "fRow", Value, _fRow, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _fRow = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    fCol Int32 fCol
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("fCol")> Public Property fCol() As Int32
        Get
            Return _fCol
        End Get
        Set(ByVal Value As Int32)
            If Not Value = _fCol Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "fCol", Value, _fCol, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _fCol = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    PaneName String PaneName
    <System.Xml.Serialization.XmlAttribute("PaneName"), DescriptionAttribute("")> Public Property PaneName() As String
        Get
            Return _PaneName
        End Get
        Set(ByVal Value As String)
            ' Visual Basic string equality treats Nothing and "" as equal. So assigning Nothing
            ' while the field holds "" is ignored, and assigning "" over Nothing is ignored too.
            If Not Value = _PaneName Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "PaneName", Value, _PaneName, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _PaneName = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    fWidth String fWidth
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("fWidth")> Public Property fWidth() As String
        Get
            Return _fWidth
        End Get
        Set(ByVal Value As String)
            ' The setter performs no length or format check, so any text is stored even though the
            ' property bags give this field a different text spec than PaneName. fHeight behaves
            ' the same way.
            If Not Value = _fWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "fWidth", Value, _fWidth, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _fWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    fHeight String fHeight
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("fHeight")> Public Property fHeight() As String
        Get
            Return _fHeight
        End Get
        Set(ByVal Value As String)
            If Not Value = _fHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "fHeight", Value, _fHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _fHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    cssClass String cssClass
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("cssClass")> Public Property cssClass() As String
        Get
            Return _cssClass
        End Get
        Set(ByVal Value As String)
            ' Like the other string setters, this one only compares and stores the text; nothing
            ' here checks its content.
            If Not Value = _cssClass Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "cssClass", Value, _cssClass, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _cssClass = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    ItemCount Int32 ItemCount
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("ItemCount")> Public Property ItemCount() As Int32
        Get
            Return _ItemCount
        End Get
        Set(ByVal Value As Int32)
            ' The value is stored as given. No setter in this class ties ItemCount to any other
            ' field, so callers must keep it consistent with related data.
            If Not Value = _ItemCount Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemCount", Value, _ItemCount, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemCount = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    '*    Release Int32 Release
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("Release")> Public Property Release() As Int32
        Get
            Return _Release
        End Get
        Set(ByVal Value As Int32)
            ' LoadProperties gives this field the title Status, so property bags show it under
            ' that name in the General Information category.
            If Not Value = _Release Then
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
    '*    LastUpdated DateTime LastUpdated
    <DescriptionAttribute("The last time the record was updated"), System.Xml.Serialization.XmlAttribute("LastUpdated")> Public Property LastUpdated() As DateTime
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            ' Only this setter changes _LastUpdated after construction. Edits to other properties
            ' leave it untouched, so callers who want it current must assign it themselves.
            If Not Value = _LastUpdated Then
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
    '*    DefaultPane Int32 DefaultPane
    <DescriptionAttribute(""), System.Xml.Serialization.XmlAttribute("DefaultPane")> Public Property DefaultPane() As Int32
        Get
            Return _DefaultPane
        End Get
        Set(ByVal Value As Int32)
            ' Follows the same guard, PropertyChange and dirty-flag sequence as every other Int32
            ' setter; no range is enforced.
            If Not Value = _DefaultPane Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "DefaultPane", Value, _DefaultPane, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _DefaultPane = Value
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region

#Region "Methods for passing data between dataset and object"
    'Datasets move data we copy it to and from the object here
    Public Function ToDataSet(Optional ByRef objFaceLayout() As FaceLayout = Nothing) As DataSet

        Try
            Dim ds As DataSet
            ' CreateDataset replaces ds with a new one-table DataSet. If it reports failure, this
            ' block is skipped and the function falls through, returning Nothing.
            If CreateDataset(ds) Then
                Dim aFaceLayout As FaceLayout

                ' With no array, the single row comes from this instance's private fields. With an
                ' array, one row is added per element through its public getters and this
                ' instance's own values are left out, so an empty array yields a table with zero
                ' rows.
                If objFaceLayout Is Nothing Then
                    Dim row As DataRow
                    row = ds.Tables("FaceLayout").NewRow
                    row("IDFaceLayout") = _IDFaceLayout
                    row("CreatedByUsersID") = _CreatedByUsersID
                    row("CreatedDate") = _CreatedDate
                    row("FacesID") = _FacesID
                    row("fRow") = _fRow
                    row("fCol") = _fCol
                    row("PaneName") = _PaneName
                    row("fWidth") = _fWidth
                    row("fHeight") = _fHeight
                    row("cssClass") = _cssClass
                    row("ItemCount") = _ItemCount
                    row("Release") = _Release
                    row("LastUpdated") = _LastUpdated
                    row("DefaultPane") = _DefaultPane
                    ' Rows.Add enforces the IDFaceLayout primary key, which here is only this one
                    ' row.
                    ds.Tables("FaceLayout").Rows.Add(row)
                Else
                    Dim row As DataRow
                    For Each aFaceLayout In objFaceLayout
                        row = ds.Tables("FaceLayout").NewRow
                        row("IDFaceLayout") = aFaceLayout.ID
                        row("CreatedByUsersID") = aFaceLayout.CreatedByUsersID
                        row("CreatedDate") = aFaceLayout.CreatedDate
                        row("FacesID") = aFaceLayout.FacesID
                        row("fRow") = aFaceLayout.fRow
                        row("fCol") = aFaceLayout.fCol
                        row("PaneName") = aFaceLayout.PaneName
                        row("fWidth") = aFaceLayout.fWidth
                        row("fHeight") = aFaceLayout.fHeight
                        row("cssClass") = aFaceLayout.cssClass
                        row("ItemCount") = aFaceLayout.ItemCount
                        row("Release") = aFaceLayout.Release
                        row("LastUpdated") = aFaceLayout.LastUpdated
                        row("DefaultPane") = aFaceLayout.DefaultPane
                        ' Because IDFaceLayout is the primary key, a second element whose ID was
                        ' already added makes Rows.Add throw. For example, two unsaved records
                        ' both at 0 do this, and so does a Nothing element. The catch then ends
                        ' the call returning Nothing and drops the rows already built.
                        ds.Tables("FaceLayout").Rows.Add(row)
                    Next
                End If
                ' The only explicit Return; every failure path below leaves the function returning
                ' Nothing.
                Return ds
            End If
        Catch ex As Exception
            ' ThrowErrors chooses between RaiseError and publishing through the Exception
            ' Management block. In either case, if control comes back here, the function has no
            ' Return and yields Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

    End Function

    Public Function FromDataSet(ByRef dsFaceLayout As DataSet, Optional ByRef objFaceLayout() As FaceLayout = Nothing, Optional ByVal TableIndex As Int32 = 0) As Boolean

        ' A missing DataSet fails at once, without touching this instance's fields or the caller's
        ' array.
        If dsFaceLayout Is Nothing Then Return False

        Dim ok As Boolean = True

        Try
            ' TableIndex selects the table by position, not by name. An index past the last table
            ' throws and the catch reports False.
            Dim v As New DataView(dsFaceLayout.Tables(TableIndex))
            Dim drv As DataRowView

            If v.Count > 0 Then
                Dim r As Int32 = 0
                ' Passing no array (or Nothing) selects single mode: only the first row is read,
                ' directly into this instance's fields, with no setter, PropertyChange, dirty flag
                ' or Validate involved. Any further rows are ignored. To receive every row, pass
                ' any non-Nothing array, even an empty one.
                If objFaceLayout Is Nothing Then
                    drv = v(0)
                    ' A DBNull in any column makes its CType throw and jumps to the catch. Fields
                    ' assigned above that column keep their new values, so the instance can be
                    ' left half-loaded.
                    _IDFaceLayout = CType(drv("IDFaceLayout"), Int32)
                    _CreatedByUsersID = CType(drv("CreatedByUsersID"), Int32)
                    _CreatedDate = CType(drv("CreatedDate"), DateTime)
                    _FacesID = CType(drv("FacesID"), Int32)
                    _fRow = CType(drv("fRow"), Int32)
                    _fCol = CType(drv("fCol"), Int32)
                    _PaneName = CType(drv("PaneName"), String)
                    _fWidth = CType(drv("fWidth"), String)
                    _fHeight = CType(drv("fHeight"), String)
                    _cssClass = CType(drv("cssClass"), String)
                    _ItemCount = CType(drv("ItemCount"), Int32)
                    _Release = CType(drv("Release"), Int32)
                    _LastUpdated = CType(drv("LastUpdated"), DateTime)
                    _DefaultPane = CType(drv("DefaultPane"), Int32)
                Else
                    ' ReDim without Preserve replaces whatever array was passed in. For example, 3
                    ' rows give ReDim(2), indices 0 to 2, and r walks them in the view's order.
                    ReDim objFaceLayout(v.Count - 1)
                    For Each drv In v
                        ' Each element is a new instance with no cache. It is filled through Fill,
                        ' so it is validated but not marked dirty.
                        objFaceLayout(r) = New FaceLayout
                        objFaceLayout(r).Fill(CType(drv("IDFaceLayout"), Int32), CType(drv("CreatedByUsersID"), Int32), CType(drv("CreatedDate"), DateTime), CType(drv("FacesID"), Int32), CType(drv("fRow"), Int32), CType(drv("fCol"), Int32), CType(drv("PaneName"), String), CType(drv("fWidth"), String), CType(drv("fHeight"), String), CType(drv("cssClass"), String), CType(drv("ItemCount"), Int32), CType(drv("Release"), Int32), CType(drv("LastUpdated"), DateTime), CType(drv("DefaultPane"), Int32))
                        r = r + 1
                    Next
                End If
            Else
                ' A table with no rows clears the caller's array reference and reports False, even
                ' though no exception occurred. In single mode this instance keeps its previous
                ' values.
                objFaceLayout = Nothing
                ok = False
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any exception also yields False. In array mode, the array may already hold elements
            ' up to the failing row, with Nothing after it.
            ok = False
        End Try

        Return ok

    End Function

    Public Function CreateDataset(ByRef dsFaceLayout As DataSet) As Boolean

        Dim ok As Boolean = True
        Try
            ' Always builds a new DataSet and overwrites the caller's reference, so any DataSet
            ' passed in is discarded rather than extended.
            dsFaceLayout = New DataSet
            Dim dt As DataTable
            ' ToDataSet looks this table up by the name FaceLayout, while FromDataSet and the bag
            ' fillers pick tables by index.
            dt = dsFaceLayout.Tables.Add("FaceLayout")
            ' These column names are the keys every reader and writer in this class uses. Renaming
            ' one means changing it in ToDataSet, FromDataSet and each bag filler too.
            Dim dcIDFaceLayout As DataColumn = dt.Columns.Add("IDFaceLayout", Type.GetType("System.Int32"))
            dt.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
            dt.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
            dt.Columns.Add("FacesID", Type.GetType("System.Int32"))
            dt.Columns.Add("fRow", Type.GetType("System.Int32"))
            dt.Columns.Add("fCol", Type.GetType("System.Int32"))
            dt.Columns.Add("PaneName", Type.GetType("System.String"))
            dt.Columns.Add("fWidth", Type.GetType("System.String"))
            dt.Columns.Add("fHeight", Type.GetType("System.String"))
            dt.Columns.Add("cssClass", Type.GetType("System.String"))
            dt.Columns.Add("ItemCount", Type.GetType("System.Int32"))
            dt.Columns.Add("Release", Type.GetType("System.Int32"))
            dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            dt.Columns.Add("DefaultPane", Type.GetType("System.Int32"))
            ' Making IDFaceLayout the primary key also makes it unique and non-null, so the table
            ' rejects duplicate IDs and DBNull IDs on insert.
            dt.PrimaryKey = New DataColumn() {dcIDFaceLayout}
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A failure leaves dsFaceLayout pointing at whatever part of the new DataSet was built
            ' before the exception.
            ok = False
        End Try
        Return ok

    End Function

#End Region

#Region "Methods for PropertyBags and Testbench"
    ''' <summary>
    ''' Builds an editable bag from this instance or from a given object. A call with no arguments,
    ''' or with only a FaceLayout, binds to this overload, because the other one requires a DataSet.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objFaceLayout As FaceLayout = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            ' CreatePropertyBag assigns the function's own return variable through ByRef, so the
            ' bag built there is the one filled and returned. A Nothing result ends the call with
            ' Nothing.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            ' With no object, the values come from this instance's private fields; otherwise they
            ' come from the given object's getters and this instance is not read. Each spec is
            ' found by name, so these names must match those CreatePropertyBag adds.
            If objFaceLayout Is Nothing Then
                ToPropertyBag.Properties("IDFaceLayout").InitializeValues(_IDFaceLayout)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                ToPropertyBag.Properties("FacesID").InitializeValues(_FacesID)
                ToPropertyBag.Properties("fRow").InitializeValues(_fRow)
                ToPropertyBag.Properties("fCol").InitializeValues(_fCol)
                ToPropertyBag.Properties("PaneName").InitializeValues(_PaneName)
                ToPropertyBag.Properties("fWidth").InitializeValues(_fWidth)
                ToPropertyBag.Properties("fHeight").InitializeValues(_fHeight)
                ToPropertyBag.Properties("cssClass").InitializeValues(_cssClass)
                ToPropertyBag.Properties("ItemCount").InitializeValues(_ItemCount)
                ToPropertyBag.Properties("Release").InitializeValues(_Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                ToPropertyBag.Properties("DefaultPane").InitializeValues(_DefaultPane)
            Else
                ToPropertyBag.Properties("IDFaceLayout").InitializeValues(objFaceLayout.IDFaceLayout)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objFaceLayout.CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(objFaceLayout.CreatedDate)
                ToPropertyBag.Properties("FacesID").InitializeValues(objFaceLayout.FacesID)
                ToPropertyBag.Properties("fRow").InitializeValues(objFaceLayout.fRow)
                ToPropertyBag.Properties("fCol").InitializeValues(objFaceLayout.fCol)
                ToPropertyBag.Properties("PaneName").InitializeValues(objFaceLayout.PaneName)
                ToPropertyBag.Properties("fWidth").InitializeValues(objFaceLayout.fWidth)
                ToPropertyBag.Properties("fHeight").InitializeValues(objFaceLayout.fHeight)
                ToPropertyBag.Properties("cssClass").InitializeValues(objFaceLayout.cssClass)
                ToPropertyBag.Properties("ItemCount").InitializeValues(objFaceLayout.ItemCount)
                ToPropertyBag.Properties("Release").InitializeValues(objFaceLayout.Release)
                ToPropertyBag.Properties("LastUpdated").InitializeValues(objFaceLayout.LastUpdated)
                ToPropertyBag.Properties("DefaultPane").InitializeValues(objFaceLayout.DefaultPane)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any failure, such as a spec name not found, discards the partly filled bag and
            ' returns Nothing.
            ToPropertyBag = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a fresh editable bag from one row of a DataSet table instead of from an object; the
    ''' row values are passed through without conversion.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsFaceLayout As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        ' With no DataSet, an unfilled bag is returned with the key as its default property and no
        ' display property. The DefaultProperty and DisplayProperty arguments are not applied on
        ' this path.
        If dsFaceLayout Is Nothing Then Return CreatePropertyBag(ToPropertyBag)

        Dim ok As Boolean = True

        Try
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim v As New DataView(dsFaceLayout.Tables(TableIndex))
            Dim drv As DataRowView

            ' A RowIndex past the last row returns the bag with specs but no initialized values;
            ' for example, 2 rows and RowIndex 2 skip the block. A negative index passes this
            ' test, v(RowIndex) then throws, and the catch returns Nothing.
            If v.Count > RowIndex Then
                drv = v(RowIndex)
                ' Raw row values, DBNull included, go to InitializeValues uncast, whereas
                ' FromDataSet casts each column.
                ToPropertyBag.Properties("IDFaceLayout").InitializeValues(drv("IDFaceLayout"))
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                ToPropertyBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
                ToPropertyBag.Properties("FacesID").InitializeValues(drv("FacesID"))
                ToPropertyBag.Properties("fRow").InitializeValues(drv("fRow"))
                ToPropertyBag.Properties("fCol").InitializeValues(drv("fCol"))
                ToPropertyBag.Properties("PaneName").InitializeValues(drv("PaneName"))
                ToPropertyBag.Properties("fWidth").InitializeValues(drv("fWidth"))
                ToPropertyBag.Properties("fHeight").InitializeValues(drv("fHeight"))
                ToPropertyBag.Properties("cssClass").InitializeValues(drv("cssClass"))
                ToPropertyBag.Properties("ItemCount").InitializeValues(drv("ItemCount"))
                ToPropertyBag.Properties("Release").InitializeValues(drv("Release"))
                ToPropertyBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                ToPropertyBag.Properties("DefaultPane").InitializeValues(drv("DefaultPane"))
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
    ''' Copies a DataSet row into a bag in the same way as the DataSet overload of ToPropertyBag,
    ''' but the bag comes from CreatePreviewBag with IsReadOnly set to True.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsFaceLayout As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        ' On this path the bag comes from CreatePropertyBag, so it carries the editable spec set
        ' rather than the preview specs, and this method does not mark it read-only.
        If dsFaceLayout Is Nothing Then Return CreatePropertyBag(ToPreviewBag)

        Dim ok As Boolean = True

        Try
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim v As New DataView(dsFaceLayout.Tables(TableIndex))
            Dim drv As DataRowView

            ' Uses the same row-bounds rule as ToPropertyBag: an index past the end yields an
            ' unfilled preview bag, and a negative one ends in the catch with Nothing.
            If v.Count > RowIndex Then
                drv = v(RowIndex)
                ToPreviewBag.Properties("IDFaceLayout").InitializeValues(drv("IDFaceLayout"))
                ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                ToPreviewBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
                ToPreviewBag.Properties("FacesID").InitializeValues(drv("FacesID"))
                ToPreviewBag.Properties("fRow").InitializeValues(drv("fRow"))
                ToPreviewBag.Properties("fCol").InitializeValues(drv("fCol"))
                ToPreviewBag.Properties("PaneName").InitializeValues(drv("PaneName"))
                ToPreviewBag.Properties("fWidth").InitializeValues(drv("fWidth"))
                ToPreviewBag.Properties("fHeight").InitializeValues(drv("fHeight"))
                ToPreviewBag.Properties("cssClass").InitializeValues(drv("cssClass"))
                ToPreviewBag.Properties("ItemCount").InitializeValues(drv("ItemCount"))
                ToPreviewBag.Properties("Release").InitializeValues(drv("Release"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                ToPreviewBag.Properties("DefaultPane").InitializeValues(drv("DefaultPane"))
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ToPreviewBag = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds one read-only preview bag per row of the chosen table and returns the bags as
    ''' Hashtable keys. Each key's value is either the matching entry's value from aHash or the
    ''' row's ID.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsFaceLayout As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim phash As New Hashtable
        ' No DataSet returns an empty Hashtable rather than Nothing.
        If dsFaceLayout Is Nothing Then Return phash
        Try
            Dim v As New DataView(dsFaceLayout.Tables(TableIndex))
            Dim drv As DataRowView
            Dim pBag As PropertyBag
            ' Rows are visited in the DataView's order, but a Hashtable keeps no order, so callers
            ' who enumerate the result see the bags in hash order.
            For Each drv In v
                ' CreatePreviewBag assigns a new bag to pBag on each pass, so entries never share
                ' a bag. If it fails, the whole call returns Nothing and the bags built so far are
                ' dropped.
                If CreatePreviewBag(pBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pBag.Properties("IDFaceLayout").InitializeValues(drv("IDFaceLayout"))
                pBag.Properties("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                pBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
                pBag.Properties("FacesID").InitializeValues(drv("FacesID"))
                pBag.Properties("fRow").InitializeValues(drv("fRow"))
                pBag.Properties("fCol").InitializeValues(drv("fCol"))
                pBag.Properties("PaneName").InitializeValues(drv("PaneName"))
                pBag.Properties("fWidth").InitializeValues(drv("fWidth"))
                pBag.Properties("fHeight").InitializeValues(drv("fHeight"))
                pBag.Properties("cssClass").InitializeValues(drv("cssClass"))
                pBag.Properties("ItemCount").InitializeValues(drv("ItemCount"))
                pBag.Properties("Release").InitializeValues(drv("Release"))
                pBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
                pBag.Properties("DefaultPane").InitializeValues(drv("DefaultPane"))
                ' aHash is keyed by the ID as text. ID 42 looks up "42", and if that key exists
                ' the entry's value is stored; otherwise the boxed Int32 42 is stored. Because the
                ' keys are the bag objects, the result can be enumerated but not looked up by ID.
                If (Not aHash Is Nothing) AndAlso aHash.ContainsKey(CType(drv("IDFaceLayout"), String)) Then
                    phash.Add(pBag, aHash(CType(drv("IDFaceLayout"), String)).value)
                Else
                    phash.Add(pBag, drv("IDFaceLayout"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any failure replaces the partial result with a new empty Hashtable, so an error and
            ' a table with no rows both come back as an empty Hashtable.
            phash = New Hashtable
        End Try
        Return phash
    End Function

    ''' <summary>
    ''' Copies a bag's values into this instance, into a given object, or into a newly created one.
    ''' It returns False for a missing bag or any failed conversion.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbFaceLayout As PropertyBag, Optional ByRef objFaceLayout As FaceLayout = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

        If pbFaceLayout Is Nothing Then Return False

        Dim ok As Boolean = True

        Try
            ' With CreateIfNothing True and no object passed, a new FaceLayout is created. Because
            ' the parameter is ByRef, it goes back to the caller after being filled through its
            ' setters.
            If CreateIfNothing And objFaceLayout Is Nothing Then objFaceLayout = New FaceLayout
            ' Writing to this instance goes straight to the fields, so no PropertyChange fires and
            ' neither _IsDirty nor Validate is involved. Writing to another object goes through
            ' its setters, so only values that differ from its current ones raise PropertyChange
            ' and mark it dirty, and a cancelled change leaves that field as it was.
            If objFaceLayout Is Nothing Then
                ' CType turns a Nothing value into 0 for Int32, DateTime.MinValue for DateTime and
                ' Nothing for String. A value it cannot convert throws, and control reaches the
                ' catch with the earlier fields already overwritten.
                _IDFaceLayout = CType(pbFaceLayout.Properties("IDFaceLayout").Value, Int32)
                ' CreatedByUsersID and FacesID are read through RawValue.ToInt32 rather than
                ' Value, so both rely on their specs exposing a RawValue with that member.
                _CreatedByUsersID = CType(pbFaceLayout.Properties("CreatedByUsersID").RawValue.ToInt32, Int32)
                _CreatedDate = CType(pbFaceLayout.Properties("CreatedDate").Value, DateTime)
                _FacesID = CType(pbFaceLayout.Properties("FacesID").RawValue.ToInt32, Int32)
                _fRow = CType(pbFaceLayout.Properties("fRow").Value, Int32)
                _fCol = CType(pbFaceLayout.Properties("fCol").Value, Int32)
                _PaneName = CType(pbFaceLayout.Properties("PaneName").Value, String)
                _fWidth = CType(pbFaceLayout.Properties("fWidth").Value, String)
                _fHeight = CType(pbFaceLayout.Properties("fHeight").Value, String)
                _cssClass = CType(pbFaceLayout.Properties("cssClass").Value, String)
                _ItemCount = CType(pbFaceLayout.Properties("ItemCount").Value, Int32)
                _Release = CType(pbFaceLayout.Properties("Release").Value, Int32)
                _LastUpdated = CType(pbFaceLayout.Properties("LastUpdated").Value, DateTime)
                _DefaultPane = CType(pbFaceLayout.Properties("DefaultPane").Value, Int32)
            Else
                ' Goes through the ID setter, so the key change is reported to PropertyChange
                ' under the name IDFaceLayout, like the other fields below under their own names.
                objFaceLayout.IDFaceLayout = CType(pbFaceLayout.Properties("IDFaceLayout").Value, Int32)
                objFaceLayout.CreatedByUsersID = CType(pbFaceLayout.Properties("CreatedByUsersID").RawValue.ToInt32, Int32)
                objFaceLayout.CreatedDate = CType(pbFaceLayout.Properties("CreatedDate").Value, DateTime)
                objFaceLayout.FacesID = CType(pbFaceLayout.Properties("FacesID").RawValue.ToInt32, Int32)
                objFaceLayout.fRow = CType(pbFaceLayout.Properties("fRow").Value, Int32)
                objFaceLayout.fCol = CType(pbFaceLayout.Properties("fCol").Value, Int32)
                objFaceLayout.PaneName = CType(pbFaceLayout.Properties("PaneName").Value, String)
                objFaceLayout.fWidth = CType(pbFaceLayout.Properties("fWidth").Value, String)
                objFaceLayout.fHeight = CType(pbFaceLayout.Properties("fHeight").Value, String)
                objFaceLayout.cssClass = CType(pbFaceLayout.Properties("cssClass").Value, String)
                objFaceLayout.ItemCount = CType(pbFaceLayout.Properties("ItemCount").Value, Int32)
                objFaceLayout.Release = CType(pbFaceLayout.Properties("Release").Value, Int32)
                objFaceLayout.LastUpdated = CType(pbFaceLayout.Properties("LastUpdated").Value, DateTime)
                objFaceLayout.DefaultPane = CType(pbFaceLayout.Properties("DefaultPane").Value, Int32)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Because the catch returns, the True below is reached only when every field was
            ' copied.
            Return False
        End Try


        Return True


    End Function
    ''' <summary>
    ''' Builds a fresh editable bag with one spec per field, in field order. The bag is both stored
    ''' in pbBag and returned.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            ' pbBag is replaced, not reused. A bag the caller passed in keeps its old specs, but
            ' the caller's variable now points at the new bag.
            pbBag = New PropertyBag
            Dim psID As PropertySpec
            Dim psUserID As PropertySpec
            Dim ps As PropertySpec
            Dim psText As PropertySpec

            ' The unique id assigned to the record
            psID = New PropertySpec( _
                     "IDFaceLayout", _
                     Properties("IDFaceLayout").Title, _
                     GetType(Int32), _
                     Properties("IDFaceLayout").Category, _
                     Properties("IDFaceLayout").Description _
                   )
            ' The key is shown but cannot be edited in this bag. Every spec's title, category and
            ' description are looked up under the same names that LoadProperties registers.
            psID.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' Without a DefaultProperty, the key becomes the default. DisplayProperty is stored as
            ' given, Nothing included.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDFaceLayout"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If

            pbBag.Properties.Add(psID)


            ' The only PropertyUserSpec in the bag. It is added second, so the spec order still
            ' follows the field order.
            psUserID = New PropertyUserSpec( _
                                        "CreatedByUsersID", _
                                        Properties("CreatedByUsersID").Title, _
                                        GetType(Int32), _
                                        Properties("CreatedByUsersID").Category, _
                                        Properties("CreatedByUsersID").Description _
                                      )

            pbBag.Properties.Add(psUserID)

            ps = New PropertySpec( _
                                        "CreatedDate", _
                                        Properties("CreatedDate").Title, _
                                        GetType(DateTime), _
                                        Properties("CreatedDate").Category, _
                                        Properties("CreatedDate").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "FacesID", _
                                        Properties("FacesID").Title, _
                                        GetType(Int32), _
                                        Properties("FacesID").Category, _
                                        Properties("FacesID").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "fRow", _
                                        Properties("fRow").Title, _
                                        GetType(Int32), _
                                        Properties("fRow").Category, _
                                        Properties("fRow").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "fCol", _
                                        Properties("fCol").Title, _
                                        GetType(Int32), _
                                        Properties("fCol").Category, _
                                        Properties("fCol").Description _
                                      )
            pbBag.Properties.Add(ps)

            ' The four string fields use PropertyTextSpec with two extra arguments, an empty
            ' string and a number. PaneName and cssClass pass 50, while fWidth and fHeight pass 4.
            psText = New PropertyTextSpec( _
                                        "PaneName", _
                                        Properties("PaneName").Title, _
                                        GetType(String), _
                                        Properties("PaneName").Category, _
                                        Properties("PaneName").Description, _
                                        "", _
                                        50 _
                                      )
            pbBag.Properties.Add(psText)

            psText = New PropertyTextSpec( _
                                        "fWidth", _
                                        Properties("fWidth").Title, _
                                        GetType(String), _
                                        Properties("fWidth").Category, _
                                        Properties("fWidth").Description, _
                                        "", _
                                        4 _
                                      )
            pbBag.Properties.Add(psText)

            psText = New PropertyTextSpec( _
                                        "fHeight", _
                                        Properties("fHeight").Title, _
                                        GetType(String), _
                                        Properties("fHeight").Category, _
                                        Properties("fHeight").Description, _
                                        "", _
                                        4 _
                                      )
            pbBag.Properties.Add(psText)

            psText = New PropertyTextSpec( _
                                        "cssClass", _
                                        Properties("cssClass").Title, _
                                        GetType(String), _
                                        Properties("cssClass").Category, _
                                        Properties("cssClass").Description, _
                                        "", _
                                        50 _
                                      )
            pbBag.Properties.Add(psText)

            ps = New PropertySpec( _
                                        "ItemCount", _
                                        Properties("ItemCount").Title, _
                                        GetType(Int32), _
                                        Properties("ItemCount").Category, _
                                        Properties("ItemCount").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "Release", _
                                        Properties("Release").Title, _
                                        GetType(Int32), _
                                        Properties("Release").Category, _
                                        Properties("Release").Description _
                                      )
            pbBag.Properties.Add(ps)

            ' The last time the record was updated
            ps = New PropertySpec( _
                                        "LastUpdated", _
                                        Properties("LastUpdated").Title, _
                                        GetType(DateTime), _
                                        Properties("LastUpdated").Category, _
                                        Properties("LastUpdated").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "DefaultPane", _
                                        Properties("DefaultPane").Title, _
                                        GetType(Int32), _
                                        Properties("DefaultPane").Category, _
                                        Properties("DefaultPane").Description _
                                      )
            pbBag.Properties.Add(ps)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure, pbBag is set to Nothing as well as the return value, so a caller
            ' checking either one sees the failure.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function
    ''' <summary>
    ''' Builds the same fourteen specs in the same order as CreatePropertyBag, except that the four
    ''' string fields use PropertyRoleSpec with True. The whole bag takes the IsReadOnly flag at the
    ''' end.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag
            Dim psID As PropertySpec
            Dim psUserID As PropertySpec
            Dim ps As PropertySpec
            Dim prs As PropertyRoleSpec

            ' The unique id assigned to the record
            psID = New PropertySpec( _
                     "IDFaceLayout", _
                     Properties("IDFaceLayout").Title, _
                     GetType(Int32), _
                     Properties("IDFaceLayout").Category, _
                     Properties("IDFaceLayout").Description _
                   )
            ' The key spec is read-only whatever IsReadOnly is, so passing False still leaves the
            ' ID locked.
            psID.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDFaceLayout"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If

            pbBag.Properties.Add(psID)


            psUserID = New PropertyUserSpec( _
                                        "CreatedByUsersID", _
                                        Properties("CreatedByUsersID").Title, _
                                        GetType(Int32), _
                                        Properties("CreatedByUsersID").Category, _
                                        Properties("CreatedByUsersID").Description _
                                      )

            pbBag.Properties.Add(psUserID)

            ps = New PropertySpec( _
                                        "CreatedDate", _
                                        Properties("CreatedDate").Title, _
                                        GetType(DateTime), _
                                        Properties("CreatedDate").Category, _
                                        Properties("CreatedDate").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "FacesID", _
                                        Properties("FacesID").Title, _
                                        GetType(Int32), _
                                        Properties("FacesID").Category, _
                                        Properties("FacesID").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "fRow", _
                                        Properties("fRow").Title, _
                                        GetType(Int32), _
                                        Properties("fRow").Category, _
                                        Properties("fRow").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "fCol", _
                                        Properties("fCol").Title, _
                                        GetType(Int32), _
                                        Properties("fCol").Category, _
                                        Properties("fCol").Description _
                                      )
            pbBag.Properties.Add(ps)

            ' PaneName, fWidth, fHeight and cssClass all use PropertyRoleSpec with True as the
            ' last argument. ToPreviewBag and ToPreviewBags fill these specs by name, just as the
            ' editable bag's are filled.
            prs = New PropertyRoleSpec( _
                                        "PaneName", _
                                        Properties("PaneName").Title, _
                                        GetType(String), _
                                        Properties("PaneName").Category, _
                                        Properties("PaneName").Description, _
                                        True _
                                      )

            pbBag.Properties.Add(prs)

            prs = New PropertyRoleSpec( _
                                        "fWidth", _
                                        Properties("fWidth").Title, _
                                        GetType(String), _
                                        Properties("fWidth").Category, _
                                        Properties("fWidth").Description, _
                                        True _
                                      )

            pbBag.Properties.Add(prs)

            prs = New PropertyRoleSpec( _
                                        "fHeight", _
                                        Properties("fHeight").Title, _
                                        GetType(String), _
                                        Properties("fHeight").Category, _
                                        Properties("fHeight").Description, _
                                        True _
                                      )

            pbBag.Properties.Add(prs)

            prs = New PropertyRoleSpec( _
                                        "cssClass", _
                                        Properties("cssClass").Title, _
                                        GetType(String), _
                                        Properties("cssClass").Category, _
                                        Properties("cssClass").Description, _
                                        True _
                                      )

            pbBag.Properties.Add(prs)

            ps = New PropertySpec( _
                                        "ItemCount", _
                                        Properties("ItemCount").Title, _
                                        GetType(Int32), _
                                        Properties("ItemCount").Category, _
                                        Properties("ItemCount").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "Release", _
                                        Properties("Release").Title, _
                                        GetType(Int32), _
                                        Properties("Release").Category, _
                                        Properties("Release").Description _
                                      )
            pbBag.Properties.Add(ps)

            ' The last time the record was updated
            ps = New PropertySpec( _
                                        "LastUpdated", _
                                        Properties("LastUpdated").Title, _
                                        GetType(DateTime), _
                                        Properties("LastUpdated").Category, _
                                        Properties("LastUpdated").Description _
                                      )
            pbBag.Properties.Add(ps)

            ps = New PropertySpec( _
                                        "DefaultPane", _
                                        Properties("DefaultPane").Title, _
                                        GetType(Int32), _
                                        Properties("DefaultPane").Category, _
                                        Properties("DefaultPane").Description _
                                      )
            pbBag.Properties.Add(ps)

            ' Applied only after all specs are added. ToPreviewBag and ToPreviewBags always pass
            ' True here.
            pbBag.IsReadOnly = IsReadOnly

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' As in CreatePropertyBag, a failure clears both pbBag and the return value.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

#End Region


    ''' <summary>
    ''' Registers one definition per field name. These names are the keys CreatePropertyBag and
    ''' CreatePreviewBag use to fetch Title, Category and Description, so a new field needs an entry
    ''' here as well as a spec.
    ''' </summary>
    Protected Overrides Sub LoadProperties()

        Properties.Add("IDFaceLayout", New PropertyDefinition("IDFaceLayout"))
        Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
        Properties.Add("FacesID", New PropertyDefinition("FacesID"))
        Properties.Add("fRow", New PropertyDefinition("fRow"))
        Properties.Add("fCol", New PropertyDefinition("fCol"))
        Properties.Add("PaneName", New PropertyDefinition("PaneName"))
        Properties.Add("fWidth", New PropertyDefinition("fWidth"))
        Properties.Add("fHeight", New PropertyDefinition("fHeight"))
        Properties.Add("cssClass", New PropertyDefinition("cssClass"))
        Properties.Add("ItemCount", New PropertyDefinition("ItemCount"))
        ' Only Release and LastUpdated get a title, description and category; every other field is
        ' registered by name alone. Release is shown under the title Status in General
        ' Information.
        Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
        Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        Properties.Add("DefaultPane", New PropertyDefinition("DefaultPane"))

    End Sub


    ''' <summary>
    ''' Reports Object. Convert calls such as Convert.ToInt32 on a FaceLayout reach the methods
    ''' below through IConvertible; every one of them ignores provider, and all except ToDateTime
    ''' work from the ID.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        ' Any positive ID gives True; 0 and negative IDs give False.
        If _IDFaceLayout > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
        ' Convert.ToByte throws OverflowException outside 0 to 255, so an ID of 300 fails here
        ' while ToInt16 would return 300.
        Return Convert.ToByte(_IDFaceLayout)
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
        ' Gives the character whose code equals the ID. Convert.ToChar throws OverflowException
        ' for negative IDs and for IDs above 65535.
        Return Convert.ToChar(_IDFaceLayout)
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements IConvertible.ToDateTime
        ' Returns the last-update time, not anything derived from the ID.
        Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDFaceLayout)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
        Return Convert.ToDouble(_IDFaceLayout)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
        ' Throws OverflowException for IDs outside -32768 to 32767.
        Return Convert.ToInt16(_IDFaceLayout)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
        ' Returns the ID directly, with no conversion step that could fail.
        Return _IDFaceLayout
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
        Return Convert.ToInt64(_IDFaceLayout)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
        ' SByte holds only -128 to 127; any ID outside that range throws OverflowException.
        Return Convert.ToSByte(_IDFaceLayout)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
        ' Single keeps 24 bits of precision, so large IDs round: 16777217 becomes 16777216.
        Return Convert.ToSingle(_IDFaceLayout)
    End Function

    Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
        ' Implements IConvertible.ToString separately from the parameterless ToString. Because
        ' provider is ignored, Convert.ToString formats the ID with the current culture.
        Return Convert.ToString(_IDFaceLayout)

    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
        ' Converts the ID, not the record. ToType(GetType(String)) gives the ID's text, a target
        ' type that Int32 cannot convert to throws InvalidCastException, and provider is not
        ' passed on.
        Return Convert.ChangeType(_IDFaceLayout, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
        ' The unsigned conversions throw OverflowException for any negative ID, and UInt16 also
        ' fails above 65535.
        Return Convert.ToUInt16(_IDFaceLayout)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
        ' UInt32 accepts every non-negative ID and only negative ones throw.
        Return Convert.ToUInt32(_IDFaceLayout)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
        ' UInt64 likewise accepts every non-negative ID, so only negative IDs throw here.
        Return Convert.ToUInt64(_IDFaceLayout)
    End Function


End Class

End Namespace
