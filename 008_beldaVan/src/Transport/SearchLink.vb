' Holds one SearchLink record (integer key, creation date, creating user id, release number and
' last-update time) and moves it between the object, an ADO.NET DataSet with a single keyed table,
' and Core.Support property bags used for editing and previews. Property setters route each change
' through the inherited PropertyChange call and mark the object dirty, while Fill, the
' constructors and the bulk loaders write the fields directly without dirtying. CreateDataset and
' the two bag builders define the schemas that the To/From methods fill or read by the same five
' column names, and these names must also match the keys LoadProperties registers. Failures in the
' conversion methods are caught, passed to RaiseError or ExceptionManager.Publish depending on
' ThrowErrors, and reported to the caller as Nothing, False or an empty result. The IConvertible
' members expose the record mostly as its integer key.
#Region " SearchLink "

Imports System
Imports System.Data
Imports System.Data.Common
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Security.Principal
Imports System.Xml.Serialization

Namespace Transport

    ''' <summary>
    ''' Object representation of the SearchLink table
    ''' </summary>
    <Serializable(), XmlRootAttribute("SearchLink")> _
    Public Class SearchLink
        Inherits Base
        Implements IConvertible

#Region " Class Member Declarations "
        ''' <summary>
        ''' Record key; Equals compares only this field after its type check, and ToString, ToType,
        ''' the numeric IConvertible members and the data set's primary key all use it.
        ''' </summary>
        Private _IDSearchLink As Integer
        ''' <summary>
        ''' Starts at 1/1/1970 in every constructor until an argument, Fill or a loader replaces it.
        ''' </summary>
        Private _CreatedDate As Date
        Private _CreatedByUsersID As Integer
        Private _Release As Integer
        ''' <summary>
        ''' Set to the current local time at construction, so a new object carries its creation
        ''' moment until filled; ToDateTime returns this field.
        ''' </summary>
        Private _LastUpdated As Date
