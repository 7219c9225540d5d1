' Holds one search relation record (an integer ID, four other integer fields and a last-updated
' timestamp) and moves it between its own fields, ADO.NET DataSets and PropertyBag objects used
' for property-grid style editing. Property setters pass each real change to the inherited
' PropertyChange hook, which can cancel it; an accepted change marks the record dirty and re-runs
' Validate. Bulk loaders such as the full constructor, Fill, FromDataSet and FromPropertyBag
' writing into Me set the fields directly, so they skip the hook and leave the dirty flag alone.
' The PropertyBag builders read titles, descriptions and categories from the Properties collection
' that LoadProperties fills, so both must use the same property names. Every DataSet and
' PropertyBag method catches its own exceptions and either passes them to RaiseError or publishes
' them through ExceptionManager, depending on ThrowErrors.
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Collections
Imports beldaVan.Core.Support
Imports beldaVan.Core
Imports beldaVan.Cache

Namespace Transport
	''' <summary>
	''' Each persisted property carries an XmlAttribute, so XML serialization writes the record as
	''' attributes on a single SearchRelation element; ID is marked XmlIgnore so the key is not
	''' written twice.
	''' </summary>
	<Serializable(),XmlRoot("SearchRelation")> Public Class SearchRelation
		Inherits Base
		Implements IConvertible


#Region " Default Property Validation "
		''' <summary>
		''' Has no field checks: _Valid is set to True unconditionally, so every call in the
		''' constructors, Fill and the setters leaves the record valid whatever values it holds.
		''' </summary>
		Public Overrides Sub Validate() 

			_Valid = True
		End Sub
#End Region

#Region " Constructors "
			Public Sub New()
				MyBase.New("SearchRelation")

				
				Validate() ' Always validate after the constructor
			End Sub
			''' <summary>
			''' Stores the given cache on the instance; the fields keep their defaults, which are
			''' zero for the integers and the construction time for LastUpdated.
			''' </summary>
			Public Sub New(ByRef aCache As CacheManager)
				MyBase.New("SearchRelation")
				Me.Cache = aCache

				Validate() ' Always validate after the constructor
			End Sub
			''' <summary>
			''' Assigns the backing fields directly rather than through the properties, so no
			''' PropertyChange notification fires and the new object is not marked dirty.
			''' </summary>
			Public Sub New(IDSearchRelation As Integer,SearchLinkID As Integer,SearchMatchID As Integer,Sort As Integer,Release As Integer,LastUpdated As DateTime)
				MyBase.New("SearchRelation")
_IDSearchRelation = IDSearchRelation
_SearchLinkID = SearchLinkID
_SearchMatchID = SearchMatchID
_Sort = Sort
_Release = Release
_LastUpdated = LastUpdated
				Validate() ' Always validate after the constructor
			End Sub

			''' <summary>
			''' Overwrites all six fields in place without going through PropertyChange, so it
			''' cannot be cancelled and does not set the dirty flag; FromDataSet relies on this to
			''' load each array element from a row.
			''' </summary>
			Public Sub Fill(IDSearchRelation As Integer,SearchLinkID As Integer,SearchMatchID As Integer,Sort As Integer,Release As Integer,LastUpdated As DateTime)
