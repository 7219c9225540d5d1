' Holds one search page record as nine typed fields and moves it between the live object, an
' ADO.NET DataSet with a single SearchPage table, property bags for editing or preview, and XML
' through the serialization attributes. Property setters send each change through the inherited
' PropertyChange hook, then mark the object dirty and revalidate. Fill, the constructors and the
' loaders that target Me write fields directly. CreateDataset, CreatePropertyBag and
' CreatePreviewBag build the empty schema that the To... methods then fill, and the bag builders
' read titles from the Properties collection that LoadProperties registers. Equality, ToString and
' every IConvertible conversion except ToDateTime rest on the IDSearchPage value.
Option Explicit On 

Imports beldaVan.Core
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
''' <summary>
''' XmlRoot names the element, and each property marked XmlAttribute becomes an attribute on it; ID
''' is XmlIgnore'd, so the key is written once, as IDSearchPage.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlRoot("SearchPage")> _
Public Class SearchPage
  Inherits Base
	Implements IConvertible

	''' <summary>
	''' Validate performs no checks and marks the instance valid, so none of the setters,
	''' constructors or Fill that call it can leave the object invalid.
	''' </summary>
	Public Overrides Sub Validate()
		_Valid = True
	End Sub

  ' Local Transport Variables
  Private _IDSearchPage As Integer = 0
  ''' <summary>
  ''' Both date fields start at 1 Jan 1970, so a record that was never filled carries that fixed
  ''' date into DataSets and bags.
  ''' </summary>
  Private _CreatedDate As Date = #1/1/1970#
  Private _PathQuery As String = ""
  Private _ElementsID As Integer = 0
  Private _PageTime As Integer = 0
  Private _AuthorizedRoles As String = ""
  Private _LastChecked As Date = #1/1/1970#
  Private _Release As Integer = 0
  ''' <summary>
  ''' Now is evaluated for each instance as it is constructed, because VB runs field initializers
  ''' after MyBase.New, so a default-constructed record is stamped with its creation time; the full
  ''' constructor and Fill overwrite it.
  ''' </summary>
  Private _LastUpdated As Date = Now

  ' Constructors
  Public Sub New()
    MyBase.New("SearchPage")
		Validate()
  End Sub
  
  ''' <summary>
  ''' Stores the supplied cache manager on the inherited Cache property; every field keeps its
  ''' declared default.
  ''' </summary>
  Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
    MyBase.New("SearchPage")
    Me.Cache = aCache
		Validate()
  End Sub

  ''' <summary>
  ''' The full constructor assigns straight to the fields, so no PropertyChange call is made for
  ''' these initial values and _IsDirty is not set.
  ''' </summary>
  Public Sub New( _
			ByVal IDSearchPage As Integer, _
			ByVal CreatedDate As Date, _
			ByVal PathQuery As String, _
			ByVal ElementsID As Integer, _
			ByVal PageTime As Integer, _
			ByVal AuthorizedRoles As String, _
			ByVal LastChecked As Date, _
			ByVal Release As Integer, _
			ByVal LastUpdated As Date _
		)
    MyBase.New("SearchPage")
    _IDSearchPage = IDSearchPage
    _CreatedDate = CreatedDate
    _PathQuery = PathQuery
    _ElementsID = ElementsID
    _PageTime = PageTime
    _AuthorizedRoles = AuthorizedRoles
    _LastChecked = LastChecked
    _Release = Release
    _LastUpdated = LastUpdated
		Validate()
  End Sub

  ' Methods Public
  Public Sub Fill( _
			ByVal IDSearchPage As Integer, _
			ByVal CreatedDate As Date, _
			ByVal PathQuery As String, _
			ByVal ElementsID As Integer, _
			ByVal PageTime As Integer, _
			ByVal AuthorizedRoles As String, _
			ByVal LastChecked As Date, _
			ByVal Release As Integer, _
			ByVal LastUpdated As Date _
		)
    ' Fill overwrites all nine fields without PropertyChange or the dirty flag, which lets
    ' FromDataSet load array elements from rows without them looking edited.
    _IDSearchPage = IDSearchPage
    _CreatedDate = CreatedDate
    _PathQuery = PathQuery
    _ElementsID = ElementsID
    _PageTime = PageTime
    _AuthorizedRoles = AuthorizedRoles
    _LastChecked = LastChecked
    _Release = Release
    _LastUpdated = LastUpdated
		Validate()
  End Sub

  ' Overrides
  Public Overloads Overrides Function ToString() As String
      ' Only the id is returned, e.g. a record with id 42 gives "42", so any list that shows these
      ' objects by ToString shows their ids.
      Return _IDSearchPage.ToString
  End Function

  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    ' An exact type match is required, so an instance of a derived type never equals a SearchPage
    ' even with the same id; otherwise only IDSearchPage is compared and the other eight fields
    ' are ignored.
    If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False
    Return (CType(obj, SearchPage).IDSearchPage = Me.IDSearchPage)
  End Function

  ' Properties Public
  <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
  Public Overrides Property ID() As Integer
    Get
      Return _IDSearchPage
    End Get
    Set(ByVal Value As Integer)
      ' The same pattern appears in every setter: an unchanged value is skipped entirely, so there
      ' is no hook call and no dirty flag; otherwise PropertyChange receives the new value, the
      ' old value and the ValueChanged flag, and the field is only updated if that flag is still
      ' False afterwards.
      If Value <> _IDSearchPage Then
        Dim ValueChanged As Boolean = False
        ' The key passed is "IDSearchPage", not "ID", so handlers see one name whether ID or
        ' IDSearchPage was set.
        Me.PropertyChange(Me, "IDSearchPage", Value, _IDSearchPage, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _IDSearchPage = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("IDSearchPage"), System.ComponentModel.Description("The unique id assigned to the record")> _
  Public Property IDSearchPage() As Integer
    Get
      Return _IDSearchPage
    End Get
    Set(ByVal Value As Integer)
      ' Delegating to ID keeps the change handling for the key in one setter, including its hook
      ' call, dirty flag and Validate.
      ID = Value
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("CreatedDate"), System.Componentmodel.Description("")> _
  Public Property CreatedDate() As Date
    Get
      Return _CreatedDate
    End Get
    Set(ByVal Value As Date)
      If Value <> _CreatedDate Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "CreatedDate", Value, _CreatedDate, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _CreatedDate = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("PathQuery"), System.Componentmodel.Description("")> _
  Public Property PathQuery() As String
    Get
      Return _PathQuery
    End Get
    Set(ByVal Value As String)
      ' VB string comparison treats Nothing as equal to "", so assigning Nothing to an empty
      ' PathQuery counts as no change and the field keeps "".
      If Value <> _PathQuery Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "PathQuery", Value, _PathQuery, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _PathQuery = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("ElementsID"), System.Componentmodel.Description("")> _
  Public Property ElementsID() As Integer
    Get
      Return _ElementsID
    End Get
    Set(ByVal Value As Integer)
      If Value <> _ElementsID Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "ElementsID", Value, _ElementsID, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _ElementsID = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("PageTime"), System.Componentmodel.Description("")> _
  Public Property PageTime() As Integer
    Get
      Return _PageTime
    End Get
    Set(ByVal Value As Integer)
      If Value <> _PageTime Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "PageTime", Value, _PageTime, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _PageTime = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("AuthorizedRoles"), System.Componentmodel.Description("")> _
  Public Property AuthorizedRoles() As String
    Get
      Return _AuthorizedRoles
    End Get
    Set(ByVal Value As String)
      ' The same Nothing-equals-"" rule applies here: clearing an already empty role string
      ' neither calls the hook nor marks the record dirty.
      If Value <> _AuthorizedRoles Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _AuthorizedRoles = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("LastChecked"), System.Componentmodel.Description("")> _
  Public Property LastChecked() As Date
    Get
      Return _LastChecked
    End Get
    Set(ByVal Value As Date)
      If Value <> _LastChecked Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "LastChecked", Value, _LastChecked, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _LastChecked = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("Release"), System.Componentmodel.Description("")> _
  Public Property Release() As Integer
    Get
      Return _Release
    End Get
    Set(ByVal Value As Integer)
      If Value <> _Release Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "Release", Value, _Release, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _Release = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  <System.Xml.Serialization.XmlAttribute("LastUpdated"), System.Componentmodel.Description("The last time the record was updated")> _
  Public Property LastUpdated() As Date
    Get
      Return _LastUpdated
    End Get
    Set(ByVal Value As Date)
      ' LastUpdated changes only through this setter or the bulk loaders; setting another property
      ' does not refresh it.
      If Value <> _LastUpdated Then
        Dim ValueChanged As Boolean = False
        Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, ValueChanged)
        If Not ValueChanged Then
					_IsDirty = True
          _LastUpdated = Value
					Validate()
        End If
      End If
    End Set
  End Property
  
  ''' <summary>
  ''' ToDataSet builds a fresh single-table DataSet and fills it from this object, or from the
  ''' passed array when one is given. It returns Nothing when the schema cannot be built or a row
  ''' cannot be added.
  ''' </summary>
  Public Function ToDataSet(Optional ByRef objSearchPage() As SearchPage = Nothing) As DataSet
    Try
      Dim ds As DataSet, objTmp As SearchPage, dr As DataRow
      ' CreateDataset assigns ds through its ByRef parameter; if it reports failure, the method
      ' skips to the final Return Nothing.
      If Me.CreateDataset(ds) Then
        If objSearchPage Is Nothing Then
          ' With no array, a single row is written from this object's own fields.
          dr = ds.Tables("SearchPage").NewRow
          dr("IDSearchPage") = _IDSearchPage
          dr("CreatedDate") = _CreatedDate
          dr("PathQuery") = _PathQuery
          dr("ElementsID") = _ElementsID
          dr("PageTime") = _PageTime
          dr("AuthorizedRoles") = _AuthorizedRoles
          dr("LastChecked") = _LastChecked
          dr("Release") = _Release
          dr("LastUpdated") = _LastUpdated
          ds.Tables("SearchPage").Rows.Add(dr)
        Else
          ' Each array element becomes one row, read through its public properties; an empty array
          ' gives an empty table. Because IDSearchPage is the primary key, two elements with id 5
          ' make the second Rows.Add throw ConstraintException, which is caught below.
          For Each objTmp In objSearchPage
            dr = ds.Tables("SearchPage").NewRow
            dr("IDSearchPage") = objTmp.ID
            dr("CreatedDate") = objTmp.CreatedDate
            dr("PathQuery") = objTmp.PathQuery
            dr("ElementsID") = objTmp.ElementsID
            dr("PageTime") = objTmp.PageTime
            dr("AuthorizedRoles") = objTmp.AuthorizedRoles
            dr("LastChecked") = objTmp.LastChecked
            dr("Release") = objTmp.Release
            dr("LastUpdated") = objTmp.LastUpdated
            ds.Tables("SearchPage").Rows.Add(dr)
          Next
        End If
        Return ds
      End If
    Catch excep As Exception
      ' ThrowErrors chooses between the base RaiseError path and publishing the exception through
      ' the Exception Management Application Block; if control comes back, the method returns
      ' Nothing.
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
    End Try
    Return Nothing
  End Function
  
  ''' <summary>
  ''' FromDataSet loads either this object from the first row or a new array with one object per
  ''' row, and returns True on success. It returns False for a Nothing DataSet, an empty table or
  ''' any conversion failure.
  ''' </summary>
  Public Function FromDataSet(ByRef dsSearchPage As DataSet, Optional ByRef objSearchPage() As SearchPage = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
    If dsSearchPage Is Nothing Then Return False
    Dim blnReturn As Boolean = True
    Try
      ' TableIndex selects which table to read; an index with no table raises an exception that
      ' the catch turns into False.
      Dim dvTmp As New DataView(dsSearchPage.Tables(TableIndex))
      Dim drv As DataRowView, intCounter As Integer
      If dvTmp.Count > 0 Then
        intCounter = 0
        If objSearchPage Is Nothing Then
          ' In single-object mode only the first row is used and later rows are ignored. Fields
          ' are written directly, so there is no PropertyChange call, no dirty flag and no
          ' Validate.
          drv = dvTmp.Item(0)
          ' CInt, CDate and CStr throw InvalidCastException on DBNull. If LastChecked were null,
          ' for example, the id, dates, path, elements, page time and roles read before it would
          ' already be overwritten when False is returned.
          _IDSearchPage = CInt(drv("IDSearchPage"))
          _CreatedDate = CDate(drv("CreatedDate"))
          _PathQuery = CStr(drv("PathQuery"))
          _ElementsID = CInt(drv("ElementsID"))
          _PageTime = CInt(drv("PageTime"))
          _AuthorizedRoles = CStr(drv("AuthorizedRoles"))
          _LastChecked = CDate(drv("LastChecked"))
          _Release = CInt(drv("Release"))
          _LastUpdated = CDate(drv("LastUpdated"))
        Else
          ' ReDim replaces the caller's array with a new one sized to the row count, so 3 rows
          ' give indices 0 to 2 and the array's previous contents are dropped.
          ReDim objSearchPage(dvTmp.Count - 1)
          For Each drv In dvTmp
            objSearchPage(intCounter) = New SearchPage
            objSearchPage(intCounter).Fill(CInt(drv("IDSearchPage")), CDate(drv("CreatedDate")), CStr(drv("PathQuery")), CInt(drv("ElementsID")), CInt(drv("PageTime")), CStr(drv("AuthorizedRoles")), CDate(drv("LastChecked")), CInt(drv("Release")), CDate(drv("LastUpdated")))
            intCounter += 1
          Next
        End If
      Else
        ' With no rows, the caller's array is cleared to Nothing and False is returned; this
        ' object's own fields are left untouched.
        objSearchPage = Nothing
        blnReturn = False
      End If
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      blnReturn = False
    End Try
    Return blnReturn
  End Function
  
  ''' <summary>
  ''' CreateDataset builds the empty nine-column schema that ToDataSet fills, and passes it back
  ''' through the ByRef argument; the Boolean reports whether that succeeded.
  ''' </summary>
  Public Function CreateDataset(ByRef dsSearchPage As DataSet) As Boolean
    Dim blnReturn As Boolean = True
    Try
      Dim col As DataColumn, tbl As DataTable
      dsSearchPage = New DataSet
      tbl = dsSearchPage.Tables.Add("SearchPage")
      ' Only the IDSearchPage column is kept in a variable, because it becomes the primary key
      ' below.
      col = tbl.Columns.Add("IDSearchPage", Type.GetType("System.Int32"))
      tbl.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
      tbl.Columns.Add("PathQuery", Type.GetType("System.String"))
      tbl.Columns.Add("ElementsID", Type.GetType("System.Int32"))
      tbl.Columns.Add("PageTime", Type.GetType("System.Int32"))
      tbl.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
      tbl.Columns.Add("LastChecked", Type.GetType("System.DateTime"))
      tbl.Columns.Add("Release", Type.GetType("System.Int32"))
      tbl.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
      ' With the id as the primary key, the table rejects duplicate ids and null ids when rows are
      ' added.
      tbl.PrimaryKey = New DataColumn() {col}
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      blnReturn = False
    End Try
    Return blnReturn
  End Function
  
  ''' <summary>
  ''' Builds an editable bag from this object, or from objSearchPage when one is supplied, and
  ''' returns Nothing if the bag cannot be created or filled.
  ''' </summary>
  Public Function ToPropertyBag(Optional ByRef objSearchPage As SearchPage = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    Try
      ' Passing the function's own name ByRef lets CreatePropertyBag store the new bag directly as
      ' this function's return value; a failed creation returns Nothing at once.
      If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			If objSearchPage Is Nothing Then
				ToPropertyBag.Properties("IDSearchPage").InitializeValues(_IDSearchPage)
				ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
				ToPropertyBag.Properties("PathQuery").InitializeValues(_PathQuery)
				ToPropertyBag.Properties("ElementsID").InitializeValues(_ElementsID)
				ToPropertyBag.Properties("PageTime").InitializeValues(_PageTime)
				ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
				ToPropertyBag.Properties("LastChecked").InitializeValues(_LastChecked)
				ToPropertyBag.Properties("Release").InitializeValues(_Release)
				ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
			Else
				ToPropertyBag.Properties("IDSearchPage").InitializeValues(objSearchPage.IDSearchPage)
				ToPropertyBag.Properties("CreatedDate").InitializeValues(objSearchPage.CreatedDate)
				ToPropertyBag.Properties("PathQuery").InitializeValues(objSearchPage.PathQuery)
				ToPropertyBag.Properties("ElementsID").InitializeValues(objSearchPage.ElementsID)
				ToPropertyBag.Properties("PageTime").InitializeValues(objSearchPage.PageTime)
				ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objSearchPage.AuthorizedRoles)
				ToPropertyBag.Properties("LastChecked").InitializeValues(objSearchPage.LastChecked)
				ToPropertyBag.Properties("Release").InitializeValues(objSearchPage.Release)
				ToPropertyBag.Properties("LastUpdated").InitializeValues(objSearchPage.LastUpdated)
			End If
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      Return Nothing
    End Try
  End Function
  
  ''' <summary>
  ''' Builds a bag from one row of a DataSet table. Column values are passed as they are, including
  ''' DBNull, with no type conversion.
  ''' </summary>
  Public Function ToPropertyBag(ByRef dsSearchPage As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    ' A Nothing DataSet still yields a bag with the full schema, but with default settings: the
    ' DefaultProperty and DisplayProperty arguments are ignored.
    If dsSearchPage Is Nothing Then Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
    Dim blnReturn As Boolean = True
    Try
      Dim drv As DataRowView
      If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      Dim dvTmp As New DataView(dsSearchPage.Tables(TableIndex))
      ' If RowIndex is past the last row, for example RowIndex 3 on a 3-row table, the bag keeps
      ' its schema with no initialized values and is returned rather than Nothing.
      If dvTmp.Count > RowIndex Then
        drv = dvTmp.Item(RowIndex)
        ToPropertyBag.Properties("IDSearchPage").InitializeValues(drv("IDSearchPage"))
        ToPropertyBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
        ToPropertyBag.Properties("PathQuery").InitializeValues(drv("PathQuery"))
        ToPropertyBag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
        ToPropertyBag.Properties("PageTime").InitializeValues(drv("PageTime"))
        ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(drv("AuthorizedRoles"))
        ToPropertyBag.Properties("LastChecked").InitializeValues(drv("LastChecked"))
        ToPropertyBag.Properties("Release").InitializeValues(drv("Release"))
        ToPropertyBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
      End If
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' This works the same way as the DataSet overload of ToPropertyBag, but the bag comes from
  ''' CreatePreviewBag with read-only set to True.
  ''' </summary>
  Public Function ToPreviewBag(ByRef dsSearchPage As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    If dsSearchPage Is Nothing Then Return CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
    Dim blnReturn As Boolean = True
    Try
      Dim drv As DataRowView
      If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      Dim dvTmp As New DataView(dsSearchPage.Tables(TableIndex))
      If dvTmp.Count > RowIndex Then
        drv = dvTmp.Item(RowIndex)
        ToPreviewBag.Properties("IDSearchPage").InitializeValues(drv("IDSearchPage"))
        ToPreviewBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
        ToPreviewBag.Properties("PathQuery").InitializeValues(drv("PathQuery"))
        ToPreviewBag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
        ToPreviewBag.Properties("PageTime").InitializeValues(drv("PageTime"))
        ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(drv("AuthorizedRoles"))
        ToPreviewBag.Properties("LastChecked").InitializeValues(drv("LastChecked"))
        ToPreviewBag.Properties("Release").InitializeValues(drv("Release"))
        ToPreviewBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
      End If
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      Return Nothing
    End Try
  End Function
  
  ''' <summary>
  ''' Makes one read-only preview bag per row and returns a Hashtable whose keys are the bag objects
  ''' themselves, so callers look entries up by bag, not by id.
  ''' </summary>
  Public Function ToPreviewBags(ByRef dsSearchPage As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
    Dim hshBags As New Hashtable
    If dsSearchPage Is Nothing Then Return hshBags
    Try
      Dim drv As DataRowView, bag As beldaVan.Core.Support.PropertyBag, dvTmp As New DataView(dsSearchPage.Tables(TableIndex))
      For Each drv In dvTmp
        ' Each row gets a new bag; if one cannot be created, the whole call returns Nothing
        ' instead of a partial or empty table.
        If CreatePreviewBag(bag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
        bag.Properties("IDSearchPage").InitializeValues(drv("IDSearchPage"))
        bag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
        bag.Properties("PathQuery").InitializeValues(drv("PathQuery"))
        bag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
        bag.Properties("PageTime").InitializeValues(drv("PageTime"))
        bag.Properties("AuthorizedRoles").InitializeValues(drv("AuthorizedRoles"))
        bag.Properties("LastChecked").InitializeValues(drv("LastChecked"))
        bag.Properties("Release").InitializeValues(drv("Release"))
        bag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
        ' aHash is looked up by the id as text, e.g. "17". A match stores that entry's value
        ' against the bag; otherwise the raw id column value is stored.
        If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drv("IDSearchPage"))) Then
          hshBags.Add(bag, aHash.Item(CStr(drv("IDSearchPage"))).value)
        Else
          hshBags.Add(bag, drv("IDSearchPage"))
        End If
      Next
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      ' Any failure discards the bags built so far and returns an empty Hashtable, unlike the
      ' creation failure above, which returns Nothing.
      Return New Hashtable
    End Try
    Return hshBags
  End Function
  
  ''' <summary>
  ''' FromPropertyBag copies bag values into this object, or into objSearchPage when one is given.
  ''' It returns False for a Nothing bag or any cast failure.
  ''' </summary>
  Public Function FromPropertyBag(ByRef pbSearchPage As beldaVan.Core.Support.PropertyBag, Optional ByRef objSearchPage As SearchPage = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
    If pbSearchPage Is Nothing Then Return False
    Dim blnReturn As Boolean = True
    Try
      ' With CreateIfNothing True and no object supplied, a new SearchPage is put into the
      ' caller's ByRef variable and filled instead of Me.
      If CreateIfNothing And objSearchPage Is Nothing Then objSearchPage = New SearchPage
      If objSearchPage Is Nothing Then
        ' In the Me path, fields are written directly, bypassing PropertyChange, the dirty flag
        ' and Validate.
        _IDSearchPage = CType(pbSearchPage.Properties("IDSearchPage").Value, Integer)
        _CreatedDate = CType(pbSearchPage.Properties("CreatedDate").Value, Date)
        _PathQuery = CType(pbSearchPage.Properties("PathQuery").Value, String)
        ' ElementsID is read through RawValue.ToInt32, while every other field is read through
        ' Value.
        _ElementsID = CType(pbSearchPage.Properties("ElementsID").RawValue.ToInt32, Integer)
        _PageTime = CType(pbSearchPage.Properties("PageTime").Value, Integer)
        _AuthorizedRoles = CType(pbSearchPage.Properties("AuthorizedRoles").Value, String)
        _LastChecked = CType(pbSearchPage.Properties("LastChecked").Value, Date)
        _Release = CType(pbSearchPage.Properties("Release").Value, Integer)
        _LastUpdated = CType(pbSearchPage.Properties("LastUpdated").Value, Date)
      Else
        ' In the object path, values go through the public setters, so unchanged values are
        ' skipped, PropertyChange can hold back each change, and the id goes through ID.
        objSearchPage.IDSearchPage = CType(pbSearchPage.Properties("IDSearchPage").Value, Integer)
        objSearchPage.CreatedDate = CType(pbSearchPage.Properties("CreatedDate").Value, Date)
        objSearchPage.PathQuery = CType(pbSearchPage.Properties("PathQuery").Value, String)
        objSearchPage.ElementsID = CType(pbSearchPage.Properties("ElementsID").RawValue.ToInt32, Integer)
        objSearchPage.PageTime = CType(pbSearchPage.Properties("PageTime").Value, Integer)
        objSearchPage.AuthorizedRoles = CType(pbSearchPage.Properties("AuthorizedRoles").Value, String)
        objSearchPage.LastChecked = CType(pbSearchPage.Properties("LastChecked").Value, Date)
        objSearchPage.Release = CType(pbSearchPage.Properties("Release").Value, Integer)
        objSearchPage.LastUpdated = CType(pbSearchPage.Properties("LastUpdated").Value, Date)
      End If
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      blnReturn = False
    End Try
    Return blnReturn
  End Function
  
  ''' <summary>
  ''' Builds the editable bag schema, with one spec per field, and returns it while also storing it
  ''' in pbBag; on failure both are Nothing.
  ''' </summary>
  Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    Try
      pbBag = New beldaVan.Core.Support.PropertyBag
      Dim pspec As beldaVan.Core.Support.PropertySpec
      ' The title, category and description come from the Properties entries registered by
      ' LoadProperties. The id spec is made read-only so the record key cannot be edited through
      ' the bag.
      pspec = New beldaVan.Core.Support.PropertySpec("IDSearchPage", Properties("IDSearchPage").Title, GetType(Integer), Properties("IDSearchPage").Category, Properties("IDSearchPage").Description)
      pspec.IsReadOnly = True
      pbBag.DisplayProperty = DisplayProperty
      ' When no default property is given, IDSearchPage becomes the bag's default.
      If DefaultProperty Is Nothing Then
        pbBag.DefaultProperty = "IDSearchPage"
      Else
        pbBag.DefaultProperty = DefaultProperty
      End If
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
      pbBag.Properties.Add(pspec)
      ' PathQuery uses a PropertyTextSpec and AuthorizedRoles uses a PropertyRoleSpec, each with
      ' its own extra arguments; the other fields use plain specs typed with their CLR type.
      pspec = New beldaVan.Core.Support.PropertyTextSpec("PathQuery", Properties("PathQuery").Title, GetType(String), Properties("PathQuery").Category, Properties("PathQuery").Description, "", 400)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("PageTime", Properties("PageTime").Title, GetType(Integer), Properties("PageTime").Category, Properties("PageTime").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("LastChecked", Properties("LastChecked").Title, GetType(Date), Properties("LastChecked").Category, Properties("LastChecked").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
      pbBag.Properties.Add(pspec)
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      pbBag = Nothing
    End Try
    Return pbBag
  End Function
  
  ''' <summary>
  ''' CreatePreviewBag builds the same schema as CreatePropertyBag and adds a bag-level read-only
  ''' flag, which defaults to True.
  ''' </summary>
  Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    Try
      pbBag = New beldaVan.Core.Support.PropertyBag
      Dim pspec As beldaVan.Core.Support.PropertySpec
      pspec = New beldaVan.Core.Support.PropertySpec("IDSearchPage", Properties("IDSearchPage").Title, GetType(Integer), Properties("IDSearchPage").Category, Properties("IDSearchPage").Description)
      pspec.IsReadOnly = True
      pbBag.DisplayProperty = DisplayProperty
      If DefaultProperty Is Nothing Then
        pbBag.DefaultProperty = "IDSearchPage"
      Else
        pbBag.DefaultProperty = DefaultProperty
      End If
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertyTextSpec("PathQuery", Properties("PathQuery").Title, GetType(String), Properties("PathQuery").Category, Properties("PathQuery").Description, "", 400)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("PageTime", Properties("PageTime").Title, GetType(Integer), Properties("PageTime").Category, Properties("PageTime").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("LastChecked", Properties("LastChecked").Title, GetType(Date), Properties("LastChecked").Category, Properties("LastChecked").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
      pbBag.Properties.Add(pspec)
      pspec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
      pbBag.Properties.Add(pspec)
      ' The bag-level flag is set only after every spec has been added, so a failure before this
      ' point returns Nothing rather than a partly flagged bag.
      pbBag.IsReadOnly = IsReadOnly
    Catch excep As Exception
      If ThrowErrors Then
        MyBase.RaiseError(Me, excep)
      Else
        ExceptionManager.Publish(excep)
      End If
      pbBag = Nothing
    End Try
    Return pbBag
  End Function
  ''' <summary>
  ''' Registers one definition per field. The names must match the keys used in CreatePropertyBag
  ''' and CreatePreviewBag, because those look up Properties(name) for each spec.
  ''' </summary>
  Protected Overrides Sub LoadProperties()
    Properties.Add("IDSearchPage", New beldaVan.Core.Support.PropertyDefinition("IDSearchPage"))
    Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
    Properties.Add("PathQuery", New beldaVan.Core.Support.PropertyDefinition("PathQuery"))
    Properties.Add("ElementsID", New beldaVan.Core.Support.PropertyDefinition("ElementsID"))
    Properties.Add("PageTime", New beldaVan.Core.Support.PropertyDefinition("PageTime"))
    Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles"))
    Properties.Add("LastChecked", New beldaVan.Core.Support.PropertyDefinition("LastChecked"))
    Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
    Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
  End Sub
  
  '************************************************************************
  '* IConvertible Implementation
  '************************************************************************
  
  Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
    ' TypeCode.Object tells callers this is not a primitive; calls such as Convert.ToInt32(page)
    ' reach the matching method below through IConvertible.
    Return TypeCode.Object
  End Function

  Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
    ' Only a positive id gives True, so a new record with the default id 0, or a negative id,
    ' converts to False.
    If _IDSearchPage > 0 Then
    Return True
    Else
    Return False
    End If
  End Function

  Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
	  ' Convert.ToByte throws OverflowException for ids outside 0 to 255, e.g. 300.
	  Return Convert.ToByte(_IDSearchPage)
  End Function

  Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
	  ' The id is taken as a UTF-16 code unit; ids outside 0 to 65535 throw OverflowException.
	  Return Convert.ToChar(_IDSearchPage)

  End Function

  Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
		    ' ToDateTime is the only conversion not based on the id: it returns the LastUpdated
		    ' timestamp.
		    Return _LastUpdated

  End Function

  Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
	  Return Convert.ToDecimal(_IDSearchPage)
  End Function

  Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
	  Return Convert.ToDouble(_IDSearchPage)
  End Function

  Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
		  ' Ids outside -32768 to 32767 throw OverflowException.
		  Return Convert.ToInt16(_IDSearchPage)
  End Function

  Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
		  Return _IDSearchPage
  End Function

  Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
	  Return Convert.ToInt64(_IDSearchPage)
  End Function

  Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
  	  ' Ids outside -128 to 127 throw OverflowException, so most real ids cannot be converted this
  	  ' way.
  	  Return Convert.ToSByte(_IDSearchPage)
  End Function

  Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
	  Return Convert.ToSingle(_IDSearchPage)
  End Function

  Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
	  ' The provider is ignored, and the result is the same text as the parameterless ToString,
	  ' e.g. "42".
	  Return Convert.ToString(_IDSearchPage)
  End Function

  Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
	  ' Convert.ChangeType works on the Int32 id, so asking for String gives "42" for id 42, and a
	  ' target type that Int32 cannot convert to throws InvalidCastException.
	  Return Convert.ChangeType(_IDSearchPage, conversionType)
  End Function

  Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
	  ' Negative ids throw OverflowException here and in the two unsigned conversions below.
	  Return Convert.ToUInt16(_IDSearchPage)
  End Function

  Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
	  Return Convert.ToUInt32(_IDSearchPage)
  End Function

  Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
	  Return Convert.ToUInt64(_IDSearchPage)
  End Function

End Class
End Namespace