#End Region

        ''' <summary>
        ''' All three constructors, Fill and each property setter that commits a value call this, so
        ''' any check added here runs after those changes; the top-row load in FromDataSet and the
        ''' self branch of FromPropertyBag assign fields without calling it.
        ''' </summary>
        Public Overrides Sub Validate()
            ' Nothing needs to be validated

            ' we just assume everything is valid
            _Valid = True

        End Sub

        ''' <summary>
        ''' Assigning Nothing to an Integer gives 0, so a new record has ID 0, CreatedByUsersID 0
        ''' and Release 0, and ToBoolean reports False for it.
        ''' </summary>
        Public Sub New()
            MyBase.New("SearchLink")

            ' Initialize our variables
            _IDSearchLink = Nothing
            _CreatedDate = #1/1/1970#
            _CreatedByUsersID = Nothing
            _Release = Nothing
            _LastUpdated = Now
            Validate()
        End Sub

        ''' <summary>
        ''' Same defaults as the parameterless constructor; the cache is stored before Validate
        ''' runs, and aCache is only read despite being ByRef.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("SearchLink")

            ' Initialize our variables
            _IDSearchLink = Nothing
            _CreatedDate = #1/1/1970#
            _CreatedByUsersID = Nothing
            _Release = Nothing
            _LastUpdated = Now

            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Defaults are written first and then overwritten by the arguments, so every field ends
        ''' with the caller's value.
        ''' </summary>
        Public Sub New(ByVal IDSearchLink As Integer, ByVal CreatedDate As Date, ByVal CreatedByUsersID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("SearchLink")

            ' Initialize our variables
            _IDSearchLink = Nothing
            _CreatedDate = #1/1/1970#
            _CreatedByUsersID = Nothing
            _Release = Nothing
            _LastUpdated = Now

            _IDSearchLink = IDSearchLink
            _CreatedDate = CreatedDate
            _CreatedByUsersID = CreatedByUsersID
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Writes all five fields directly, bypassing PropertyChange and leaving _IsDirty
        ''' untouched, so objects built by FromDataSet through this method do not get the dirty flag
        ''' from it.
        ''' </summary>
        Public Sub Fill(ByVal IDSearchLink As Integer, ByVal CreatedDate As Date, ByVal CreatedByUsersID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            _IDSearchLink = IDSearchLink
            _CreatedDate = CreatedDate
            _CreatedByUsersID = CreatedByUsersID
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Returns only the key, e.g. an object with ID 42 yields "42".
        ''' </summary>
        Overloads Function ToString() As String
            Return _IDSearchLink.ToString()
        End Function

        ''' <summary>
        ''' Requires the exact same runtime type, so a derived-class instance never equals a
        ''' SearchLink even with the same key; otherwise two objects with equal IDs are equal
        ''' whatever their other fields hold.
        ''' </summary>
        Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
                Return False
            End If

            Return CType(obj, SearchLink).IDSearchLink = IDSearchLink
        End Function

#Region " Class Property Declarations "
        ''' <summary>
        ''' Hidden from XML serialization and property grids so the key appears once, as the
        ''' IDSearchLink attribute. The setter shows the pattern every property shares: assigning
        ''' the current value does nothing; otherwise PropertyChange gets the name, new and old
        ''' value, and the field is updated, marked dirty and revalidated only when isChanged is
        ''' still False afterwards.
        ''' </summary>
        <Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDSearchLink
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _IDSearchLink Then
                    Dim isChanged As Boolean = False
                    PropertyChange(Me, "IDSearchLink", Value, _IDSearchLink, isChanged)
                    If Not isChanged Then
                        _IsDirty = True
                        _IDSearchLink = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter forwards to ID, so it follows the same change, dirty and validate path.
        ''' </summary>
        <System.ComponentModel.Description("The unique id assigned to the record"), Xml.Serialization.XmlAttribute("IDSearchLink")> Public Property IDSearchLink() As Integer
            Get
                Return _IDSearchLink
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("CreatedDate")> Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                If Not Value = _CreatedDate Then
                    Dim isChanged As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, isChanged)
                    If Not isChanged Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same guarded setter as ID; FromPropertyBag fills it from the bag's RawValue rather than
        ''' Value.
        ''' </summary>
        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _CreatedByUsersID Then
                    Dim isChanged As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, isChanged)
                    If Not isChanged Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), Xml.Serialization.XmlAttribute("Release")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Release Then
                    Dim isChanged As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, isChanged)
                    If Not isChanged Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description("The last time the record was updated"), Xml.Serialization.XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' No other setter touches this value, so changing CreatedDate, say, leaves
                ' LastUpdated as it was.
                If Not Value = _LastUpdated Then
                    Dim isChanged As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, isChanged)
                    If Not isChanged Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Class Method Declarations "

        ''' <summary>
        ''' Without an array, produces a one-row data set from this instance; with an array, one row
        ''' per element, ignoring this instance's own fields, and an empty array gives a table with
        ''' no rows. Because CreateDataset keys the table on IDSearchLink, two elements with the
        ''' same ID make Rows.Add raise a ConstraintException, which lands in the catch, so the call
        ''' returns Nothing rather than a partial set.
        ''' </summary>
        Function ToDataSet(Optional ByRef objSearchLink() As SearchLink = Nothing) As DataSet
            Try
                Dim dsSearchLink As DataSet
                ' When CreateDataset fails it has already reported the error, and control falls
                ' through to the final Return Nothing.
                If CreateDataset(dsSearchLink) Then
                    If objSearchLink Is Nothing Then
                        Dim drNew As DataRow = dsSearchLink.Tables("SearchLink").NewRow
                        drNew.Item("IDSearchLink") = _IDSearchLink
                        drNew.Item("CreatedDate") = _CreatedDate
                        drNew.Item("CreatedByUsersID") = _CreatedByUsersID
                        drNew.Item("Release") = _Release
                        drNew.Item("LastUpdated") = _LastUpdated
                        dsSearchLink.Tables("SearchLink").Rows.Add(drNew)
                    Else
                        For Each binSearchLink As SearchLink In objSearchLink
                            Dim drNew As DataRow = dsSearchLink.Tables("SearchLink").NewRow
                            ' Read through the public ID property, which returns the same field as
                            ' IDSearchLink.
                            drNew.Item("IDSearchLink") = binSearchLink.ID
                            drNew.Item("CreatedDate") = binSearchLink.CreatedDate
                            drNew.Item("CreatedByUsersID") = binSearchLink.CreatedByUsersID
                            drNew.Item("Release") = binSearchLink.Release
                            drNew.Item("LastUpdated") = binSearchLink.LastUpdated
                            dsSearchLink.Tables("SearchLink").Rows.Add(drNew)
                        Next
                    End If

                    Return dsSearchLink
                End If

            Catch exp As Exception
                ' Shared error pattern: with ThrowErrors set the exception goes to RaiseError,
                ' otherwise to ExceptionManager.Publish; unless RaiseError itself throws, the
                ' method then returns Nothing.
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' A Nothing data set returns False with nothing touched, and TableIndex picks the table by
        ''' position. Passing no array loads only the first row into this instance; passing any
        ''' array, even an empty one, switches to array mode, where the array is replaced by one new
        ''' object per row. A table with no rows sets the array to Nothing and returns False.
        ''' </summary>
        Function FromDataSet(ByRef dsSearchLink As DataSet, Optional ByRef objSearchLink() As SearchLink = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            ' Check for a valid DataSet
            If dsSearchLink Is Nothing Then
                Return False
            End If

            Dim success As Boolean = True

            Try
                ' Load our DataView
                Dim dvSearchLink As New DataView(dsSearchLink.Tables(TableIndex))
                Dim drsearchlinks As DataRowView
                If dvSearchLink.Count > 0 Then
                    Dim intCount As Integer = 0

                    If objSearchLink Is Nothing Then
                        ' Load our top row only
                        drsearchlinks = dvSearchLink.Item(0)

                        With drsearchlinks
                            ' The Object cell values are converted implicitly, so a DBNull cell
                            ' throws here and the method returns False through the catch; these
                            ' assignments also skip PropertyChange, _IsDirty and Validate.
                            _IDSearchLink = .Item("IDSearchLink")
                            _CreatedDate = .Item("CreatedDate")
                            _CreatedByUsersID = .Item("CreatedByUsersID")
                            _Release = .Item("Release")
                            _LastUpdated = .Item("LastUpdated")
                        End With
                    Else
                        ' ReDim takes the upper bound, so 3 rows give ReDim(2) and slots 0 to 2,
                        ' filled in view order.
                        ReDim objSearchLink(CType(dvSearchLink.Count - 1, Integer))
                        For Each drsearchlinks In dvSearchLink
                            ' Each row gets its own new object filled through Fill rather than the
                            ' setters, so no PropertyChange call is made per field.
                            objSearchLink(intCount) = New SearchLink
                            objSearchLink(intCount).Fill(drsearchlinks.Item("IDSearchLink"), drsearchlinks.Item("CreatedDate"), drsearchlinks.Item("CreatedByUsersID"), drsearchlinks.Item("Release"), drsearchlinks.Item("LastUpdated"))
                            intCount = intCount + 1
                        Next
                    End If
                Else
                    ' Clears the caller's array too, because the parameter is ByRef.
                    objSearchLink = Nothing
                    success = False
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                success = False

            Finally
            End Try

            Return success

        End Function

        ''' <summary>
        ''' Replaces the caller's reference with a new DataSet holding one table named SearchLink
        ''' with five typed columns; these names are the ones ToDataSet writes and FromDataSet and
        ''' the bag loaders read. Returns False if building it throws.
        ''' </summary>
        Public Function CreateDataset(ByRef dsSearchLink As DataSet) As Boolean

            Dim success As Boolean = True
            Try
                dsSearchLink = New DataSet()
                Dim dtsearchlinks As DataTable = dsSearchLink.Tables.Add("SearchLink")

                ' Load our columns
                Dim dcIDSearchLink As DataColumn = dtsearchlinks.Columns.Add("IDSearchLink", System.Type.GetType("System.Int32"))
                ' The key column was captured above so it can become the primary key below; that
                ' key makes the table reject a second row whose ID is already present.
                dtsearchlinks.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                dtsearchlinks.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                dtsearchlinks.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtsearchlinks.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))

                ' Setup the primary key
                dtsearchlinks.PrimaryKey = New DataColumn() {dcIDSearchLink}

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                success = False

            Finally
            End Try

            Return success

        End Function

        ''' <summary>
        ''' Builds a bag through CreatePropertyBag and initializes its values from objSearchLink
        ''' when one is given, else from this instance's fields; a Nothing result from
        ''' CreatePropertyBag is passed straight back.
        ''' </summary>
        Function ToPropertyBag(Optional ByRef objSearchLink As SearchLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Try
                Dim pbBag As Core.Support.PropertyBag
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                If objSearchLink Is Nothing Then
                    pbBag.Properties("IDSearchLink").InitializeValues(_IDSearchLink)
                    pbBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    pbBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    pbBag.Properties("Release").InitializeValues(_Release)
                    pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ' Read through the public getters, which return the same fields the self
                    ' branch reads directly.
                    pbBag.Properties("IDSearchLink").InitializeValues(objSearchLink.IDSearchLink)
                    pbBag.Properties("CreatedDate").InitializeValues(objSearchLink.CreatedDate)
                    pbBag.Properties("CreatedByUsersID").InitializeValues(objSearchLink.CreatedByUsersID)
                    pbBag.Properties("Release").InitializeValues(objSearchLink.Release)
                    pbBag.Properties("LastUpdated").InitializeValues(objSearchLink.LastUpdated)
                End If

                Return pbBag

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' A Nothing data set yields a bag with specs but no values, with default property
        ''' IDSearchLink and no display property. RowIndex counts rows in a DataView over the chosen
        ''' table.
        ''' </summary>
        Function ToPropertyBag(ByRef dsSearchLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            ' Check for a valid DataSet
            If dsSearchLink Is Nothing Then
                Return CreatePropertyBag(Nothing, Nothing, Nothing)
            End If

            Dim success As Boolean = True

            Try
                Dim pbBag As Core.Support.PropertyBag
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                ' Load our DataView
                Dim dvSearchLink As New DataView(dsSearchLink.Tables(TableIndex))

                ' When RowIndex is past the end the bag is still returned, just without values;
                ' e.g. with 2 rows, RowIndex 2 fails the 2 > 2 test. A negative RowIndex passes
                ' this test and fails on the Item lookup, ending in the catch.
                If dvSearchLink.Count > RowIndex Then
                    ' Load the requested row
                    Dim drSearchLink As DataRowView = dvSearchLink.Item(RowIndex)

                    pbBag.Properties("IDSearchLink").InitializeValues(drSearchLink.Item("IDSearchLink"))
                    pbBag.Properties("CreatedDate").InitializeValues(drSearchLink.Item("CreatedDate"))
                    pbBag.Properties("CreatedByUsersID").InitializeValues(drSearchLink.Item("CreatedByUsersID"))
                    pbBag.Properties("Release").InitializeValues(drSearchLink.Item("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drSearchLink.Item("LastUpdated"))
                End If

                Return pbBag

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Same as the data-set ToPropertyBag, but the bag comes from CreatePreviewBag. The
        ''' Nothing-data-set shortcut still uses CreatePropertyBag, so that bag does not get its
        ''' bag-level IsReadOnly set here.
        ''' </summary>
        Function ToPreviewBag(ByRef dsSearchLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            ' Check for a valid DataSet
            If dsSearchLink Is Nothing Then
                Return CreatePropertyBag(Nothing, Nothing, Nothing)
            End If

            Dim success As Boolean = True

            Try
                Dim pbBag As Core.Support.PropertyBag
                ' The empty argument slot takes IsReadOnly's default of True.
                If CreatePreviewBag(pbBag, , DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                ' Load our DataView
                Dim dvSearchLink As New DataView(dsSearchLink.Tables(TableIndex))

                If dvSearchLink.Count > RowIndex Then
                    ' Load the requested row
                    Dim drSearchLink As DataRowView = dvSearchLink.Item(RowIndex)

                    pbBag.Properties("IDSearchLink").InitializeValues(drSearchLink.Item("IDSearchLink"))
                    pbBag.Properties("CreatedDate").InitializeValues(drSearchLink.Item("CreatedDate"))
                    pbBag.Properties("CreatedByUsersID").InitializeValues(drSearchLink.Item("CreatedByUsersID"))
                    pbBag.Properties("Release").InitializeValues(drSearchLink.Item("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drSearchLink.Item("LastUpdated"))
                End If

                Return pbBag

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds one preview bag per row of the chosen table and returns them in a Hashtable keyed
        ''' by bag. A Nothing data set gives an empty table, and any exception discards the partial
        ''' result in favour of an empty table too.
        ''' </summary>
        Function ToPreviewBags(ByRef dsSearchLink As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim htBags As New Hashtable
            ' Check for a valid DataSet
            If dsSearchLink Is Nothing Then
                Return htBags
            End If

            Try
                Dim pbBag As Core.Support.PropertyBag

                ' Load our DataView
                Dim dvSearchLink As New DataView(dsSearchLink.Tables(TableIndex))
                For Each drSearchLink As DataRowView In dvSearchLink
                    ' CreatePreviewBag assigns a fresh bag to pbBag on each pass, so every row
                    ' keeps its own bag; if it fails, the method returns Nothing instead of the
                    ' bags built so far.
                    If CreatePreviewBag(pbBag, , DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If

                    pbBag.Properties("IDSearchLink").InitializeValues(drSearchLink.Item("IDSearchLink"))
                    pbBag.Properties("CreatedDate").InitializeValues(drSearchLink.Item("CreatedDate"))
                    pbBag.Properties("CreatedByUsersID").InitializeValues(drSearchLink.Item("CreatedByUsersID"))
                    pbBag.Properties("Release").InitializeValues(drSearchLink.Item("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drSearchLink.Item("LastUpdated"))

                    ' The row's ID is converted to a string and looked up in aHash; e.g. ID 42
                    ' becomes the key "42", and when present the entry's value replaces the raw ID
                    ' as the Hashtable value. Without aHash or a match, the ID itself is stored.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drSearchLink.Item("IDSearchLink"), String)) Then
                        htBags.Add(pbBag, aHash(CType(drSearchLink.Item("IDSearchLink"), String)).value)
                    Else
                        htBags.Add(pbBag, drSearchLink.Item("IDSearchLink"))
                    End If
                Next

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                htBags = New Hashtable
            End Try
            Return htBags
        End Function

        ''' <summary>
        ''' Copies the five bag values into a SearchLink; a Nothing bag returns False. With
        ''' CreateIfNothing and no object, a new one is created and handed back through the ByRef
        ''' parameter.
        ''' </summary>
        Function FromPropertyBag(ByRef pbSearchLink As Core.Support.PropertyBag, Optional ByRef objSearchLink As SearchLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            ' Check for a valid Property Bag
            If pbSearchLink Is Nothing Then
                Return False
            End If

            Dim success As Boolean = True

            Try
                ' And evaluates both operands, which changes nothing here since both are plain
                ' Boolean tests.
                If CreateIfNothing And objSearchLink Is Nothing Then
                    objSearchLink = New SearchLink
                End If

                ' With no target object, values go straight into this instance's fields, without
                ' PropertyChange, dirty marking or Validate.
                If objSearchLink Is Nothing Then
                    _IDSearchLink = pbSearchLink.Properties("IDSearchLink").Value
                    _CreatedDate = pbSearchLink.Properties("CreatedDate").Value
                    ' CreatedByUsersID is the only value read through RawValue.ToInt32 rather than
                    ' Value; both bag builders create its spec as a PropertyUserSpec.
                    _CreatedByUsersID = pbSearchLink.Properties("CreatedByUsersID").RawValue.ToInt32
                    _Release = pbSearchLink.Properties("Release").Value
                    _LastUpdated = pbSearchLink.Properties("LastUpdated").Value
                Else
                    ' Writing through the public properties means each differing value passes
                    ' PropertyChange, sets _IsDirty and revalidates; IDSearchLink goes through ID.
                    objSearchLink.IDSearchLink = pbSearchLink.Properties("IDSearchLink").Value
                    objSearchLink.CreatedDate = pbSearchLink.Properties("CreatedDate").Value
                    objSearchLink.CreatedByUsersID = pbSearchLink.Properties("CreatedByUsersID").RawValue.ToInt32
                    objSearchLink.Release = pbSearchLink.Properties("Release").Value
                    objSearchLink.LastUpdated = pbSearchLink.Properties("LastUpdated").Value
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                success = False

            Finally
            End Try

            Return success

        End Function

        ''' <summary>
        ''' Assigns a new bag to pbBag and also returns it, so callers test the return for Nothing.
        ''' Titles, categories and descriptions come from the Properties collection filled by
        ''' LoadProperties, whose keys must match the names used here. Specs are added in the order
        ''' ID, CreatedDate, CreatedByUsersID, Release, LastUpdated, and only the ID spec is
        ''' read-only.
        ''' </summary>
        Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

            Try
                pbBag = New Core.Support.PropertyBag

                ' Create Property Specifications
                Dim psSpec As Core.Support.PropertySpec
                psSpec = New Core.Support.PropertySpec("IDSearchLink", Properties("IDSearchLink").Title, GetType(System.Int32), Properties("IDSearchLink").Category, Properties("IDSearchLink").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' Without a DefaultProperty the bag defaults to the key, IDSearchLink.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' On failure the ByRef bag is cleared as well, so the caller's variable also holds
                ' Nothing.
                pbBag = Nothing

            Finally
            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Builds the same five specs as CreatePropertyBag, then sets the whole bag's IsReadOnly
        ''' flag, True unless the caller passes False; a change to one builder's spec list needs the
        ''' same change in the other.
        ''' </summary>
        Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

            Try
                pbBag = New Core.Support.PropertyBag

                ' Create Property Specifications
                Dim psSpec As Core.Support.PropertySpec
                psSpec = New Core.Support.PropertySpec("IDSearchLink", Properties("IDSearchLink").Title, GetType(System.Int32), Properties("IDSearchLink").Category, Properties("IDSearchLink").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)

                pbBag.IsReadOnly = IsReadOnly

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                pbBag = Nothing

            Finally
            End Try

            Return pbBag

        End Function

#End Region

#Region " Base Class Implementation "

        ''' <summary>
        ''' Registers one definition per column under the same name; CreatePropertyBag and
        ''' CreatePreviewBag look up Title, Category and Description by these keys.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            'Add the properties to the collection

            Properties.Add("IDSearchLink", New Core.Support.PropertyDefinition("IDSearchLink"))
            Properties.Add("CreatedDate", New Core.Support.PropertyDefinition("CreatedDate"))
            Properties.Add("CreatedByUsersID", New Core.Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("Release", New Core.Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New Core.Support.PropertyDefinition("LastUpdated"))

        End Sub

#End Region

#Region " IConvertible Implementation "

        ''' <summary>
        ''' Reports TypeCode.Object since the record is not a primitive; every conversion below
        ''' ignores its provider argument.
        ''' </summary>
        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Only a positive ID gives True; 0, the default for a new record, and negative IDs give
        ''' False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            If _IDSearchLink > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException for IDs outside 0 to 255, e.g. 300.
        ''' </summary>
        Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(_IDSearchLink)
        End Function

        ''' <summary>
        ''' Convert.ToChar accepts 0 to 65535 and throws OverflowException otherwise.
        ''' </summary>
        Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(_IDSearchLink)
        End Function

        ''' <summary>
        ''' Unlike the other conversions this returns the last-update time, not the key.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDSearchLink)
        End Function

        Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDSearchLink)
        End Function

        ''' <summary>
        ''' Throws OverflowException above 32767 or below -32768.
        ''' </summary>
        Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(_IDSearchLink)
        End Function

        Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return _IDSearchLink
        End Function

        Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDSearchLink)
        End Function

        ''' <summary>
        ''' SByte holds only -128 to 127; any ID outside that range throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(_IDSearchLink)
        End Function

        Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDSearchLink)
        End Function

        Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(_IDSearchLink)
        End Function

        ''' <summary>
        ''' Converts the integer key, not the object, so the target type must be one
        ''' Convert.ChangeType can produce from Int32; the provider is not passed on.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(_IDSearchLink, conversionType)
        End Function

        ''' <summary>
        ''' The three unsigned conversions throw OverflowException for any negative ID.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDSearchLink)
        End Function

        Public Function ToUInt32(ByVal provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDSearchLink)
        End Function

        Public Function ToUInt64(ByVal provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDSearchLink)
        End Function

#End Region

    End Class

End Namespace

#End Region