_IDSearchRelation = IDSearchRelation
_SearchLinkID = SearchLinkID
_SearchMatchID = SearchMatchID
_Sort = Sort
_Release = Release
_LastUpdated = LastUpdated
				Validate()
			End Sub

		#End Region
		#Region " Default Object Overrides "
			''' <summary>
			''' Returns only the ID as text, for example "17" for a record whose IDSearchRelation is
			''' 17.
			''' </summary>
			Public Overloads Function ToString() As String
				Return _IDSearchRelation.ToString()
			End Function

			''' <summary>
			''' Equality depends only on the ID and requires exactly the same runtime type, so a
			''' subclass instance never equals a SearchRelation; two new records that both still
			''' hold the default ID 0 compare equal.
			''' </summary>
			Public Overrides Function Equals(ByVal obj As Object) As Boolean
				If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then Return False
				Return CType( obj, SearchRelation ).IDSearchRelation = IDSearchRelation 
			End Function

		#End Region
		#Region " Get/Set and Member Variables"
#Region " ID "
	''' <summary>
	''' Acts as the inherited key property and is the single place where the ID changes; the change
	''' is reported under the name "IDSearchRelation", not "ID".
	''' </summary>
	<XmlIgnore(), Browsable(false)> Public Overrides Property ID() As Integer
		Get
			Return _IDSearchRelation
		End Get
		Set(ByVal Value As Integer)
			' This records the change in the transaction object and throws an error if not allowed
			If Value <> _IDSearchRelation Then
				' Cancel goes in as False and is passed by reference; if PropertyChange sets it,
				' the field keeps its old value and the record stays clean.
				Dim Cancel As Boolean = False
				Me.PropertyChange ( Me, "IDSearchRelation", Value, _IDSearchRelation, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_IDSearchRelation = Value
					Validate()
				End If
			End If
		End Set
	End Property
#End Region
#Region " IDSearchRelation "
	''' <summary>
	''' Zero is the default for a record that has not been given an ID, and ToBoolean treats it as
	''' false.
	''' </summary>
	Private _IDSearchRelation As Integer = 0
	<Description("The unique id assigned to the record"), XmlAttribute("IDSearchRelation")> Public Property IDSearchRelation() As Integer
		Get
			Return _IDSearchRelation
		End Get
		Set(ByVal Value As Integer)
			' Delegates to ID so both property names share one change path and one notification.
			Me.ID = Value
		End Set
	End Property
#End Region
#Region " SearchLinkID "
	Private _SearchLinkID As Integer = 0
	<Description(""), XmlAttribute("SearchLinkID")> Public Property SearchLinkID() As Integer
		Get
			Return _SearchLinkID
		End Get
		Set(ByVal Value As Integer)
			' This records the change in the transaction object and throws an error if not allowed
			If Value <> _SearchLinkID Then
				Dim Cancel As Boolean = False
				Me.PropertyChange ( Me, "SearchLinkID", Value, _SearchLinkID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_SearchLinkID = Value
					Validate()
				End If
			End If
		End Set
	End Property
#End Region
#Region " SearchMatchID "
	Private _SearchMatchID As Integer = 0
	<Description(""), XmlAttribute("SearchMatchID")> Public Property SearchMatchID() As Integer
		Get
			Return _SearchMatchID
		End Get
		Set(ByVal Value As Integer)
			' This records the change in the transaction object and throws an error if not allowed
			If Value <> _SearchMatchID Then
				Dim Cancel As Boolean = False
				Me.PropertyChange ( Me, "SearchMatchID", Value, _SearchMatchID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_SearchMatchID = Value
					Validate()
				End If
			End If
		End Set
	End Property
#End Region
#Region " Sort "
	Private _Sort As Integer = 0
	<Description(""), XmlAttribute("Sort")> Public Property Sort() As Integer
		Get
			Return _Sort
		End Get
		Set(ByVal Value As Integer)
			' This records the change in the transaction object and throws an error if not allowed
			If Value <> _Sort Then
				Dim Cancel As Boolean = False
				Me.PropertyChange ( Me, "Sort", Value, _Sort, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Sort = Value
					Validate()
				End If
			End If
		End Set
	End Property
#End Region
#Region " Release "
	Private _Release As Integer = 0
	<Description(""), XmlAttribute("Release")> Public Property Release() As Integer
		Get
			Return _Release
		End Get
		Set(ByVal Value As Integer)
			' This records the change in the transaction object and throws an error if not allowed
			If Value <> _Release Then
				Dim Cancel As Boolean = False
				Me.PropertyChange ( Me, "Release", Value, _Release, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Release = Value
					Validate()
				End If
			End If
		End Set
	End Property
#End Region
#Region " LastUpdated "
	''' <summary>
	''' Defaults to the moment the object is built, so a new record already has a timestamp before
	''' any value is loaded into it.
	''' </summary>
	Private _LastUpdated As DateTime = Now()
	<Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As DateTime
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As DateTime)
			' This records the change in the transaction object and throws an error if not allowed
			If Value <> _LastUpdated Then
				Dim Cancel As Boolean = False
				Me.PropertyChange ( Me, "LastUpdated", Value, _LastUpdated, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_LastUpdated = Value
					Validate()
				End If
			End If
		End Set
	End Property
#End Region

		#End Region
		#Region " Typed DataSet Methods "
	''' <summary>
	''' With no array, the returned DataSet holds one row built from this instance; with an array,
	''' it holds one row per element in array order, and an empty array gives an empty table.
	''' Returns Nothing when CreateDataset reports failure or an exception is caught and handled
	''' without being rethrown.
	''' </summary>
	Public Function ToDataSet( Optional ByRef objSearchRelation() As SearchRelation = Nothing ) As DataSet
Dim objSearchRelationItem As SearchRelation
		Try
			Dim dsSearchRelation As DataSet
			If CreateDataset(dsSearchRelation) Then
				Dim drSearchRelation As DataRow
				If objSearchRelation Is Nothing Then
					drSearchRelation = dsSearchRelation.Tables("SearchRelation").NewRow()
					drSearchRelation("IDSearchRelation") = _IDSearchRelation 
					drSearchRelation("SearchLinkID") = _SearchLinkID 
					drSearchRelation("SearchMatchID") = _SearchMatchID 
					drSearchRelation("Sort") = _Sort 
					drSearchRelation("Release") = _Release 
					drSearchRelation("LastUpdated") = _LastUpdated 
					dsSearchRelation.Tables("SearchRelation").Rows.Add(drSearchRelation)
				Else
					' Because CreateDataset makes IDSearchRelation the primary key, two elements
					' with the same ID make Rows.Add throw a ConstraintException, which the catch
					' below handles; a Nothing element fails the same way on its first property
					' read.
					For Each objSearchRelationItem In objSearchRelation
						drSearchRelation = dsSearchRelation.Tables("SearchRelation").NewRow()
						drSearchRelation("IDSearchRelation") = objSearchRelationItem.ID 
						drSearchRelation("SearchLinkID") = objSearchRelationItem.SearchLinkID 
						drSearchRelation("SearchMatchID") = objSearchRelationItem.SearchMatchID 
						drSearchRelation("Sort") = objSearchRelationItem.Sort 
						drSearchRelation("Release") = objSearchRelationItem.Release 
						drSearchRelation("LastUpdated") = objSearchRelationItem.LastUpdated 
						dsSearchRelation.Tables("SearchRelation").Rows.Add(drSearchRelation)
					Next
				End If
				Return dsSearchRelation
			End If
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)
			End If
		End Try
		Return Nothing
	End Function
			
	''' <summary>
	''' Passing no array loads the first row of the chosen table into this instance; passing any
	''' array, even an empty one, switches to building a new array with one SearchRelation per row.
	''' The array is ByRef because it is replaced through ReDim and assigned back to the caller's
	''' variable.
	''' </summary>
	Public Overloads Function FromDataSet(ByRef dsSearchRelation As DataSet, Optional ByRef objSearchRelation() As SearchRelation = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
		If dsSearchRelation Is Nothing Then
			Return False
		End If
		Dim bolReturn As Boolean = True
		Try
			Dim dvSearchRelation As DataView 
			Dim drSearchRelation As DataRowView
			Dim ndxSearchRelation As Integer
			' TableIndex picks the table by position, so the dataset need not come from
			' CreateDataset, but the table must have all six columns under these names.
			dvSearchRelation = New DataView(dsSearchRelation.Tables(TableIndex))
			If dvSearchRelation.Count > 0 Then
				ndxSearchRelation = 0
				If objSearchRelation Is Nothing Then
					drSearchRelation = dvSearchRelation(0)
' Writes the fields directly with no PropertyChange call and no Validate, so a loaded record is
' not marked dirty; a DBNull in any column makes CType throw and the method returns False with
' only the earlier fields changed.
_IDSearchRelation = CType(drSearchRelation("IDSearchRelation"),Integer)
_SearchLinkID = CType(drSearchRelation("SearchLinkID"),Integer)
_SearchMatchID = CType(drSearchRelation("SearchMatchID"),Integer)
_Sort = CType(drSearchRelation("Sort"),Integer)
_Release = CType(drSearchRelation("Release"),Integer)
_LastUpdated = CType(drSearchRelation("LastUpdated"),DateTime)
				Else
					' ReDim takes the upper bound, not the length: three rows give Count - 1 = 2
					' and slots 0 through 2.
					ReDim objSearchRelation(dvSearchRelation.Count - 1)
					For Each drSearchRelation In dvSearchRelation
						objSearchRelation(ndxSearchRelation) = New SearchRelation
' If a row in the middle fails to convert, the catch returns False while the array keeps the
' elements already filled and Nothing in the remaining slots.
objSearchRelation(ndxSearchRelation).Fill(CType(drSearchRelation("IDSearchRelation"),Integer),CType(drSearchRelation("SearchLinkID"),Integer),CType(drSearchRelation("SearchMatchID"),Integer),CType(drSearchRelation("Sort"),Integer),CType(drSearchRelation("Release"),Integer),CType(drSearchRelation("LastUpdated"),DateTime))
						ndxSearchRelation += 1
					Next
				End If
			Else
				' An empty table clears the caller's array and returns False, but leaves this
				' instance's own fields as they were.
				objSearchRelation = Nothing
				bolReturn = False
			End If
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)			
			End If
			bolReturn = False
		End Try
		Return bolReturn
	End Function


	''' <summary>
	''' Builds an empty DataSet with one table named SearchRelation whose six columns match the
	''' names and types used by ToDataSet and FromDataSet. On failure the ByRef DataSet may already
	''' be assigned, so callers check the Boolean result rather than the DataSet.
	''' </summary>
	Public Overloads Function CreateDataset(ByRef dsSearchRelation As DataSet) As Boolean
		Dim bolResult As Boolean = True
		Try
			dsSearchRelation = New DataSet()
			Dim dtSearchRelation As DataTable = dsSearchRelation.Tables.Add("SearchRelation")
			' The first column is kept in a variable because it becomes the table's primary key,
			' which makes duplicate IDs fail when rows are added.
			Dim colSearchRelation As DataColumn = dtSearchRelation.Columns.Add("IDSearchRelation", Type.GetType("System.Int32"))
			dtSearchRelation.Columns.Add("SearchLinkID", Type.GetType("System.Int32"))
			dtSearchRelation.Columns.Add("SearchMatchID", Type.GetType("System.Int32"))
			dtSearchRelation.Columns.Add("Sort", Type.GetType("System.Int32"))
			dtSearchRelation.Columns.Add("Release", Type.GetType("System.Int32"))
			dtSearchRelation.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
			dtSearchRelation.PrimaryKey = New DataColumn() {colSearchRelation}
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)
			End If
			bolResult = False
		End Try
		Return bolResult
	End Function


		#End Region
		#Region " PropertyBag Methods "
	''' <summary>
	''' Fills a freshly built bag from this instance when no object is passed, otherwise from the
	''' given object. If CreatePropertyBag fails, Nothing is returned before any value is set.
	''' </summary>
	Public Function ToPropertyBag( Optional ByRef objSearchRelation As SearchRelation = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing ) As PropertyBag
		Try
			Dim pbSearchRelation As PropertyBag 
			If CreatePropertyBag(pbSearchRelation, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			If objSearchRelation Is Nothing Then
				pbSearchRelation.Properties("IDSearchRelation").InitializeValues(_IDSearchRelation )
				pbSearchRelation.Properties("SearchLinkID").InitializeValues(_SearchLinkID )
				pbSearchRelation.Properties("SearchMatchID").InitializeValues(_SearchMatchID )
				pbSearchRelation.Properties("Sort").InitializeValues(_Sort )
				pbSearchRelation.Properties("Release").InitializeValues(_Release )
				pbSearchRelation.Properties("LastUpdated").InitializeValues(_LastUpdated )


			Else
				pbSearchRelation.Properties("IDSearchRelation").InitializeValues(objSearchRelation.IDSearchRelation )
				pbSearchRelation.Properties("SearchLinkID").InitializeValues(objSearchRelation.SearchLinkID )
				pbSearchRelation.Properties("SearchMatchID").InitializeValues(objSearchRelation.SearchMatchID )
				pbSearchRelation.Properties("Sort").InitializeValues(objSearchRelation.Sort )
				pbSearchRelation.Properties("Release").InitializeValues(objSearchRelation.Release )
				pbSearchRelation.Properties("LastUpdated").InitializeValues(objSearchRelation.LastUpdated )


			End If
			Return pbSearchRelation
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)
			End If
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Returns a bag for the row at RowIndex in the view of the chosen table. If RowIndex is at or
	''' past the row count, the bag still has all six specs but none of their values is initialized.
	''' </summary>
	Public Function ToPropertyBag(ByRef dsSearchRelation As DataSet, Optional ByVal RowIndex As Integer = 0 , Optional ByVal TableIndex As Integer = 0 , Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		' A missing dataset still returns a blank bag, but it is built without the caller's
		' DefaultProperty and DisplayProperty, so the default property falls back to
		' IDSearchRelation.
		If dsSearchRelation Is Nothing Then
			Dim pbSearchRelation As PropertyBag
			Return CreatePropertyBag(pbSearchRelation, Nothing, Nothing)
		End If
		Dim bolReturn As Boolean = True
		Try
			Dim dvSearchRelation As DataView 
			Dim pbSearchRelation As PropertyBag
			If CreatePropertyBag(pbSearchRelation, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim drSearchRelation As DataRowView
			dvSearchRelation = New DataView(dsSearchRelation.Tables(TableIndex))
			If dvSearchRelation.Count > RowIndex Then
				drSearchRelation = dvSearchRelation(RowIndex)
				' Values are passed to the bag as the raw column objects without conversion, so a
				' DBNull in the row reaches the bag unchanged.
				pbSearchRelation.Properties("IDSearchRelation").InitializeValues(drSearchRelation("IDSearchRelation") )
				pbSearchRelation.Properties("SearchLinkID").InitializeValues(drSearchRelation("SearchLinkID") )
				pbSearchRelation.Properties("SearchMatchID").InitializeValues(drSearchRelation("SearchMatchID") )
				pbSearchRelation.Properties("Sort").InitializeValues(drSearchRelation("Sort") )
				pbSearchRelation.Properties("Release").InitializeValues(drSearchRelation("Release") )
				pbSearchRelation.Properties("LastUpdated").InitializeValues(drSearchRelation("LastUpdated") )
			End If
			return pbSearchRelation
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)			
			End If	
		End Try
		return nothing
	End Function

	''' <summary>
	''' Works like the DataSet overload of ToPropertyBag, except that the bag comes from
	''' CreatePreviewBag with IsReadOnly True, so the whole preview bag is marked read-only.
	''' </summary>
	Public Function ToPreviewBag(ByRef dsSearchRelation As DataSet, Optional ByVal RowIndex As Integer = 0 , Optional ByVal TableIndex As Integer = 0 , Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		' When the dataset is Nothing, the blank bag comes from CreatePropertyBag, so the
		' bag-level read-only flag that CreatePreviewBag sets is not applied to it.
		If dsSearchRelation Is Nothing Then
			Dim pbSearchRelation As PropertyBag
			Return CreatePropertyBag(pbSearchRelation, Nothing, Nothing)
		End If
		Dim bolReturn As Boolean = True
		Try
			Dim dvSearchRelation As DataView 
			Dim pbSearchRelation As PropertyBag
			If CreatePreviewBag(pbSearchRelation, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim drSearchRelation As DataRowView
			dvSearchRelation = New DataView(dsSearchRelation.Tables(TableIndex))
			If dvSearchRelation.Count > RowIndex Then
				drSearchRelation = dvSearchRelation(RowIndex)
				pbSearchRelation.Properties("IDSearchRelation").InitializeValues(drSearchRelation("IDSearchRelation") )
				pbSearchRelation.Properties("SearchLinkID").InitializeValues(drSearchRelation("SearchLinkID") )
				pbSearchRelation.Properties("SearchMatchID").InitializeValues(drSearchRelation("SearchMatchID") )
				pbSearchRelation.Properties("Sort").InitializeValues(drSearchRelation("Sort") )
				pbSearchRelation.Properties("Release").InitializeValues(drSearchRelation("Release") )
				pbSearchRelation.Properties("LastUpdated").InitializeValues(drSearchRelation("LastUpdated") )
			End If
			return pbSearchRelation
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)			
			End If	
		End Try
		return nothing
	End Function

	''' <summary>
	''' Returns a Hashtable that maps a new read-only preview bag for each row to a value for that
	''' row. A missing dataset gives an empty table; a caught exception discards any partial result
	''' and also gives an empty table.
	''' </summary>
	Public Function ToPreviewBags(ByRef dsSearchRelation As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = nothing, Optional ByVal TableIndex As Integer = 0 , Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
	Dim objHash As New HashTable
		If dsSearchRelation Is Nothing Then
			Return objHash
		End If
	Dim dvSearchRelation As DataView
	Dim drSearchRelation As DataRowView
	Dim pbSearchRelation As PropertyBag
		Try
			dvSearchRelation = New DataView(dsSearchRelation.Tables(TableIndex))
			For Each drSearchRelation In dvSearchRelation
				' A new bag is made for every row, so each Hashtable key is a separate object; if
				' building any bag fails, the whole method returns Nothing rather than an empty
				' table.
				If CreatePreviewBag(pbSearchRelation, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				pbSearchRelation.Properties("IDSearchRelation").InitializeValues(drSearchRelation("IDSearchRelation") )
				pbSearchRelation.Properties("SearchLinkID").InitializeValues(drSearchRelation("SearchLinkID") )
				pbSearchRelation.Properties("SearchMatchID").InitializeValues(drSearchRelation("SearchMatchID") )
				pbSearchRelation.Properties("Sort").InitializeValues(drSearchRelation("Sort") )
				pbSearchRelation.Properties("Release").InitializeValues(drSearchRelation("Release") )
				pbSearchRelation.Properties("LastUpdated").InitializeValues(drSearchRelation("LastUpdated") )
				' The row ID is turned into a string to look it up in aHash: a row with ID 42
				' looks for key "42", and if it is found the entry's value becomes the Hashtable
				' value; otherwise the raw ID from the row is stored.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drSearchRelation("IDSearchRelation"), String)) Then
					objHash.Add(pbSearchRelation, aHash.Item(CType(drSearchRelation("IDSearchRelation"), String)).value)
				Else
					objHash.Add(pbSearchRelation, drSearchRelation("IDSearchRelation"))
				End If
			Next
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)
			End If
			objHash = New HashTable
		End Try
		Return objHash
	End Function

	''' <summary>
	''' With no target object and CreateIfNothing False, the bag's values are written straight into
	''' this instance's fields with no change notification. Otherwise each value goes through the
	''' target's property setters, so every changed value raises PropertyChange, may be cancelled,
	''' and marks that object dirty.
	''' </summary>
	Public Overloads Function FromPropertyBag(ByRef pbSearchRelation As PropertyBag, Optional ByRef objSearchRelation As SearchRelation = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
	If pbSearchRelation Is Nothing Then Return False
		Dim bolReturn As Boolean = True
		Try
			' When CreateIfNothing is True and no object was passed, a new SearchRelation is
			' created and handed back through the ByRef parameter, so the caller receives the
			' populated object instead of this instance being changed.
			If CreateIfNothing And objSearchRelation Is Nothing Then
				objSearchRelation = New SearchRelation 
			End If
			If objSearchRelation Is Nothing Then
				_IDSearchRelation = CType(pbSearchRelation.Properties("IDSearchRelation").Value,Integer)
				' The two link ID fields are read through RawValue.ToInt32() while the other
				' fields are read from Value.
				_SearchLinkID = CType(pbSearchRelation.Properties("SearchLinkID").RawValue.ToInt32(),Integer)
				_SearchMatchID = CType(pbSearchRelation.Properties("SearchMatchID").RawValue.ToInt32(),Integer)
				_Sort = CType(pbSearchRelation.Properties("Sort").Value,Integer)
				_Release = CType(pbSearchRelation.Properties("Release").Value,Integer)
				_LastUpdated = CType(pbSearchRelation.Properties("LastUpdated").Value,DateTime)
			Else
				objSearchRelation.IDSearchRelation = CType(pbSearchRelation.Properties("IDSearchRelation").Value,Integer)
				objSearchRelation.SearchLinkID = CType(pbSearchRelation.Properties("SearchLinkID").RawValue.ToInt32(),Integer)
				objSearchRelation.SearchMatchID = CType(pbSearchRelation.Properties("SearchMatchID").RawValue.ToInt32(),Integer)
				objSearchRelation.Sort = CType(pbSearchRelation.Properties("Sort").Value,Integer)
				objSearchRelation.Release = CType(pbSearchRelation.Properties("Release").Value,Integer)
				objSearchRelation.LastUpdated = CType(pbSearchRelation.Properties("LastUpdated").Value,DateTime)
			End If
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)			
			End If
			bolReturn = False
		End Try
		Return bolReturn
	End Function

	''' <summary>
	''' Builds the bag schema in a fixed order: ID, SearchLinkID, SearchMatchID, Sort, Release,
	''' LastUpdated. Titles, categories and descriptions come from Properties, which LoadProperties
	''' must have filled with these same keys. On failure the ByRef bag is set to Nothing and
	''' Nothing is returned, which is what the callers test for.
	''' </summary>
	Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty as String = Nothing, Optional ByVal DisplayProperty as String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag
			Dim pcSearchRelation As PropertySpec
			pcSearchRelation = New PropertySpec("IDSearchRelation", Properties("IDSearchRelation").Title, GetType(Integer), Properties("IDSearchRelation").Category, Properties("IDSearchRelation").Description)
			' Only the ID spec is made read-only, so an editor bound to this bag can change every
			' field except the key.
			pcSearchRelation.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			' Without an explicit DefaultProperty the ID becomes the default property of the bag.
			If DefaultProperty Is Nothing then
				pbBag.DefaultProperty = "IDSearchRelation"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("SearchLinkID", Properties("SearchLinkID").Title, GetType(Integer), Properties("SearchLinkID").Category, Properties("SearchLinkID").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("SearchMatchID", Properties("SearchMatchID").Title, GetType(Integer), Properties("SearchMatchID").Category, Properties("SearchMatchID").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(pcSearchRelation)
		Catch ex As System.Exception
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
	''' Builds the same six specs in the same order as CreatePropertyBag, then sets the read-only
	''' flag on the bag as a whole. That flag is set last, after all specs are added.
	''' </summary>
	Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty as String = Nothing, Optional ByVal DisplayProperty as String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag
			Dim pcSearchRelation As PropertySpec
			pcSearchRelation = New PropertySpec("IDSearchRelation", Properties("IDSearchRelation").Title, GetType(Integer), Properties("IDSearchRelation").Category, Properties("IDSearchRelation").Description)
			pcSearchRelation.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing then
				pbBag.DefaultProperty = "IDSearchRelation"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("SearchLinkID", Properties("SearchLinkID").Title, GetType(Integer), Properties("SearchLinkID").Category, Properties("SearchLinkID").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("SearchMatchID", Properties("SearchMatchID").Title, GetType(Integer), Properties("SearchMatchID").Category, Properties("SearchMatchID").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pcSearchRelation = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(pcSearchRelation)
			pbBag.IsReadOnly = IsReadOnly
		Catch ex As System.Exception
			If ThrowErrors Then
				RaiseError(Me, ex) 
			Else
				ExceptionManager.Publish(ex)
			End If
			pbBag = Nothing
		End Try
		Return pbBag
	End Function

		#End Region
#Region " IConvertible Implementation "

'
'IConvertible Overloads - Conversion Methods
'
'http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpref/html/frlrfsystemiconvertibleclasstopic.asp
'

Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
	' Reporting TypeCode.Object tells the Convert class that this is not a built-in primitive, so
	' the conversion calls go to the methods below.
	Return TypeCode.Object
End Function

''' <summary>
''' Any positive ID counts as true; zero and negative IDs give false.
''' </summary>
Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
	If _IDSearchRelation > 0 then Return True Else Return False
End Function

Public Function ToByte(provider As IFormatProvider) As Byte Implements IConvertible.ToByte
	' Throws OverflowException for IDs above 255 or below 0.
	Return Convert.ToByte(_IDSearchRelation)
End Function

Public Function ToChar(provider As IFormatProvider) As Char Implements IConvertible.ToChar
	' Throws OverflowException when the ID is negative or greater than 65535.
	Return Convert.ToChar(_IDSearchRelation)
End Function

Public Function ToDateTime(provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
	' Converting to a date returns the last-updated time, not anything derived from the ID.
	Return _LastUpdated
End Function

Public Function ToDecimal(provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
	Return Convert.ToDecimal(_IDSearchRelation)
End Function

Public Function ToDouble(provider As IFormatProvider) As Double Implements IConvertible.ToDouble
	Return Convert.ToDouble(_IDSearchRelation)
End Function

Public Function ToInt16(provider As IFormatProvider) As Short Implements IConvertible.ToInt16
	' Throws OverflowException for IDs outside -32768 to 32767.
	Return Convert.ToInt16(_IDSearchRelation)
End Function

Public Function ToInt32(provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
	' Every conversion ignores provider; the numeric ones return or convert the ID.
	Return _IDSearchRelation
End Function

Public Function ToInt64(provider As IFormatProvider) As Long Implements IConvertible.ToInt64
	Return Convert.ToInt64(_IDSearchRelation)
End Function

Public Function ToSByte(provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
	' Throws OverflowException for IDs outside -128 to 127.
	Return Convert.ToSByte(_IDSearchRelation)
End Function

Public Function ToSingle(provider As IFormatProvider) As Single Implements IConvertible.ToSingle
	Return Convert.ToSingle(_IDSearchRelation)
End Function

Public Overloads Function ToString(provider As IFormatProvider) As String Implements IConvertible.ToString
	Return Convert.ToString(_IDSearchRelation)
End Function

Public Function ToType(conversionType As Type, provider As IFormatProvider) As Object Implements IConvertible.ToType
	' Convert.ChangeType throws InvalidCastException when the requested type cannot be reached
	' from an Int32.
	Return Convert.ChangeType(_IDSearchRelation, conversionType)
End Function

Public Function ToUInt16(provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
	' The unsigned conversions throw OverflowException for any negative ID.
	Return Convert.ToUInt16(_IDSearchRelation)
End Function

Public Function ToUInt32(provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
	Return Convert.ToUInt32(_IDSearchRelation)
End Function

Public Function ToUInt64(provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
	Return Convert.ToUInt64(_IDSearchRelation)
End Function

#End Region
#Region "PropertyDefaults"
''' <summary>
''' Registers a definition under each property name; CreatePropertyBag and CreatePreviewBag look up
''' their titles, descriptions and categories by these keys, so renaming one here means renaming it
''' there too.
''' </summary>
Protected Overrides Sub LoadProperties()
	Properties.Add("IDSearchRelation", New PropertyDefinition("IDSearchRelation"))
	Properties.Add("SearchLinkID", New PropertyDefinition("SearchLinkID"))
	Properties.Add("SearchMatchID", New PropertyDefinition("SearchMatchID"))
	' Sort, Release and LastUpdated get explicit display text and categories, while the three ID
	' fields are created from their names alone.
	Properties.Add("Sort", New PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
	Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
	Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
End Sub
#End Region
	End Class
End Namespace
