Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support

Namespace Transport
    ''' <summary>
    ''' XmlRoot names the element SearchPattern, and each data property below is written as an XML
    ''' attribute of that element; every constructor passes the name SearchPattern to the base
    ''' class.
    ''' </summary>
    <Serializable(), XmlRoot("SearchPattern")> Public Class SearchPattern
        Inherits Base
        Implements IConvertible

#Region " Class Member Declarations "
        ''' <summary>
        ''' Backing fields for the seven record values; the integers start at 0, so a new object has
        ''' id 0, which ToBoolean reports as False.
        ''' </summary>
        Private _IDSearchPattern As Integer = 0, _SearchLinkID As Integer = 0, _SearchWordID As Integer = 0, _Unity As Integer = 0, _Sort As Integer = 0, _Release As Integer = 0
        ''' <summary>
        ''' Defaults to the moment the object is created, so a new record carries a current
        ''' timestamp until Fill, FromDataSet or a setter replaces it.
        ''' </summary>
        Private _LastUpdated As Date = Now
#End Region

#Region " Class Constructors "
        ''' <summary>
        ''' Creates an empty record with id 0 and no cache; Validate runs last so _Valid is set
        ''' before the object is used.
        ''' </summary>
        Public Sub New()
            MyBase.New("SearchPattern")
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor, but stores the given cache manager in the base
        ''' class Cache property before validating.
        ''' </summary>
        Public Sub New(ByRef aCache As Cache.CacheManager)
            MyBase.New("SearchPattern")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Builds a record from known values by writing the fields directly, so no PropertyChange
        ''' notification fires and _IsDirty is not set here.
        ''' </summary>
        Public Sub New(ByVal IDSearchPattern As Integer, ByVal SearchLinkID As Integer, ByVal SearchWordID As Integer, ByVal Unity As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("SearchPattern")
            _IDSearchPattern = IDSearchPattern
            _SearchLinkID = SearchLinkID
            _SearchWordID = SearchWordID
            _Unity = Unity
            _Sort = Sort
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites all seven fields at once without going through the property setters, so no
        ''' change can be cancelled and _IsDirty is not set; FromDataSet uses it to populate each
        ''' new array element from a row.
        ''' </summary>
        Public Sub Fill(ByVal IDSearchPattern As Integer, ByVal SearchLinkID As Integer, ByVal SearchWordID As Integer, ByVal Unity As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            _IDSearchPattern = IDSearchPattern
            _SearchLinkID = SearchLinkID
            _SearchWordID = SearchWordID
            _Unity = Unity
            _Sort = Sort
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

#End Region

#Region " Class Implementation "
        ''' <summary>
        ''' Sets _Valid to True unconditionally, so no combination of values is rejected; the
        ''' constructors, Fill and every setter call it after changing data.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' Returns only the record id as text; for example, id 17 gives "17", and the other six
        ''' fields play no part.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDSearchPattern.ToString
        End Function

        ''' <summary>
        ''' Two objects are equal only when they have exactly the same runtime type and the same
        ''' IDSearchPattern; the other six fields are ignored, so an edited copy with the same id
        ''' still compares equal.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            ' The cast cannot fail here because the type check above has already matched.
            Return CType(obj, SearchPattern).IDSearchPattern.Equals(Me.IDSearchPattern)
        End Function

#End Region

#Region " Class Properties "
        ''' <summary>
        ''' ID overrides the base property and shares the _IDSearchPattern field with
        ''' IDSearchPattern; XmlIgnore keeps the id from being written twice in XML, and
        ''' Browsable(False) hides this duplicate from property grids.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDSearchPattern
            End Get
            Set(ByVal Value As Integer)
                ' The setter does nothing when the value is unchanged, so assigning the same id
                ' raises no notification and does not mark the object dirty.
                If Value <> _IDSearchPattern Then
                    Dim cancel As Boolean = False
                    ' PropertyChange receives the new value, the old value and the cancel flag,
                    ' and the change is applied only when cancel is still False afterwards; the
                    ' notification uses the name IDSearchPattern even though this is the ID
                    ' setter.
                    PropertyChange(Me, "IDSearchPattern", Value, _IDSearchPattern, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _IDSearchPattern = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IDSearchPattern"), Description("The unique id assigned to the record")> Public Property IDSearchPattern() As Integer
            Get
                Return _IDSearchPattern
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to the ID setter so both property names share one path for change
                ' notification, dirty marking and validation.
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as the other setters: unchanged values are skipped,
        ''' PropertyChange is notified, and the value is stored, marked dirty and validated only
        ''' when the change is not cancelled.
        ''' </summary>
        <XmlAttribute("SearchLinkID"), Description("")> Public Property SearchLinkID() As Integer
            Get
                Return _SearchLinkID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SearchLinkID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SearchLinkID", Value, _SearchLinkID, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _SearchLinkID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("SearchWordID"), Description("")> Public Property SearchWordID() As Integer
            Get
                Return _SearchWordID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SearchWordID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SearchWordID", Value, _SearchWordID, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _SearchWordID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Unity"), Description("")> Public Property Unity() As Integer
            Get
                Return _Unity
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Unity Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Unity", Value, _Unity, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _Unity = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Sort"), Description("")> Public Property Sort() As Integer
            Get
                Return _Sort
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Sort Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Sort", Value, _Sort, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _Sort = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release"), Description("")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Dates are compared with <>, so setting the same timestamp does nothing, while a
                ' difference of a single tick counts as a change.
                If Value <> _LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If (Not cancel) Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
#End Region

#Region " Class Serialization "
        ''' <summary>
        ''' Builds a DataSet with one row for this object, or one row per element when an array is
        ''' passed; returns Nothing when CreateDataset fails or a row cannot be added.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objSearchPattern() As SearchPattern = Nothing) As DataSet
            Dim objRow As DataRow, aSearchPattern As SearchPattern
            Dim dsReturn As DataSet

            ' Create our dataset first
            Try
                ' CreateDataset replaces dsReturn with a new DataSet holding the empty
                ' SearchPattern table; if it returns False nothing is filled and execution falls
                ' through to Return Nothing.
                If CreateDataset(dsReturn) Then
                    ' If we are here then we need to load the properties
                    If objSearchPattern Is Nothing Then
                        ' With no array, the single row is taken from this object's own fields.
                        objRow = dsReturn.Tables("SearchPattern").NewRow

                        objRow("IDSearchPattern") = _IDSearchPattern
                        objRow("SearchLinkID") = _SearchLinkID
                        objRow("SearchWordID") = _SearchWordID
                        objRow("Unity") = _Unity
                        objRow("Sort") = _Sort
                        objRow("Release") = _Release
                        objRow("LastUpdated") = _LastUpdated

                        dsReturn.Tables("SearchPattern").Rows.Add(objRow)
                    Else
                        ' On the array path each element becomes one row read through its public
                        ' properties, and this object's fields are not written. An empty array
                        ' yields a table with no rows. Because IDSearchPattern is the primary key,
                        ' two elements with the same id make Rows.Add throw, and the method then
                        ' returns Nothing after the handler below; a Nothing element ends the same
                        ' way.
                        For Each aSearchPattern In objSearchPattern
                            objRow = dsReturn.Tables("SearchPattern").NewRow

                            objRow("IDSearchPattern") = aSearchPattern.ID
                            objRow("SearchLinkID") = aSearchPattern.SearchLinkID
                            objRow("SearchWordID") = aSearchPattern.SearchWordID
                            objRow("Unity") = aSearchPattern.Unity
                            objRow("Sort") = aSearchPattern.Sort
                            objRow("Release") = aSearchPattern.Release
                            objRow("LastUpdated") = aSearchPattern.LastUpdated
                            dsReturn.Tables("SearchPattern").Rows.Add(objRow)
                        Next
                    End If

                    ' Rows are added without AcceptChanges, so they remain in the Added state.
                    Return dsReturn
                End If
            Catch ex As Exception
                ' With ThrowErrors set the error goes to RaiseError; otherwise it is published
                ' through the Exception Management Application Block and the method continues to
                ' its failure return. Each conversion method in this class makes the same choice.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try

            ' Reached when CreateDataset returned False or an exception was handled.
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads data from the table at TableIndex, either into this object's fields from the first
        ''' row when no array is passed, or into a newly sized array with one element per row;
        ''' returns False for a Nothing dataset, an empty table or any exception.
        ''' </summary>
        Public Function FromDataSet(ByRef dsSearchPattern As DataSet, Optional ByRef objSearchPattern() As SearchPattern = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim objView As DataView, objRow As DataRowView
            Dim Counter As Integer, ReturnValue As Boolean = True

            If dsSearchPattern Is Nothing Then
                Return False
            End If

            Try
                ' A DataView over the table gives row access in view order; an out-of-range
                ' TableIndex throws here and is handled below.
                objView = New DataView(dsSearchPattern.Tables(TableIndex))
                If objView.Count > 0 Then
                    ' Assume FromDataset(dsSearchPattern) for now
                    Counter = 0
                    If objSearchPattern Is Nothing Then
                        ' Only the first row is read and later rows are ignored. Fields are
                        ' assigned one at a time, so a value that cannot convert partway through,
                        ' such as DBNull in Unity, leaves the earlier fields already overwritten
                        ' when the exception is caught.
                        objRow = objView(0)

                        _IDSearchPattern = objRow("IDSearchPattern")
                        _SearchLinkID = objRow("SearchLinkID")
                        _SearchWordID = objRow("SearchWordID")
                        _Unity = objRow("Unity")
                        _Sort = objRow("Sort")
                        _Release = objRow("Release")
                        _LastUpdated = objRow("LastUpdated")
                    Else
                        ' Because the array is passed ByRef, the caller's variable is replaced by
                        ' a new array sized to the row count; for three rows, ReDim(2) gives
                        ' indices 0 to 2, which Counter fills in view order.
                        ReDim objSearchPattern(objView.Count - 1)
                        ' This means we will be loading our array from the dataset
                        For Each objRow In objView
                            ' Each element is a new object filled through Fill, so the elements
                            ' are not marked dirty and raise no change notifications.
                            objSearchPattern(Counter) = New SearchPattern()
                            objSearchPattern(Counter).Fill(objRow("IDSearchPattern"), objRow("SearchLinkID"), objRow("SearchWordID"), objRow("Unity"), objRow("Sort"), objRow("Release"), objRow("LastUpdated"))
                            Counter += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array reference and reports False.
                    objSearchPattern = Nothing
                    ReturnValue = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                ReturnValue = False
            End Try

            ' True here means at least one row was read and no exception occurred.
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Creates a new DataSet with a SearchPattern table of six Int32 columns and one DateTime
        ''' column, keyed on IDSearchPattern; the column names must match the ones ToDataSet writes
        ''' and FromDataSet reads. Returns False if any step throws.
        ''' </summary>
        Public Function CreateDataset(ByRef dsSearchPattern As DataSet) As Boolean
            Dim ColRecords As DataColumn, objTable As DataTable, ReturnValue As Boolean = True

            Try
                dsSearchPattern = New DataSet()
                objTable = dsSearchPattern.Tables.Add("SearchPattern")
                ColRecords = objTable.Columns.Add("IDSearchPattern", Type.GetType("System.Int32"))
                objTable.Columns.Add("SearchLinkID", Type.GetType("System.Int32"))
                objTable.Columns.Add("SearchWordID", Type.GetType("System.Int32"))
                objTable.Columns.Add("Unity", Type.GetType("System.Int32"))
                objTable.Columns.Add("Sort", Type.GetType("System.Int32"))
                objTable.Columns.Add("Release", Type.GetType("System.Int32"))
                objTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                ' The primary key makes the table reject a second row with the same id.
                objTable.PrimaryKey = New DataColumn() {ColRecords}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a PropertyBag whose specs come from CreatePropertyBag and whose values come from
        ''' this object, or from objSearchPattern when one is given; returns Nothing when the bag
        ''' cannot be built or a value cannot be set.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objSearchPattern As SearchPattern = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Dim pbReturn As Core.Support.PropertyBag

            Try
                ' CreatePropertyBag assigns pbReturn through its ByRef parameter and also returns
                ' it, so this Nothing check catches a failed build.
                If CreatePropertyBag(pbReturn, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                If objSearchPattern Is Nothing Then
                    pbReturn.Properties("IDSearchPattern").InitializeValues(_IDSearchPattern)
                    pbReturn.Properties("SearchLinkID").InitializeValues(_SearchLinkID)
                    pbReturn.Properties("SearchWordID").InitializeValues(_SearchWordID)
                    pbReturn.Properties("Unity").InitializeValues(_Unity)
                    pbReturn.Properties("Sort").InitializeValues(_Sort)
                    pbReturn.Properties("Release").InitializeValues(_Release)
                    pbReturn.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ' Values are read through the other object's properties, and this object's
                    ' fields are not used.
                    pbReturn.Properties("IDSearchPattern").InitializeValues(objSearchPattern.IDSearchPattern)
                    pbReturn.Properties("SearchLinkID").InitializeValues(objSearchPattern.SearchLinkID)
                    pbReturn.Properties("SearchWordID").InitializeValues(objSearchPattern.SearchWordID)
                    pbReturn.Properties("Unity").InitializeValues(objSearchPattern.Unity)
                    pbReturn.Properties("Sort").InitializeValues(objSearchPattern.Sort)
                    pbReturn.Properties("Release").InitializeValues(objSearchPattern.Release)
                    pbReturn.Properties("LastUpdated").InitializeValues(objSearchPattern.LastUpdated)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

            Return pbReturn
        End Function

        ''' <summary>
        ''' Produces the same result as the other overload, but the values come from row RowIndex of
        ''' table TableIndex.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsSearchPattern As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Dim objRow As DataRowView, ReturnValue As Boolean = True
            Dim pbReturn As PropertyBag

            If dsSearchPattern Is Nothing Then
                ' A Nothing dataset yields a bag with the full property schema but no values.
                ' DefaultProperty and DisplayProperty are not passed on, so the default property
                ' is IDSearchPattern and the display property is Nothing.
                Return CreatePropertyBag(pbReturn)
            End If

            Try
                If CreatePropertyBag(pbReturn, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim objView As New DataView(dsSearchPattern.Tables(TableIndex))
                ' When RowIndex is past the last row the bag is still returned, holding its specs
                ' but no initialized values; with two rows, RowIndex 2 takes this path.
                If objView.Count > RowIndex Then
                    ' we can access the table specified
                    objRow = objView(RowIndex)

                    pbReturn.Properties("IDSearchPattern").InitializeValues(objRow("IDSearchPattern"))
                    pbReturn.Properties("SearchLinkID").InitializeValues(objRow("SearchLinkID"))
                    pbReturn.Properties("SearchWordID").InitializeValues(objRow("SearchWordID"))
                    pbReturn.Properties("Unity").InitializeValues(objRow("Unity"))
                    pbReturn.Properties("Sort").InitializeValues(objRow("Sort"))
                    pbReturn.Properties("Release").InitializeValues(objRow("Release"))
                    pbReturn.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

            Return pbReturn
        End Function

        ''' <summary>
        ''' Works like the dataset overload of ToPropertyBag, but the bag is built by
        ''' CreatePreviewBag with IsReadOnly True, so the whole bag is marked read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsSearchPattern As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Dim objRow As DataRowView, ReturnValue As Boolean = True
            Dim pbReturn As PropertyBag

            If dsSearchPattern Is Nothing Then
                ' For a Nothing dataset this returns a bag from CreatePropertyBag, which does not
                ' set the bag's IsReadOnly flag.
                Return CreatePropertyBag(pbReturn)
            End If

            Try
                If CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim objView As New DataView(dsSearchPattern.Tables(TableIndex))
                If objView.Count > RowIndex Then
                    ' we can access the table specified
                    objRow = objView(RowIndex)

                    pbReturn.Properties("IDSearchPattern").InitializeValues(objRow("IDSearchPattern"))
                    pbReturn.Properties("SearchLinkID").InitializeValues(objRow("SearchLinkID"))
                    pbReturn.Properties("SearchWordID").InitializeValues(objRow("SearchWordID"))
                    pbReturn.Properties("Unity").InitializeValues(objRow("Unity"))
                    pbReturn.Properties("Sort").InitializeValues(objRow("Sort"))
                    pbReturn.Properties("Release").InitializeValues(objRow("Release"))
                    pbReturn.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

            Return pbReturn
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row of the table and returns them in a Hashtable
        ''' keyed by the bag. Each entry's value is the row's id, or the value stored for that id in
        ''' aHash when aHash has an entry for it. A Nothing dataset gives an empty Hashtable, and an
        ''' exception gives a new empty one.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsSearchPattern As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim htReturn As New Hashtable
            Dim objView As DataView, objRow As DataRowView, ReturnValue As Boolean = True
            Dim pbReturn As PropertyBag

            If dsSearchPattern Is Nothing Then
                Return htReturn
            End If

            Try
                objView = New DataView(dsSearchPattern.Tables(TableIndex))
                For Each objRow In objView
                    ' A new bag is created for every row, so each Hashtable key is a separate
                    ' object; if any bag fails to build, the whole method returns Nothing and the
                    ' bags already added are discarded.
                    If CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If

                    pbReturn.Properties("IDSearchPattern").InitializeValues(objRow("IDSearchPattern"))
                    pbReturn.Properties("SearchLinkID").InitializeValues(objRow("SearchLinkID"))
                    pbReturn.Properties("SearchWordID").InitializeValues(objRow("SearchWordID"))
                    pbReturn.Properties("Unity").InitializeValues(objRow("Unity"))
                    pbReturn.Properties("Sort").InitializeValues(objRow("Sort"))
                    pbReturn.Properties("Release").InitializeValues(objRow("Release"))
                    pbReturn.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                    ' aHash is searched using the id converted to text: for id 42 the key is "42",
                    ' and if that key exists its entry's value is stored instead of 42. AndAlso
                    ' skips the lookup when no aHash was given.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(objRow("IDSearchPattern"))) Then
                        htReturn.Add(pbReturn, aHash.Item(CStr(objRow("IDSearchPattern"))).value)
                    Else
                        ' Without a mapping, the id as stored in the row becomes the value.
                        htReturn.Add(pbReturn, objRow("IDSearchPattern"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On error the partly filled table is replaced by a new empty Hashtable.
                Return New Hashtable
            End Try

            Return htReturn
        End Function

        ''' <summary>
        ''' Reads the seven values back out of a PropertyBag, into either this object or
        ''' objSearchPattern; returns False for a Nothing bag or when any value fails to convert.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbSearchPattern As PropertyBag, Optional ByRef objSearchPattern As SearchPattern = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbSearchPattern Is Nothing Then
                Return False
            End If

            Dim ReturnValue As Boolean = True

            Try
                ' With CreateIfNothing set and no target, a new SearchPattern is created and,
                ' because the parameter is ByRef, returned filled to the caller; this object's own
                ' fields are then left alone.
                If (CreateIfNothing And objSearchPattern Is Nothing) Then
                    objSearchPattern = New SearchPattern()
                End If

                ' Writing this object's fields directly skips PropertyChange, the dirty flag and
                ' Validate.
                If objSearchPattern Is Nothing Then
                    ' assume from property
                    _IDSearchPattern = pbSearchPattern.Properties("IDSearchPattern").Value
                    ' SearchLinkID and SearchWordID are read through RawValue.ToInt32(), while the
                    ' other properties assign Value and rely on Visual Basic's implicit conversion
                    ' to Integer or Date. A value that cannot convert throws and ends the method
                    ' with False, leaving the fields assigned before it already changed.
                    _SearchLinkID = pbSearchPattern.Properties("SearchLinkID").RawValue.ToInt32()
                    _SearchWordID = pbSearchPattern.Properties("SearchWordID").RawValue.ToInt32()
                    _Unity = pbSearchPattern.Properties("Unity").Value
                    _Sort = pbSearchPattern.Properties("Sort").Value
                    _Release = pbSearchPattern.Properties("Release").Value
                    _LastUpdated = pbSearchPattern.Properties("LastUpdated").Value
                Else
                    ' The target object is updated through its property setters, so each changed
                    ' value raises PropertyChange, can be cancelled, and marks the target dirty.
                    objSearchPattern.IDSearchPattern = pbSearchPattern.Properties("IDSearchPattern").Value
                    objSearchPattern.SearchLinkID = pbSearchPattern.Properties("SearchLinkID").RawValue.ToInt32()
                    objSearchPattern.SearchWordID = pbSearchPattern.Properties("SearchWordID").RawValue.ToInt32()
                    objSearchPattern.Unity = pbSearchPattern.Properties("Unity").Value
                    objSearchPattern.Sort = pbSearchPattern.Properties("Sort").Value
                    objSearchPattern.Release = pbSearchPattern.Properties("Release").Value
                    objSearchPattern.LastUpdated = pbSearchPattern.Properties("LastUpdated").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue
        End Function

        ''' <summary>
        ''' Creates a new bag holding one PropertySpec for each of the seven values, with title,
        ''' category and description taken from the definitions LoadProperties registers. The same
        ''' bag is stored in pbBag and returned, and on failure both are Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim objProp As PropertySpec

            Try
                pbBag = New PropertyBag

                objProp = New PropertySpec("IDSearchPattern", Properties("IDSearchPattern").Title, GetType(Integer), Properties("IDSearchPattern").Category, Properties("IDSearchPattern").Description)
                ' The id is the only spec marked read-only, so a property grid allows every other
                ' value to be edited but not the key.
                objProp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' DefaultProperty falls back to IDSearchPattern when it is not given;
                ' DisplayProperty is copied as it is, including Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchPattern"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("SearchLinkID", Properties("SearchLinkID").Title, GetType(Integer), Properties("SearchLinkID").Category, Properties("SearchLinkID").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("SearchWordID", Properties("SearchWordID").Title, GetType(Integer), Properties("SearchWordID").Category, Properties("SearchWordID").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("Unity", Properties("Unity").Title, GetType(Integer), Properties("Unity").Category, Properties("Unity").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(objProp)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try

            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same seven specs as CreatePropertyBag and then applies IsReadOnly to the
        ''' whole bag; the callers in this class always pass True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim objProp As PropertySpec

            Try
                pbBag = New PropertyBag

                objProp = New PropertySpec("IDSearchPattern", Properties("IDSearchPattern").Title, GetType(Integer), Properties("IDSearchPattern").Category, Properties("IDSearchPattern").Description)
                objProp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchPattern"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("SearchLinkID", Properties("SearchLinkID").Title, GetType(Integer), Properties("SearchLinkID").Category, Properties("SearchLinkID").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("SearchWordID", Properties("SearchWordID").Title, GetType(Integer), Properties("SearchWordID").Category, Properties("SearchWordID").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("Unity", Properties("Unity").Title, GetType(Integer), Properties("Unity").Category, Properties("Unity").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(objProp)
                objProp = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(objProp)
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try

            Return pbBag
        End Function

        ''' <summary>
        ''' Registers the metadata that CreatePropertyBag and CreatePreviewBag look up by name, so
        ''' their lookups depend on these seven keys. Sort, Release and LastUpdated get explicit
        ''' titles, descriptions and categories, while the rest are created from the name alone.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDSearchPattern", New PropertyDefinition("IDSearchPattern"))
            Properties.Add("SearchLinkID", New PropertyDefinition("SearchLinkID"))
            Properties.Add("SearchWordID", New PropertyDefinition("SearchWordID"))
            Properties.Add("Unity", New PropertyDefinition("Unity"))
            Properties.Add("Sort", New PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
            Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        End Sub

#End Region

#Region " IConvertible "
        ''' <summary>
        ''' Reports Object as the type code; each other member of this region converts the id,
        ''' except ToDateTime.
        ''' </summary>
        Public Overloads Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        Public Overloads Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' Only a positive id counts as True, while 0 (a new record) and negative ids give
            ' False.
            If (_IDSearchPattern > 0) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overloads Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Convert.ToByte throws OverflowException for ids outside 0 to 255, for example 300;
            ' the narrower conversions below behave the same way for their own ranges.
            Return Convert.ToByte(_IDSearchPattern)
        End Function

        Public Overloads Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            ' Returns the character whose code equals the id, so id 65 gives 'A'; ids below 0 or
            ' above 65535 overflow.
            Return Convert.ToChar(_IDSearchPattern)
        End Function

        Public Overloads Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
            ' Returns the record timestamp rather than anything derived from the id; the provider
            ' argument is ignored here, as in every member of this region.
            Return _LastUpdated
        End Function

        Public Overloads Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDSearchPattern)
        End Function

        Public Overloads Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDSearchPattern)
        End Function

        Public Overloads Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(_IDSearchPattern)
        End Function

        Public Overloads Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return _IDSearchPattern
        End Function

        Public Overloads Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDSearchPattern)
        End Function

        Public Overloads Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(_IDSearchPattern)
        End Function

        Public Overloads Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDSearchPattern)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(_IDSearchPattern)
        End Function

        Public Overloads Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
            ' Converts the boxed id to the requested type, so asking for String gives the id as
            ' text, while a type that Convert cannot produce from an Int32, such as DateTime,
            ' throws.
            Return Convert.ChangeType(_IDSearchPattern, conversionType)
        End Function

        Public Overloads Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDSearchPattern)
        End Function

        Public Overloads Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            ' Negative ids overflow in the unsigned conversions: -1 throws rather than wrapping to
            ' a large value.
            Return Convert.ToUInt32(_IDSearchPattern)
        End Function

        Public Overloads Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDSearchPattern)
        End Function

#End Region

    End Class
End Namespace
