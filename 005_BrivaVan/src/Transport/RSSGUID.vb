' Holds one record of an RSS type, item id, GUID string and last-update time, and converts it to
' and from a DataSet, PropertyBag grids and IConvertible values. Setters route changes through the
' base PropertyChange call and mark the object dirty, while constructors, Fill and the DataSet and
' bag loaders write the fields directly, without notification or dirty marking. CreateDataset and
' CreatePropertyBag/CreatePreviewBag define the column and property names that every other
' converter reads and writes, so those names must stay in step. Property titles, categories and
' descriptions for the bags come from the Properties entries added in LoadProperties.
Option Strict Off
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports System.Collections
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace Transport
''' <summary>
''' Serialized under the root element RSSGUID, with each field written as an attribute; the ID
''' override is XmlIgnore, so the key appears once, as IDRSSGUID.
''' </summary>
<System.Serializable(),XmlRootAttribute("RSSGUID")> _
Public Class RSSGUID
	Inherits beldaVan.Transport.Base
	Implements IConvertible

    ''' <summary>
    ''' Backing store for both ID and IDRSSGUID; it is also the value behind Equals, ToString and
    ''' every numeric IConvertible conversion.
    ''' </summary>
    Private _IDRSSGUID As Integer = 0
    Private _rssType As Integer = 0
    Private _rssItemID As Integer = 0
    Private _rssGUID As String = ""
    ''' <summary>
    ''' Defaults to the moment the object is constructed, not to an empty date, so a new unsaved
    ''' record already carries a timestamp.
    ''' </summary>
    Private _LastUpdated As Date = Now


	''' <summary>
	''' Sets no real rule: every state of this record counts as valid, and each constructor and
	''' setter calls it after a change.
	''' </summary>
	Public  Overrides Sub Validate() 
		_Valid = True
	End Sub

	Public Sub New() 
		MyBase.New("RSSGUID")
		Validate()
	End Sub

	''' <summary>
	''' Same as the parameterless constructor but also attaches the given cache manager to the base
	''' Cache before validation.
	''' </summary>
	Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager) 
		MyBase.New("RSSGUID")
		Cache = aCache
		Validate()
	End Sub

	''' <summary>
	''' Fields are set directly, so constructing with values raises no PropertyChange and leaves the
	''' object not dirty.
	''' </summary>
	Public Sub New( _
	ByVal IDRSSGUID As Integer, _
	ByVal rssType As Integer, _
	ByVal rssItemID As Integer, _
	ByVal rssGUID As String, _
	ByVal LastUpdated As Date) 
		MyBase.New("RSSGUID")
		_IDRSSGUID = IDRSSGUID
		_rssType = rssType
		_rssItemID = rssItemID
		_rssGUID = rssGUID
		_LastUpdated = LastUpdated
		Validate()
	End Sub

	''' <summary>
	''' Reloads all five fields on an existing instance without change notification or dirty
	''' marking; FromDataSet uses it to fill each new array element.
	''' </summary>
	Public Sub Fill( _
	ByVal IDRSSGUID As Integer, _
	ByVal rssType As Integer, _
	ByVal rssItemID As Integer, _
	ByVal rssGUID As String, _
	ByVal LastUpdated As Date)
		_IDRSSGUID = IDRSSGUID
		_rssType = rssType
		_rssItemID = rssItemID
		_rssGUID = rssGUID
		_LastUpdated = LastUpdated
		Validate()
	End Sub

	''' <summary>
	''' Returns only the numeric key as text, e.g. an ID of 42 gives "42".
	''' </summary>
	Public Overloads Function ToString() As String
		Return _IDRSSGUID.ToString
	End Function

	''' <summary>
	''' Equality needs the exact same runtime type and then compares only the ID, so two records
	''' with ID 7 but different GUIDs are equal.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean 
		Dim Compare As RSSGUID
		If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
			Return False
		Else
			Compare = CType(obj, RSSGUID)
			Return Compare.IDRSSGUID = IDRSSGUID
		End If
	End Function

	'**********************************************************************
	' Property         : IDRSSGUID
	'**********************************************************************
	' Description      : Integer value stating RSSGUID  ID
	'**********************************************************************
	<XmlIgnore(), _
	   Browsable(False)> _
	   Overrides Property [ID]() As Integer
		Get
			Return _IDRSSGUID
		End Get
		Set (ByVal Value As Integer)
			' Setting the same value is a no-op, so no PropertyChange is raised and the dirty flag
			' is left alone.
			If Value <> _IDRSSGUID Then
				Dim cancel As Boolean
				' The change is applied only if cancel is still False after PropertyChange
				' returns, letting handlers veto the new ID.
				PropertyChange(Me, "IDRSSGUID", Value, _IDRSSGUID, cancel)
				If Not cancel Then
					_IsDirty = True
					_IDRSSGUID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("IDRSSGUID"), _
	   Description("The unique id assigned to the record")> _
	  Public Property IDRSSGUID() As Integer
		Get
			Return _IDRSSGUID
		End Get
		Set (ByVal Value As Integer)
			' Delegates to the ID setter so the notification, veto and dirty marking happen in one
			' place for both key properties.
			ID = Value
		End Set
	End Property

	'**********************************************************************
	' Property         : rssType
	'**********************************************************************
	' Description      : Integer value stating RSSGUID  rssType
	'**********************************************************************
	<XmlAttribute("rssType"), _
	   Description("")> _
	  Public Property rssType() As Integer
		Get
			Return _rssType
		End Get
		Set (ByVal Value As Integer)
			' Same pattern as the ID setter: skip equal values, ask PropertyChange, then mark
			' dirty and store only when not cancelled.
			If Value <> _rssType Then
				Dim cancel As Boolean
				PropertyChange(Me, "rssType", Value, _rssType, cancel)
				If Not cancel Then
					_IsDirty = True
					_rssType = Value
					Validate()
				End If
			End If
		End Set
	End Property

	'**********************************************************************
	' Property         : rssItemID
	'**********************************************************************
	' Description      : Integer value stating RSSGUID  rssItemID
	'**********************************************************************
	<XmlAttribute("rssItemID"), _
	   Description("")> _
	  Public Property rssItemID() As Integer
		Get
			Return _rssItemID
		End Get
		Set (ByVal Value As Integer)
			' Identical veto-and-dirty pattern; the name passed to PropertyChange matches the
			' property name.
			If Value <> _rssItemID Then
				Dim cancel As Boolean
				PropertyChange(Me, "rssItemID", Value, _rssItemID, cancel)
				If Not cancel Then
					_IsDirty = True
					_rssItemID = Value
					Validate()
				End If
			End If
		End Set
	End Property

	'**********************************************************************
	' Property         : rssGUID
	'**********************************************************************
	' Description      : String value stating RSSGUID  rssGUID
	'**********************************************************************
	<XmlAttribute("rssGUID"), _
	   Description("")> _
	  Public Property rssGUID() As String
		Get
			Return _rssGUID
		End Get
		Set (ByVal Value As String)
			' String comparison uses the VB <> operator, so under its text rules Nothing and an
			' empty string compare equal and no change is raised between them.
			If Value <> _rssGUID Then
				Dim cancel As Boolean
				PropertyChange(Me, "rssGUID", Value, _rssGUID, cancel)
				If Not cancel Then
					_IsDirty = True
					_rssGUID = Value
					Validate()
				End If
			End If
		End Set
	End Property

	'**********************************************************************
	' Property         : LastUpdated
	'**********************************************************************
	' Description      : Date value stating RSSGUID  last updated
	'**********************************************************************
	<XmlAttribute("LastUpdated"), _
	   Description("The last time the record was updated")> _
	  Public Property LastUpdated() As Date
		Get
			Return _LastUpdated
		End Get
		Set (ByVal Value As Date)
			' Same veto-and-dirty pattern for the timestamp; a value equal to the current one does
			' nothing.
			If Value <> _LastUpdated Then
				Dim cancel As Boolean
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
	''' With no array, returns a one-row DataSet from this instance; with an array, returns one row
	''' per element and ignores this instance. An empty array yields a table with no rows. Any
	''' failure is published and Nothing is returned.
	''' </summary>
	Public Overloads Function ToDataSet(Optional ByRef objRSSGUID() As RSSGUID = Nothing) As DataSet
		Dim ds As DataSet
		Dim currentRow As DataRow
		Try
			' CreateDataset supplies the table layout and primary key; if it fails, control falls
			' through to the final Return Nothing.
			If CreateDataset(ds) Then
				If objRSSGUID Is Nothing Then
					' Create a new row object 
					currentRow = ds.Tables("RSSGUID").NewRow
					' set the primary key
					currentRow("IDRSSGUID") = _IDRSSGUID
					currentRow("rssType") = _rssType
					currentRow("rssItemID") = _rssItemID
					currentRow("rssGUID") = _rssGUID
					currentRow("LastUpdated") = _LastUpdated
					' Add row to the table
					ds.Tables("RSSGUID").Rows.Add(currentRow)
				Else
					' Create a new row object 
					Dim RSSGUID As RSSGUID
					' Because IDRSSGUID is the table's primary key, two elements with the same ID
					' make Rows.Add throw, and the whole call returns Nothing.
					For Each RSSGUID In objRSSGUID
						currentRow = ds.Tables("RSSGUID").NewRow
						' set the primary key
						currentRow("IDRSSGUID") = RSSGUID.ID
						currentRow("rssType") = RSSGUID.rssType
						currentRow("rssItemID") = RSSGUID.rssItemID
						currentRow("rssGUID") = RSSGUID.rssGUID
						currentRow("LastUpdated") = RSSGUID.LastUpdated
						' Add row to the table
						ds.Tables("RSSGUID").Rows.Add(currentRow)
					Next
				End If

				Return ds
			End If
		Catch ex As Exception
			ExceptionManager.Publish(ex)
		End Try
		' Reached both when CreateDataset fails and after an exception, so callers see Nothing in
		' either case.
		Return Nothing
	End Function

	''' <summary>
	''' Loads from the table at TableIndex: with no array it copies the first row into this
	''' instance; with any array passed, even an empty one, it replaces that array with one new
	''' object per row.
	''' </summary>
	Public Overloads Function FromDataSet(ByRef dsRSSGUID As DataSet, Optional ByRef objRSSGUID() As RSSGUID = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
		Dim RSSGUIDView As DataView
		Dim Rowx As DataRowView
		Dim Counter As Integer
		Dim success As Boolean = True
		If dsRSSGUID Is Nothing Then
			Return False
		End If
		Try

			' A DataView over the table gives the rows in view order, which decides which row
			' counts as first and the order of array elements.
			RSSGUIDView = New DataView(dsRSSGUID.Tables(TableIndex))
			If RSSGUIDView.Count > 0 Then
				Counter = 0
				If objRSSGUID Is Nothing Then
					Rowx = RSSGUIDView.Item(0)
					' Direct field writes, so loading a single row raises no PropertyChange and
					' leaves the dirty flag unchanged; a DBNull in any column makes the cast throw
					' and the call return False.
					_IDRSSGUID = CType(Rowx("IDRSSGUID"), Integer)
					_rssType = CType(Rowx("rssType"), Integer)
					_rssItemID = CType(Rowx("rssItemID"), Integer)
					_rssGUID = CType(Rowx("rssGUID"), String)
					_LastUpdated = CType(Rowx("LastUpdated"), Date)
				Else
					' ReDim resizes to the row count, e.g. three rows give indices 0 to 2, and
					' discards whatever the caller's array held.
					ReDim objRSSGUID(RSSGUIDView.Count - 1)
					For Each Rowx In RSSGUIDView
						objRSSGUID(Counter) = New RSSGUID
						objRSSGUID(Counter).Fill(CType(Rowx("IDRSSGUID"), Integer), CType(Rowx("rssType"), Integer), CType(Rowx("rssItemID"), Integer), CType(Rowx("rssGUID"), String), CType(Rowx("LastUpdated"), Date))
						Counter = Counter + 1
					Next
				End If
			Else
				' An empty table clears the caller's array and reports False, even though no error
				' happened.
				objRSSGUID = Nothing
				success = False
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
			Return False
		End Try
		Return success
	End Function

	''' <summary>
	''' Builds a new DataSet with one table named RSSGUID whose columns share the property names,
	''' and makes IDRSSGUID its primary key. The ByRef argument always receives a new DataSet before
	''' any failure can occur; on failure the error is published and False is returned.
	''' </summary>
	Public Function CreateDataset(ByRef dsRSSGUID As DataSet) As Boolean
		Dim success As Boolean = True
		Try
			dsRSSGUID = New DataSet
			Dim currentTable As DataTable
			currentTable = dsRSSGUID.Tables.Add("RSSGUID")
			'Add columns to the table
			Dim TableColumn0 As DataColumn
			TableColumn0 = currentTable.Columns.Add("IDRSSGUID", Type.GetType("System.Int32"))
			currentTable.Columns.Add("rssType", Type.GetType("System.Int32"))
			currentTable.Columns.Add("rssItemID", Type.GetType("System.Int32"))
			currentTable.Columns.Add("rssGUID", Type.GetType("System.String"))
			currentTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
			' The primary key enforces unique IDs in this table and lets rows be found by ID.
			currentTable.PrimaryKey = New DataColumn() {TableColumn0}

		Catch ex As Exception
			ExceptionManager.Publish(ex)
			success = False
		End Try
		Return success
	End Function

	'**********************************************************************
	' Function         : ToPropertyBag
	'**********************************************************************
	' Description      : This function is used to get all values for all properties.
	'**********************************************************************
	'**********************************************************************
	' Property         : DisplayProperty
	'**********************************************************************
	' Description      : A String value stating the default display property.
	'**********************************************************************
	'**********************************************************************
	' Property         : DefaultProperty
	'**********************************************************************
	' Description      : A String value stating the actual value property
	'**********************************************************************

	Overloads Function ToPropertyBag(Optional ByRef objRSSGUID As RSSGUID = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
			' CreatePropertyBag assigns the new bag to the function's return variable through its
			' ByRef argument; a Nothing result means it failed and ends the call.
			If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			' Values come from this instance unless another object is passed, in which case only
			' that object is read.
			If objRSSGUID Is Nothing Then
				ToPropertyBag.Properties.Item("IDRSSGUID").InitializeValues(_IDRSSGUID)
				ToPropertyBag.Properties.Item("rssType").InitializeValues(_rssType)
				ToPropertyBag.Properties.Item("rssItemID").InitializeValues(_rssItemID)
				ToPropertyBag.Properties.Item("rssGUID").InitializeValues(_rssGUID)
				ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
			Else
				ToPropertyBag.Properties.Item("IDRSSGUID").InitializeValues(objRSSGUID.IDRSSGUID)
				ToPropertyBag.Properties.Item("rssType").InitializeValues(objRSSGUID.rssType)
				ToPropertyBag.Properties.Item("rssItemID").InitializeValues(objRSSGUID.rssItemID)
				ToPropertyBag.Properties.Item("rssGUID").InitializeValues(objRSSGUID.rssGUID)
				ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objRSSGUID.LastUpdated)
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
			ToPropertyBag = Nothing
		End Try
	End Function

	''' <summary>
	''' Fills a bag from row RowIndex of table TableIndex. If RowIndex is past the end, the bag
	''' keeps its property definitions but no values, e.g. two rows and RowIndex 2 gives an unfilled
	''' bag.
	''' </summary>
	Overloads Function ToPropertyBag(ByRef dsRSSGUID As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Dim rowx As DataRowView
		Dim success As Boolean = True
		If dsRSSGUID Is Nothing Then
			' A missing DataSet still yields a bag with definitions but no values, built with the
			' default display settings because DefaultProperty and DisplayProperty are not passed
			' on.
			Return CreatePropertyBag(ToPropertyBag)
		End If
		Try
			If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

			Dim RSSGUIDView As DataView
			RSSGUIDView = New DataView(dsRSSGUID.Tables(TableIndex))
			If RSSGUIDView.Count > RowIndex Then
				rowx = RSSGUIDView.Item(RowIndex)
				ToPropertyBag.Properties.Item("IDRSSGUID").InitializeValues(rowx("IDRSSGUID"))
				ToPropertyBag.Properties.Item("rssType").InitializeValues(rowx("rssType"))
				ToPropertyBag.Properties.Item("rssItemID").InitializeValues(rowx("rssItemID"))
				ToPropertyBag.Properties.Item("rssGUID").InitializeValues(rowx("rssGUID"))
				ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(rowx("LastUpdated"))
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
			ToPropertyBag = Nothing
		End Try
	End Function
	''' <summary>
	''' Same row selection as the DataSet ToPropertyBag, but the bag comes from CreatePreviewBag
	''' with the whole bag set read-only.
	''' </summary>
	Function ToPreviewBag(ByRef dsRSSGUID As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Dim rowx As DataRowView
		Dim success As Boolean = True
		If dsRSSGUID Is Nothing Then
			' With no DataSet this returns a bag from CreatePropertyBag, so it is not marked
			' read-only like the preview bags built below.
			Return CreatePropertyBag(ToPreviewBag)
		End If

		Try
			If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim RSSGUIDView As DataView
			RSSGUIDView = New DataView(dsRSSGUID.Tables(TableIndex))
			If RSSGUIDView.Count > RowIndex Then
				rowx = RSSGUIDView.Item(RowIndex)
				ToPreviewBag.Properties.Item("IDRSSGUID").InitializeValues(rowx("IDRSSGUID"))
				ToPreviewBag.Properties.Item("rssType").InitializeValues(rowx("rssType"))
				ToPreviewBag.Properties.Item("rssItemID").InitializeValues(rowx("rssItemID"))
				ToPreviewBag.Properties.Item("rssGUID").InitializeValues(rowx("rssGUID"))
				ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(rowx("LastUpdated"))
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
			ToPreviewBag = Nothing
		End Try
	End Function

	''' <summary>
	''' Builds one read-only preview bag per row and returns them as Hashtable keys. Each value is
	''' the matching aHash entry's value when aHash holds the row's ID, otherwise the raw ID. A
	''' missing DataSet gives an empty table.
	''' </summary>
	Public Function ToPreviewBags(ByRef dsRSSGUID As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		Dim tempHash As New Hashtable
		Dim rowx As DataRowView
		Dim bag As beldaVan.Core.Support.PropertyBag
		If dsRSSGUID Is Nothing Then
			Return tempHash
		End If
		Try
			Dim RSSGUIDView As DataView
			RSSGUIDView = New DataView(dsRSSGUID.Tables(TableIndex))

			For Each rowx In RSSGUIDView
				' If a preview bag cannot be built, the call returns Nothing instead of the partly
				' filled Hashtable.
				If CreatePreviewBag(bag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				bag.Properties.Item("IDRSSGUID").InitializeValues(rowx("IDRSSGUID"))
				bag.Properties.Item("rssType").InitializeValues(rowx("rssType"))
				bag.Properties.Item("rssItemID").InitializeValues(rowx("rssItemID"))
				bag.Properties.Item("rssGUID").InitializeValues(rowx("rssGUID"))
				bag.Properties.Item("LastUpdated").InitializeValues(rowx("LastUpdated"))
				If Not aHash Is Nothing Then
					' The aHash lookup uses the ID converted to a string, so an ID of 42 is looked
					' up under the key "42".
					If aHash.ContainsKey(CType(rowx("IDRSSGUID"), String)) Then
						tempHash.Add(bag, aHash.Items(CType(rowx("IDRSSGUID"), String)).value)
					Else
						tempHash.Add(bag, rowx("IDRSSGUID"))
					End If
				Else
					tempHash.Add(bag, rowx("IDRSSGUID"))
				End If
			Next
		Catch ex As Exception
			ExceptionManager.Publish(ex)
			' After any exception the partial results are dropped and an empty Hashtable is
			' returned.
			tempHash = New Hashtable
		End Try
		Return tempHash
	End Function

	'**********************************************************************
	' Function         : FromPropertyBag
	'**********************************************************************
	' Description      : This function is used to set the current values 
	'                    of properties.
	'**********************************************************************
	Public Function FromPropertyBag(ByRef pbRSSGUID As beldaVan.Core.Support.PropertyBag, Optional ByRef objRSSGUID As RSSGUID = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
		Dim success As Boolean = True
		If pbRSSGUID Is Nothing Then
			Return False
		End If
		Try
			' With CreateIfNothing set and no object passed, a new RSSGUID is created and handed
			' back through the ByRef argument, so this instance is left untouched.
			If CreateIfNothing And objRSSGUID Is Nothing Then objRSSGUID = New RSSGUID
			If objRSSGUID Is Nothing Then
				' Writing into this instance goes straight to the fields, so no PropertyChange is
				' raised and the dirty flag is not set.
				_IDRSSGUID = pbRSSGUID.Properties.Item("IDRSSGUID").RawValue.ToInt32
				' With Option Strict Off, the Value is converted to the field's type when
				' assigned, and an unconvertible value throws and makes the call return False.
				_rssType = pbRSSGUID.Properties.Item("rssType").Value
				_rssItemID = pbRSSGUID.Properties.Item("rssItemID").RawValue.ToInt32
				_rssGUID = pbRSSGUID.Properties.Item("rssGUID").Value
				_LastUpdated = pbRSSGUID.Properties.Item("LastUpdated").Value
			Else
				' Writing into another object goes through its public setters, so each changed
				' value raises PropertyChange there, can be vetoed, and marks that object dirty.
				objRSSGUID.IDRSSGUID = pbRSSGUID.Properties.Item("IDRSSGUID").RawValue.ToInt32
				objRSSGUID.rssType = pbRSSGUID.Properties.Item("rssType").Value
				objRSSGUID.rssItemID = pbRSSGUID.Properties.Item("rssItemID").RawValue.ToInt32
				objRSSGUID.rssGUID = pbRSSGUID.Properties.Item("rssGUID").Value
				objRSSGUID.LastUpdated = pbRSSGUID.Properties.Item("LastUpdated").Value
			End If

		Catch ex As Exception
			ExceptionManager.Publish(ex)
			Return False
		End Try
		Return success
	End Function
	''' <summary>
	''' Creates a fresh bag with five property specs in a fixed order: ID (read-only), rssType,
	''' rssItemID, rssGUID as a text spec, and LastUpdated. The ByRef argument and the return value
	''' are the same bag, or Nothing after a published failure.
	''' </summary>
	Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
			pbBag = New beldaVan.Core.Support.PropertyBag
			Dim tempProperty As beldaVan.Core.Support.PropertySpec
			Dim showOnly As beldaVan.Core.Support.PropertyTextSpec
			' Title, category and description are read from the Properties entries, so every key
			' used here must have been added in LoadProperties.
			tempProperty = New beldaVan.Core.Support.PropertySpec("IDRSSGUID", Me.Properties("IDRSSGUID").Title, GetType(System.Int32), Me.Properties("IDRSSGUID").Category, Me.Properties("IDRSSGUID").Description)
			tempProperty.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			' The default property falls back to the ID when the caller gives none; the display
			' property is taken as given, even when it is Nothing.
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDRSSGUID"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If

			pbBag.Properties.Add(tempProperty)
			tempProperty = New beldaVan.Core.Support.PropertySpec("rssType", Me.Properties("rssType").Title, GetType(System.Int32), Me.Properties("rssType").Category, Me.Properties("rssType").Description)
			pbBag.Properties.Add(tempProperty)
			tempProperty = New beldaVan.Core.Support.PropertySpec("rssItemID", Me.Properties("rssItemID").Title, GetType(System.Int32), Me.Properties("rssItemID").Category, Me.Properties("rssItemID").Description)
			pbBag.Properties.Add(tempProperty)
			showOnly = New beldaVan.Core.Support.PropertyTextSpec("rssGUID", Me.Properties("rssGUID").Title, GetType(System.String), Me.Properties("rssGUID").Category, Me.Properties("rssGUID").Description, True)
				pbBag.Properties.Add(showOnly)
			tempProperty = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
			pbBag.Properties.Add(tempProperty)
		Catch ex As Exception
			ExceptionManager.Publish(ex)
			pbBag = Nothing
		End Try
		Return pbBag
	End Function
	''' <summary>
	''' Builds the same five specs as CreatePropertyBag, then sets the read-only flag of the whole
	''' bag; the two spec lists must be kept in step.
	''' </summary>
	Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
		Try
			pbBag = New beldaVan.Core.Support.PropertyBag
			Dim tempProperty As beldaVan.Core.Support.PropertySpec
			Dim showOnly As beldaVan.Core.Support.PropertyTextSpec
			tempProperty = New beldaVan.Core.Support.PropertySpec("IDRSSGUID", Me.Properties("IDRSSGUID").Title, GetType(System.Int32), Me.Properties("IDRSSGUID").Category, Me.Properties("IDRSSGUID").Description)
			tempProperty.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDRSSGUID"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If

			pbBag.Properties.Add(tempProperty)
			tempProperty = New beldaVan.Core.Support.PropertySpec("rssType", Me.Properties("rssType").Title, GetType(System.Int32), Me.Properties("rssType").Category, Me.Properties("rssType").Description)
			pbBag.Properties.Add(tempProperty)
			tempProperty = New beldaVan.Core.Support.PropertySpec("rssItemID", Me.Properties("rssItemID").Title, GetType(System.Int32), Me.Properties("rssItemID").Category, Me.Properties("rssItemID").Description)
			pbBag.Properties.Add(tempProperty)
			showOnly = New beldaVan.Core.Support.PropertyTextSpec("rssGUID", Me.Properties("rssGUID").Title, GetType(System.String), Me.Properties("rssGUID").Category, Me.Properties("rssGUID").Description, True)
				pbBag.Properties.Add(showOnly)
			tempProperty = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
			pbBag.Properties.Add(tempProperty)
			' Applied last, after all specs are added, so the flag covers the complete bag; by
			' default the preview is read-only.
			pbBag.IsReadOnly = IsReadOnly
		Catch ex As Exception
			ExceptionManager.Publish(ex)
			pbBag = Nothing
		End Try
		Return pbBag
	End Function

	''' <summary>
	''' Registers the property metadata that both bag builders look up by name; only LastUpdated
	''' gets a title, description and category here.
	''' </summary>
	Protected Overrides Sub LoadProperties() 
		Properties.Add("IDRSSGUID", New beldaVan.Core.Support.PropertyDefinition("IDRSSGUID")) 
		Properties.Add("rssType", New beldaVan.Core.Support.PropertyDefinition("rssType")) 
		Properties.Add("rssItemID", New beldaVan.Core.Support.PropertyDefinition("rssItemID")) 
		Properties.Add("rssGUID", New beldaVan.Core.Support.PropertyDefinition("rssGUID")) 
		Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous")) 
	End Sub

#Region " IConvertible Implementation "
	Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
		Return TypeCode.Object
	End Function

	''' <summary>
	''' True only for a positive ID, so 0 and negative IDs both convert to False.
	''' </summary>
	Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
		If _IDRSSGUID > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
		' CType converts the ID to a Byte, so with VB's default integer overflow checks an ID
		' above 255 or below 0 raises an OverflowException.
		Return CType(_IDRSSGUID, Byte)
	End Function

	Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
		' Convert.ToChar treats the ID as a character code and throws OverflowException for values
		' outside 0 to 65535.
		Return Convert.ToChar(_IDRSSGUID)
	End Function

	Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
		' The only conversion that does not use the ID: it returns the last-updated timestamp
		' instead.
		Return _LastUpdated
	End Function

	Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
		Return CType(_IDRSSGUID, Decimal)
	End Function

	Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
		Return CType(_IDRSSGUID, Double)
	End Function

	Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
		' Narrows to Short, so IDs outside the Int16 range raise an overflow under the default
		' checks.
		Return CType(_IDRSSGUID, Int16)
	End Function

	Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
		Return _IDRSSGUID
	End Function

	Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
		Return CType(_IDRSSGUID, Int64)
	End Function

	Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
		' Narrows to SByte, so only IDs from -128 to 127 convert without overflow under the
		' default checks.
		Return CType(_IDRSSGUID, SByte)
	End Function

	Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
		Return CType(_IDRSSGUID, Single)
	End Function

	Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
		Return Convert.ToString(_IDRSSGUID)
	End Function

	''' <summary>
	''' Delegates to Convert.ChangeType on the ID and ignores the provider, so the target type must
	''' be one an Integer can convert to.
	''' </summary>
	Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
		Return Convert.ChangeType(_IDRSSGUID, conversionType)
	End Function

	Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
		' Unsigned targets reject negative IDs, raising an overflow under the default checks.
		Return CType(_IDRSSGUID, UInt16)
	End Function

	Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
		Return CType(_IDRSSGUID, UInt32)
	End Function

	Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
		Return CType(_IDRSSGUID, UInt64)
	End Function
#End Region

End Class
End Namespace
