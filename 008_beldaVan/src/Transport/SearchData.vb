' Holds one search-data record: a text data block tied to a search page, with a sort position, a
' release status and a last-update time, all keyed by an integer ID. Values come in through the
' constructors, Fill, the property setters, FromDataSet and FromPropertyBag, and go out through
' ToDataSet, ToPropertyBag, ToPreviewBag and ToPreviewBags. The DataSet and bag methods first
' build an empty schema with CreateDataset, CreatePropertyBag or CreatePreviewBag, then copy the
' six fields into it under the same column and property names. The bag schemas take their titles,
' categories and descriptions from the Properties entries that LoadProperties registers. Each
' conversion method either raises the error through RaiseError or publishes it through
' ExceptionManager, depending on ThrowErrors, and then returns a failure value instead of
' throwing.
Imports System.ComponentModel
Imports System.Web
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

	' ************************************************************************************************
	' class: SearchData
	<Serializable(), XmlRoot("SearchData")> Public Class SearchData
		Inherits Base
		Implements IConvertible

		''' <summary>
		''' Record key. ID, equality, ToString and every IConvertible conversion except ToDateTime
		''' are derived from this value.
		''' </summary>
		Private _IDSearchData As Integer = 0
		Private _SearchPageID As Integer = 0
		Private _DataBlock As String = ""
		Private _Sort As Integer = 0
		Private _Release As Integer = 0
		''' <summary>
		''' Starts at the local time of construction, so a new instance carries that time until
		''' Fill, a setter or a load replaces it.
		''' </summary>
		Private _LastUpdated As Date = Now

		' ********************************************************************************************
		Public Overrides Sub Validate()
			' No field is checked, so every constructor, Fill and setter leaves the object marked
			' valid whatever values were stored.
			_Valid = True
		End Sub

		' constructors
		Public Sub New()
			MyBase.New("SearchData")
			Validate()
		End Sub

		''' <summary>
		''' Only this constructor assigns Cache; the other constructors leave it as Base sets it.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("SearchData")
			Me.Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Fields are written directly, so no PropertyChange notification is sent and the dirty
		''' flag is not set for these starting values.
		''' </summary>
		Public Sub New(ByVal IDSearchData As Integer, _
		 ByVal SearchPageID As Integer, _
		 ByVal DataBlock As String, _
		 ByVal Sort As Integer, _
		 ByVal Release As Integer, _
		 ByVal LastUpdated As Date)
			MyBase.New("SearchData")
			_IDSearchData = IDSearchData
			_SearchPageID = SearchPageID
			_DataBlock = DataBlock
			_Sort = Sort
			_Release = Release
			_LastUpdated = LastUpdated
			Validate()
		End Sub

		' ********************************************************************************************
		' Methods
		' ********************************************************************************************
		Public Sub Fill(ByVal IDSearchData As Integer, _
		 ByVal SearchPageID As Integer, _
		 ByVal DataBlock As String, _
		 ByVal Sort As Integer, _
		 ByVal Release As Integer, _
		 ByVal LastUpdated As Date)
			' Like the full constructor, Fill bypasses the property setters: no change
			' notification, no cancel and no dirty flag. FromDataSet relies on this to populate
			' fresh instances quietly.
			_IDSearchData = IDSearchData
			_SearchPageID = SearchPageID
			_DataBlock = DataBlock
			_Sort = Sort
			_Release = Release
			_LastUpdated = LastUpdated
			Validate()
		End Sub


		Overloads Function ToString() As String
			' The record's string form is just its ID; an ID of 42 gives "42".
			Return _IDSearchData.ToString()
		End Function

		Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
			' Equality requires the exact same runtime type, so an instance of a derived type
			' never equals a SearchData even with the same ID.
			If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
				Return False
			End If

			' Only the ID is compared; two records with ID 5 are equal even if their data blocks
			' differ.
			Return CType(obj, SearchData).IDSearchData = IDSearchData
		End Function

		' ********************************************************************************************
		' Properties
		' ********************************************************************************************

		' base ID
		<XmlIgnore> <Browsable(False)> _
		Public Overrides Property ID() As Integer
			Get
				Return _IDSearchData
			End Get
			Set(ByVal Value As Integer)
				' Shared setter pattern: assigning the current value does nothing. Otherwise
				' PropertyChange receives the new and old values and may set Cancel to veto. Only
				' an accepted change marks the object dirty and revalidates.
				If Not Value = _IDSearchData Then
					Dim Cancel As Boolean = False
					' The change is reported as "IDSearchData" rather than "ID", so listeners see
					' one name whichever of the two properties was assigned.
					PropertyChange(Me, "IDSearchData", Value, _IDSearchData, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_IDSearchData = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<Description("The unique id assigned to the record")> _
		<XmlAttribute("IDSearchData")> _
		Public Property IDSearchData() As Integer
			Get
				Return _IDSearchData
			End Get
			Set(ByVal Value As Integer)
				' Routes through ID so both properties share one change, cancel and dirty path.
				ID = Value
			End Set
		End Property

		<XmlAttribute("SearchPageID")> _
		<Description("")> _
		Public Property SearchPageID() As Integer
			Get
				Return _SearchPageID
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _SearchPageID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "SearchPageID", Value, _SearchPageID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_SearchPageID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("DataBlock")> _
		<Description("")> _
		Public Property DataBlock() As String
			Get
				Return _DataBlock
			End Get
			Set(ByVal Value As String)
				' VB string equality treats Nothing and "" as equal, so replacing an empty data
				' block with Nothing counts as no change and raises no notification.
				If Not Value = _DataBlock Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "DataBlock", Value, _DataBlock, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_DataBlock = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("Sort")> _
		<Description("")> _
		Public Property Sort() As Integer
			Get
				Return _Sort
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _Sort Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "Sort", Value, _Sort, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_Sort = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("Release")> _
		<Description("")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _Release Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "Release", Value, _Release, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_Release = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<Description("The last time the record was updated")> _
		 <XmlAttribute("LastUpdated")> _
		 Public Property LastUpdated() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
				' Dates are compared to the tick, so a value differing only by milliseconds still
				' counts as a change.
				If Not Value = _LastUpdated Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_LastUpdated = Value
						Validate()
					End If
				End If
			End Set
		End Property

		' ********************************************************************************************
		' function: ToDataSet
		' parameters: Optional ByRef objSearchData As SearchData() = Nothing
		' returns: Sytem.Data.DataSet
		'
		' summary: Creates a DataSet object with a SearchData table and fill it with the values
		'           from the given objects. If no array is passed, the table holds this object's values.
		'

		Overloads Function ToDataSet(Optional ByRef objSearchData As SearchData() = Nothing) As DataSet
			Dim objSearchData_ As SearchData
			Dim dsSearchData As DataSet
			Dim drSearchData As DataRow
			Try

				' If the schema cannot be built and ThrowErrors is off, control falls through to
				' the final Return Nothing.
				If CreateDataset(dsSearchData) Then
					' With no array, the table gets exactly one row built from this instance's own
					' fields.
					If objSearchData Is Nothing Then

						drSearchData = dsSearchData.Tables("SearchData").NewRow()
						drSearchData("IDSearchData") = _IDSearchData
						drSearchData("SearchPageID") = _SearchPageID
						drSearchData("DataBlock") = _DataBlock
						drSearchData("Sort") = _Sort
						drSearchData("Release") = _Release
						drSearchData("LastUpdated") = _LastUpdated
						dsSearchData.Tables("SearchData").Rows.Add(drSearchData)

					Else
						' One row per array element, read through the public properties. An empty
						' array yields a DataSet whose table has no rows. Two elements with the
						' same ID break the primary key set in CreateDataset; the exception is
						' handled below and the method returns Nothing.
						For Each objSearchData_ In objSearchData

							drSearchData = dsSearchData.Tables("SearchData").NewRow()
							drSearchData("IDSearchData") = objSearchData_.ID
							drSearchData("SearchPageID") = objSearchData_.SearchPageID
							drSearchData("DataBlock") = objSearchData_.DataBlock
							drSearchData("Sort") = objSearchData_.Sort
							drSearchData("Release") = objSearchData_.Release
							drSearchData("LastUpdated") = objSearchData_.LastUpdated
							dsSearchData.Tables("SearchData").Rows.Add(drSearchData)

						Next
					End If

					Return dsSearchData
				End If

			Catch Exp As Exception
				' The error is either raised or published, never both. In both cases the method
				' then returns Nothing.
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

			End Try

			Return Nothing
		End Function

		Overloads Function FromDataSet(ByRef dsSearchData As DataSet, Optional ByRef objSearchData As SearchData() = Nothing, _
		 Optional ByVal TableIndex As Integer = 0) As Boolean
			Dim FoundAtLeastOne As Boolean = True
			Dim drvSearchData As DataRowView
			Dim Index As Integer
			' A missing DataSet returns False at once and leaves the caller's array unchanged.
			If dsSearchData Is Nothing Then Return False

			Try
				' TableIndex picks the table by position; an index out of range throws and is
				' handled below. The DataView keeps the table's row order and skips deleted rows.
				Dim dvSearchData = New DataView(dsSearchData.Tables(TableIndex))
				If dvSearchData.Count > 0 Then
					Index = 0
					If objSearchData Is Nothing Then
						' Only the first visible row is loaded into this instance; any further
						' rows are ignored. The values are written straight to the fields, so the
						' object is not marked dirty.
						drvSearchData = dvSearchData(0)
						' A DBNull or mistyped column makes the conversion throw. Fields assigned
						' before that point keep their new values.
						_IDSearchData = drvSearchData("IDSearchData")
						_SearchPageID = drvSearchData("SearchPageID")
						_DataBlock = drvSearchData("DataBlock")
						_Sort = drvSearchData("Sort")
						_Release = drvSearchData("Release")
						_LastUpdated = drvSearchData("LastUpdated")
					Else

						' The caller's array is replaced, not extended, and sized to the row
						' count: three rows give indices 0 to 2.
						ReDim objSearchData(dvSearchData.Count - 1)
						For Each drvSearchData In dvSearchData
							objSearchData(Index) = New SearchData()
							objSearchData(Index).Fill(drvSearchData("IDSearchData"), _
							drvSearchData("SearchPageID"), _
							drvSearchData("DataBlock"), _
							drvSearchData("Sort"), _
							drvSearchData("Release"), _
							drvSearchData("LastUpdated"))
							Index = Index + 1
						Next
					End If
				Else
					' An empty table sets the caller's array to Nothing and reports False, so
					' callers can test either one.
					objSearchData = Nothing
					FoundAtLeastOne = False
				End If
			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				' Any failure reports False, even if some array elements or fields were already
				' filled.
				FoundAtLeastOne = False
			End Try

			Return FoundAtLeastOne
		End Function


		''' <summary>
		''' Builds a new DataSet into the ByRef argument, holding a table named "SearchData" with
		''' one typed column per field. The names must match those used by ToDataSet and
		''' FromDataSet. Returns False if construction failed, in which case the argument may hold a
		''' partly built set.
		''' </summary>
		Function CreateDataset(ByRef dsSearchData As DataSet) As Boolean
			Dim Completed As Boolean
			Dim IDSearchDataClm As DataColumn
			Dim tblSearchData As DataTable

			Completed = True

			Try
				dsSearchData = New DataSet
				tblSearchData = dsSearchData.Tables.Add("SearchData")

				IDSearchDataClm = tblSearchData.Columns.Add("IDSearchData", System.Type.GetType("System.Int32"))
				tblSearchData.Columns.Add("SearchPageID", System.Type.GetType("System.Int32"))
				tblSearchData.Columns.Add("DataBlock", System.Type.GetType("System.String"))
				tblSearchData.Columns.Add("Sort", System.Type.GetType("System.Int32"))
				tblSearchData.Columns.Add("Release", System.Type.GetType("System.Int32"))
				tblSearchData.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))

				' Keying the table on IDSearchData rejects duplicate IDs within one DataSet.
				tblSearchData.PrimaryKey = New DataColumn() {IDSearchDataClm}

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				Completed = False
			End Try

			Return Completed

		End Function


		Overloads Function ToPropertyBag(Optional ByRef objSearchData As SearchData = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Dim pbSearchData As beldaVan.Core.Support.PropertyBag
			Try
				' CreatePropertyBag both assigns pbSearchData by reference and returns it; a
				' Nothing result means the schema could not be built.
				If CreatePropertyBag(pbSearchData, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				' Values come from this instance when no object is passed, otherwise from that
				' object's public properties.
				If objSearchData Is Nothing Then
					pbSearchData.Properties("IDSearchData").InitializeValues(_IDSearchData)
					pbSearchData.Properties("SearchPageID").InitializeValues(_SearchPageID)
					pbSearchData.Properties("DataBlock").InitializeValues(_DataBlock)
					pbSearchData.Properties("Sort").InitializeValues(_Sort)
					pbSearchData.Properties("Release").InitializeValues(_Release)
					pbSearchData.Properties("LastUpdated").InitializeValues(_LastUpdated)
				Else
					pbSearchData.Properties("IDSearchData").InitializeValues(objSearchData.IDSearchData)
					pbSearchData.Properties("SearchPageID").InitializeValues(objSearchData.SearchPageID)
					pbSearchData.Properties("DataBlock").InitializeValues(objSearchData.DataBlock)
					pbSearchData.Properties("Sort").InitializeValues(objSearchData.Sort)
					pbSearchData.Properties("Release").InitializeValues(objSearchData.Release)
					pbSearchData.Properties("LastUpdated").InitializeValues(objSearchData.LastUpdated)
				End If

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				' Any failure while copying values discards the bag and returns Nothing.
				pbSearchData = Nothing
			End Try

			Return pbSearchData
		End Function

		Overloads Function ToPropertyBag(ByRef dsSearchData As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Dim Completed As Boolean
			Dim pbSearchData As beldaVan.Core.Support.PropertyBag
			Dim drvSearchData As DataRowView
			' With no DataSet, the bag has a schema and no values. It is built with the default
			' settings, so the given DefaultProperty and DisplayProperty are not applied.
			If dsSearchData Is Nothing Then Return CreatePropertyBag(pbSearchData)

			Completed = True

			Try
				If CreatePropertyBag(pbSearchData, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim dvSearchData = New DataView(dsSearchData.Tables(TableIndex))
				' A RowIndex at or past the row count returns the bag with its schema but no
				' values. A negative index passes this test and then throws, so the call returns
				' Nothing.
				If dvSearchData.Count > RowIndex Then

					drvSearchData = dvSearchData.Item(RowIndex)
					pbSearchData.Properties("IDSearchData").InitializeValues(drvSearchData("IDSearchData"))
					pbSearchData.Properties("SearchPageID").InitializeValues(drvSearchData("SearchPageID"))
					pbSearchData.Properties("DataBlock").InitializeValues(drvSearchData("DataBlock"))
					pbSearchData.Properties("Sort").InitializeValues(drvSearchData("Sort"))
					pbSearchData.Properties("Release").InitializeValues(drvSearchData("Release"))
					pbSearchData.Properties("LastUpdated").InitializeValues(drvSearchData("LastUpdated"))
				End If

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				pbSearchData = Nothing
			End Try

			Return pbSearchData
		End Function

		Overloads Function ToPreviewBag(ByRef dsSearchData As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Dim Completed As Boolean
			Dim pbSearchData As beldaVan.Core.Support.PropertyBag
			Dim drvSearchData As DataRowView
			If dsSearchData Is Nothing Then Return CreatePropertyBag(pbSearchData)

			Completed = True

			Try
				' Same flow as the DataSet overload of ToPropertyBag, except the schema comes from
				' CreatePreviewBag with the bag marked read-only.
				If CreatePreviewBag(pbSearchData, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim dvSearchData = New DataView(dsSearchData.Tables(TableIndex))
				If dvSearchData.Count > RowIndex Then

					drvSearchData = dvSearchData.Item(RowIndex)
					pbSearchData.Properties("IDSearchData").InitializeValues(drvSearchData("IDSearchData"))
					pbSearchData.Properties("SearchPageID").InitializeValues(drvSearchData("SearchPageID"))
					pbSearchData.Properties("DataBlock").InitializeValues(drvSearchData("DataBlock"))
					pbSearchData.Properties("Sort").InitializeValues(drvSearchData("Sort"))
					pbSearchData.Properties("Release").InitializeValues(drvSearchData("Release"))
					pbSearchData.Properties("LastUpdated").InitializeValues(drvSearchData("LastUpdated"))
				End If

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				pbSearchData = Nothing
			End Try

			Return pbSearchData
		End Function

		Function ToPreviewBags(ByRef dsSearchData As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			' Each entry's key is a preview bag and its value is either a mapped value from aHash
			' or the row's raw ID.
			Dim Previews As Hashtable = New Hashtable()
			Dim dvSearchData As DataView
			Dim drvSearchData As DataRowView
			Dim pbSearchData As beldaVan.Core.Support.PropertyBag

			' A missing DataSet gives an empty Hashtable rather than Nothing.
			If dsSearchData Is Nothing Then Return Previews

			Try

				dvSearchData = New DataView(dsSearchData.Tables(TableIndex))
				For Each drvSearchData In dvSearchData
					' A fresh bag is built for each row. If any bag cannot be built, the whole
					' call returns Nothing rather than the entries gathered so far.
					If CreatePreviewBag(pbSearchData, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
					pbSearchData.Properties("IDSearchData").InitializeValues(drvSearchData("IDSearchData"))
					pbSearchData.Properties("SearchPageID").InitializeValues(drvSearchData("SearchPageID"))
					pbSearchData.Properties("DataBlock").InitializeValues(drvSearchData("DataBlock"))
					pbSearchData.Properties("Sort").InitializeValues(drvSearchData("Sort"))
					pbSearchData.Properties("Release").InitializeValues(drvSearchData("Release"))
					pbSearchData.Properties("LastUpdated").InitializeValues(drvSearchData("LastUpdated"))
					' When aHash holds the row's ID, its entry's value is stored instead of the
					' ID. For a row with ID 7, an entry for 7 in aHash supplies the value;
					' otherwise 7 itself is stored.
					If Not aHash Is Nothing AndAlso aHash.ContainsKey(drvSearchData("IDSearchData")) Then
						Previews.Add(pbSearchData, aHash(drvSearchData("IDSearchData")).value)
					Else
						Previews.Add(pbSearchData, drvSearchData("IDSearchData"))
					End If
				Next

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				' On an exception, entries already added are dropped and an empty Hashtable is
				' returned.
				Previews = New Hashtable()
			End Try

			Return Previews
		End Function

		Function FromPropertyBag(ByRef pbSearchData As beldaVan.Core.Support.PropertyBag, Optional ByRef objSearchData As SearchData = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			' A missing bag reports False before anything is changed.
			If pbSearchData Is Nothing Then Return False

			Dim Completed As Boolean
			Completed = True

			Try
				' With CreateIfNothing set and no target, a new instance is created and handed
				' back through the ByRef argument.
				If CreateIfNothing And objSearchData Is Nothing Then
					objSearchData = New SearchData()
				End If

				' With no target object, this instance's fields are written directly, with no
				' change notification or dirty flag.
				If objSearchData Is Nothing Then
					_IDSearchData = pbSearchData.Properties("IDSearchData").Value
					' SearchPageID is read from RawValue and converted with ToInt32, while the
					' other five fields take Value.
					_SearchPageID = pbSearchData.Properties("SearchPageID").RawValue.ToInt32()
					_DataBlock = pbSearchData.Properties("DataBlock").Value
					_Sort = pbSearchData.Properties("Sort").Value
					_Release = pbSearchData.Properties("Release").Value
					_LastUpdated = pbSearchData.Properties("LastUpdated").Value
				Else
					' Writing through the setters means each changed value fires PropertyChange
					' and can be cancelled, and each accepted change marks the target dirty.
					objSearchData.IDSearchData = pbSearchData.Properties("IDSearchData").Value
					objSearchData.SearchPageID = pbSearchData.Properties("SearchPageID").RawValue.ToInt32()
					objSearchData.DataBlock = pbSearchData.Properties("DataBlock").Value
					objSearchData.Sort = pbSearchData.Properties("Sort").Value
					objSearchData.Release = pbSearchData.Properties("Release").Value
					objSearchData.LastUpdated = pbSearchData.Properties("LastUpdated").Value
				End If

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				' Fields assigned before the failing one keep their new values; only the return
				' value signals the failure.
				Completed = False
			End Try

			Return Completed
		End Function


		''' <summary>
		''' Builds an editable bag schema with one spec per field, in a fixed order. Each title,
		''' category and description is looked up in Properties, so every key must have been
		''' registered by LoadProperties.
		''' </summary>
		Overloads Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Try
				pbBag = New beldaVan.Core.Support.PropertyBag

				Dim psIDSearchData As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDSearchData", Properties("IDSearchData").Title, GetType(System.Int32), Properties("IDSearchData").Category, Properties("IDSearchData").Description)
				' The ID spec is read-only, so a bag editor cannot change the record key.
				psIDSearchData.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				' Without an explicit default, the ID is the bag's default property.
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDSearchData"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(psIDSearchData)

				Dim psSearchPageID As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("SearchPageID", Properties("SearchPageID").Title, GetType(System.Int32), Properties("SearchPageID").Category, Properties("SearchPageID").Description)
				pbBag.Properties.Add(psSearchPageID)
				' DataBlock is the only field given a PropertyRoleSpec, constructed with an extra
				' True argument.
				Dim psDataBlock As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DataBlock", Properties("DataBlock").Title, GetType(System.String), Properties("DataBlock").Category, Properties("DataBlock").Description, True)
				pbBag.Properties.Add(psDataBlock)
				Dim psSort As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
				pbBag.Properties.Add(psSort)
				Dim psRelease As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(psRelease)
				Dim psLastUpdated As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(psLastUpdated)

			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				pbBag = Nothing
			End Try

			' The same bag is returned and stored in pbBag; both are Nothing if construction
			' failed.
			Return pbBag
		End Function

		''' <summary>
		''' Builds the same schema as CreatePropertyBag and also sets the bag-level IsReadOnly flag.
		''' It defaults to True; passing False leaves the bag editable, though the ID spec stays
		''' read-only either way.
		''' </summary>
		Overloads Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Try
				pbBag = New beldaVan.Core.Support.PropertyBag

				Dim psIDSearchData As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDSearchData", Properties("IDSearchData").Title, GetType(System.Int32), Properties("IDSearchData").Category, Properties("IDSearchData").Description)
				psIDSearchData.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDSearchData"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(psIDSearchData)

				Dim psSearchPageID As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("SearchPageID", Properties("SearchPageID").Title, GetType(System.Int32), Properties("SearchPageID").Category, Properties("SearchPageID").Description)
				pbBag.Properties.Add(psSearchPageID)
				Dim psDataBlock As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertyRoleSpec("DataBlock", Properties("DataBlock").Title, GetType(System.String), Properties("DataBlock").Category, Properties("DataBlock").Description, True)
				pbBag.Properties.Add(psDataBlock)
				Dim psSort As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
				pbBag.Properties.Add(psSort)
				Dim psRelease As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(psRelease)
				Dim psLastUpdated As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(psLastUpdated)

				' Set only after all specs are added, so the flag is applied to the finished bag.
				pbBag.IsReadOnly = IsReadOnly


			Catch Exp As Exception
				If ThrowErrors Then
					RaiseError(Me, Exp)
				Else
					ExceptionManager.Publish(Exp)
				End If

				pbBag = Nothing
			End Try

			Return pbBag
		End Function

		Protected Overrides Sub LoadProperties()
			' The keys registered here must match exactly the names the bag builders look up. The
			' first three definitions give only a name, while Sort, Release and LastUpdated also
			' supply a title, description and category.
			Properties.Add("IDSearchData", New beldaVan.Core.Support.PropertyDefinition("IDSearchData"))
			Properties.Add("SearchPageID", New beldaVan.Core.Support.PropertyDefinition("SearchPageID"))
			Properties.Add("DataBlock", New beldaVan.Core.Support.PropertyDefinition("DataBlock"))
			Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
			Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		End Sub

		Function GetTypeCode() As TypeCode Implements System.IConvertible.GetTypeCode
			' Reports Object so that Convert does not treat the record as a primitive type.
			Return TypeCode.Object
		End Function


		Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			' True only for a positive ID; an ID of 0 or below gives False.
			If Me._IDSearchData > 0 Then
				Return True
			End If
			Return False
		End Function

		Function ToByte(ByVal provider As IFormatProvider) As Byte Implements System.IConvertible.ToByte
			' Throws OverflowException for IDs outside 0 to 255; an ID of 300 fails.
			Return Convert.ToByte(Me._IDSearchData)
		End Function

		Function ToChar(ByVal provider As IFormatProvider) As Char Implements System.IConvertible.ToChar
			' Throws OverflowException for IDs outside the Char range of 0 to 65535.
			Return Convert.ToChar(Me._IDSearchData)
		End Function

		Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			' The only conversion based on something other than the ID: it returns the last-update
			' time.
			Return Me._LastUpdated
		End Function

		Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return Convert.ToDecimal(Me._IDSearchData)
		End Function

		Function ToDouble(ByVal provider As IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return Convert.ToDouble(Me._IDSearchData)
		End Function

		Function ToInt16(ByVal provider As IFormatProvider) As Short Implements System.IConvertible.ToInt16
			' Throws OverflowException for IDs outside -32768 to 32767.
			Return Convert.ToInt16(Me._IDSearchData)
		End Function

		Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			' Returns the ID as stored, with no conversion.
			Return Me._IDSearchData
		End Function

		Function ToInt64(ByVal provider As IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return Convert.ToInt64(Me._IDSearchData)
		End Function

		Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			' Throws OverflowException for IDs outside -128 to 127.
			Return Convert.ToSByte(Me._IDSearchData)
		End Function

		Function ToSingle(ByVal provider As IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return Convert.ToSingle(Me._IDSearchData)
		End Function

		Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements System.IConvertible.ToString
			' The provider is ignored here as in every conversion; the ID is formatted with
			' default rules.
			Return Convert.ToString(Me._IDSearchData)
		End Function

		Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements System.IConvertible.ToType
			' Converts the ID, not the whole record, to the requested type. A type that Int32
			' cannot convert to throws InvalidCastException.
			Return Convert.ChangeType(Me._IDSearchData, conversionType)
		End Function

		Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			' Throws OverflowException for negative IDs or IDs above 65535.
			Return Convert.ToUInt16(Me._IDSearchData)
		End Function

		Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			' A negative ID throws OverflowException.
			Return Convert.ToUInt32(Me._IDSearchData)
		End Function

		Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			' A negative ID throws OverflowException; any non-negative Integer fits.
			Return Convert.ToUInt64(Me._IDSearchData)
		End Function

	End Class

End Namespace
