' Holds one rating record of four integer keys and values, a status number and a timestamp, and
' moves it between typed properties, a one-table DataSet and PropertyBag objects for property
' grids. CreateDataset defines the table schema that ToDataSet fills. FromDataSet reads rows back,
' either into this instance or into a newly sized array of instances populated through Fill. The
' bag builders take titles, categories and descriptions from the definitions LoadProperties
' registers, so every bag method depends on those keys. Setters send each change through
' PropertyChange and mark the object dirty, and most IConvertible members convert the record id.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.support
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Web

Namespace Transport

	''' <summary>
	''' Serializes under a SearchRating root element, with each public property written as an XML
	''' attribute.
	''' </summary>
	<Serializable(), XmlRootAttribute("SearchRating")> _
	Public Class SearchRating
		Inherits Base
		Implements IConvertible

		#Region " Private Variables "

		''' <summary>
		''' Every numeric field starts at 0, so a record made with the parameterless constructor has
		''' id 0, which ToBoolean reports as False.
		''' </summary>
		Private _IDSearchRating As Int32 = 0
		Private _SearchLinkID As Int32 = 0
		Private _UsersID As Int32 = 0
		Private _Rating As Int32 = 0
		Private _Release As Int32 = 0
		''' <summary>
		''' Defaults to the moment the instance is created until a constructor, Fill, a setter or
		''' FromDataSet overwrites it.
		''' </summary>
		Private _LastUpdated As DateTime = Now

		#End Region

		#Region " Constructors "

		''' <summary>
		''' Sets the valid flag unconditionally, so no combination of field values marks this record
		''' invalid; constructors, Fill and accepted setter changes all call it.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True
		End Sub

		''' <summary>
		''' Passes the same type name that the DataSet table and the XML root use.
		''' </summary>
		Public Sub New()
			MyBase.New("SearchRating")
			Validate()
		End Sub

		''' <summary>
		''' The only constructor that attaches a cache manager; the other two do not set Cache.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("SearchRating")
			Me.Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Assigns the backing fields directly rather than through the setters, so no
		''' PropertyChange call is made and the dirty flag is not set here.
		''' </summary>
		Public Sub New(ByVal IDSearchRating As Int32, ByVal SearchLinkID As Int32, ByVal UsersID As Int32, ByVal Rating As Int32, ByVal [Release] As Int32, ByVal LastUpdated As DateTime)
			MyBase.New("SearchRating")
			_IDSearchRating = IDSearchRating
			_SearchLinkID = SearchLinkID
			_UsersID = UsersID
			_Rating = Rating
			_Release = [Release]
			_LastUpdated = LastUpdated

			Validate()
		End Sub

		#End Region

		#Region " Fill "

		''' <summary>
		''' Uses the same direct field assignment as the full constructor. FromDataSet calls it for
		''' each array element, so records loaded that way are not marked dirty by this method.
		''' </summary>
		Public Sub Fill(ByVal IDSearchRating As Int32, ByVal SearchLinkID As Int32, ByVal UsersID As Int32, ByVal Rating As Int32, ByVal [Release] As Int32, ByVal LastUpdated As DateTime)
			_IDSearchRating = IDSearchRating
			_SearchLinkID = SearchLinkID
			_UsersID = UsersID
			_Rating = Rating
			_Release = [Release]
			_LastUpdated = LastUpdated

			Validate()
		End Sub

		#End Region

		#Region " ToString "

		''' <summary>
		''' Prints only the id, so a record with id 42 and rating 3 prints as "42".
		''' </summary>
		Public Overloads Overrides Function ToString() As String
			Return _IDSearchRating.ToString
		End Function

		#End Region

		#Region " Equals "

		''' <summary>
		''' Identity is the id alone: two instances with id 7 but different ratings compare equal.
		''' An instance of a derived type never equals a plain SearchRating, because the runtime
		''' types must match exactly.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType Then
				Return False
			End If
			Return CType(obj, SearchRating).IDSearchRating = Me.IDSearchRating
		End Function

		#End Region

		#Region " Properties "

		''' <summary>
		''' Hidden from the property grid and ignored by XML serialization, so the id is written
		''' once, as the IDSearchRating attribute.
		''' </summary>
		<BrowsableAttribute(False), XmlIgnore()> _
		Public Overrides Property ID() As Int32
			Get
				Return _IDSearchRating
			End Get

			Set(ByVal Value As Int32)
				' An unchanged value is skipped, so assigning the current id again makes no
				' PropertyChange call and leaves the dirty flag alone.
				If Value <> _IDSearchRating Then
					Dim canChange As Boolean = False
					' The new value is applied only when canChange is still False after
					' PropertyChange returns. If it comes back True, the old value is kept and the
					' record stays as it was.
					PropertyChange(Me, "IDSearchRating", Value, _IDSearchRating, canChange)

					If Not canChange Then
						_IsDirty = True
						_IDSearchRating = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("IDSearchRating"), Description("The unique id assigned to the record")> _
		Public Property IDSearchRating() As Int32
			Get
				Return _IDSearchRating
			End Get

			Set(ByVal Value As Int32)
				' Delegates to ID, so both names share one change path and report the change under
				' the name IDSearchRating.
				Me.ID = Value
			End Set
		End Property

		<XmlAttribute("SearchLinkID"), Description("")> _
		Public Property SearchLinkID() As Int32
			Get
				Return _SearchLinkID
			End Get

			Set(ByVal Value As Int32)
				' Follows the same guarded pattern as ID: equal values are ignored, and otherwise
				' PropertyChange is consulted before the field, the dirty flag and validation are
				' updated.
				If Value <> _SearchLinkID Then
					Dim canChange As Boolean = False
					PropertyChange(Me, "SearchLinkID", Value, _SearchLinkID, canChange)

					If Not canChange Then
						_IsDirty = True
						_SearchLinkID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("UsersID"), Description("")> _
		Public Property UsersID() As Int32
			Get
				Return _UsersID
			End Get

			Set(ByVal Value As Int32)
				If Value <> _UsersID Then
					Dim canChange As Boolean = False
					PropertyChange(Me, "UsersID", Value, _UsersID, canChange)

					If Not canChange Then
						_IsDirty = True
						_UsersID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("Rating"), Description("")> _
		Public Property Rating() As Int32
			Get
				Return _Rating
			End Get

			Set(ByVal Value As Int32)
				If Value <> _Rating Then
					Dim canChange As Boolean = False
					PropertyChange(Me, "Rating", Value, _Rating, canChange)

					If Not canChange Then
						_IsDirty = True
						_Rating = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' The bracketed name is read and written as Release in every mapping; LoadProperties gives
		''' it the display title Status.
		''' </summary>
		<XmlAttribute("Release"), Description("")> _
		Public Property [Release]() As Int32
			Get
				Return _Release
			End Get

			Set(ByVal Value As Int32)
				If Value <> _Release Then
					Dim canChange As Boolean = False
					PropertyChange(Me, "Release", Value, _Release, canChange)

					If Not canChange Then
						_IsDirty = True
						_Release = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
		Public Property LastUpdated() As DateTime
			Get
				Return _LastUpdated
			End Get

			Set(ByVal Value As DateTime)
				' DateTime inequality compares ticks, so any difference, even a fraction of a
				' second, counts as a change and marks the record dirty.
				If Value <> _LastUpdated Then
					Dim canChange As Boolean = False
					PropertyChange(Me, "LastUpdated", Value, _LastUpdated, canChange)

					If Not canChange Then
						_IsDirty = True
						_LastUpdated = Value
						Validate()
					End If
				End If
			End Set
		End Property

		#End Region

		#Region " ToDataSet "

		''' <summary>
		''' Without an array, this instance becomes one row. With an array, each element becomes a
		''' row built from its public properties, and this instance's own fields are ignored. The
		''' primary key on IDSearchRating makes Rows.Add throw when two elements share an id, for
		''' example two with id 5. That error goes to the handler below, and the method then returns
		''' Nothing.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objSearchRating() As SearchRating = Nothing) As DataSet
			Try
				Dim ds As DataSet, dr As DataRow
				' If the schema cannot be built, the row code is skipped and execution falls
				' through to Return Nothing.
				If CreateDataset(ds) Then
					If objSearchRating Is Nothing Then
						dr = ds.Tables("SearchRating").NewRow()
						dr("IDSearchRating") = _IDSearchRating
						dr("SearchLinkID") = _SearchLinkID
						dr("UsersID") = _UsersID
						dr("Rating") = _Rating
						dr("Release") = _Release
						dr("LastUpdated") = _LastUpdated

						ds.Tables("SearchRating").Rows.Add(dr)
					Else
						' The loop variable has the same name as the class. A Nothing element
						' throws on its first property read, which abandons the whole DataSet
						' through the Catch.
						For Each SearchRating As SearchRating In objSearchRating
							dr = ds.Tables("SearchRating").NewRow()
							dr("IDSearchRating") = SearchRating.ID
							dr("SearchLinkID") = SearchRating.SearchLinkID
							dr("UsersID") = SearchRating.UsersID
							dr("Rating") = SearchRating.Rating
							dr("Release") = SearchRating.Release
							dr("LastUpdated") = SearchRating.LastUpdated

							ds.Tables("SearchRating").Rows.Add(dr)
						Next
					End If
					Return ds
				End If
			Catch ex As Exception
				' With ThrowErrors set, the exception goes to RaiseError; otherwise it is
				' published through the Exception Management block. Either way this method returns
				' Nothing unless RaiseError throws.
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
			End Try
			Return Nothing
		End Function

		#End Region

		#Region " FromDataSet "

		''' <summary>
		''' Reads the table at TableIndex. Without an array, only the first row is copied, straight
		''' into this instance's fields, bypassing the setters, the dirty flag and Validate. Passing
		''' any non-Nothing array, even an empty one, selects the other path, which rebuilds the
		''' array with one Fill-populated instance per row. The result is False for a Nothing
		''' DataSet, an empty table or any exception.
		''' </summary>
		Public Function FromDataSet(ByRef dsSearchRating As DataSet, Optional ByRef objSearchRating() As SearchRating = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			If Not dsSearchRating Is Nothing Then
				Dim bSuccess As Boolean = True
				Try
					' An unfiltered DataView lists the current rows in table order, so rows
					' already marked deleted are neither counted nor read.
					Dim myView As New DataView(dsSearchRating.Tables(TableIndex))
					Dim dr As DataRowView
					If (myView.Count > 0) Then
						Dim indx As Integer = 0
						If objSearchRating Is Nothing Then
							dr = myView(0)
							' Each assignment converts a column Object implicitly. A DBNull in any
							' column throws InvalidCastException, and fields assigned before that
							' point keep their new values.
							_IDSearchRating = dr("IDSearchRating")
							_SearchLinkID = dr("SearchLinkID")
							_UsersID = dr("UsersID")
							_Rating = dr("Rating")
							_Release = dr("Release")
							_LastUpdated = dr("LastUpdated")
						Else
							' The array is passed ByRef, so the caller receives the resized array;
							' a three-row table gives indices 0 to 2.
							ReDim objSearchRating(myView.Count - 1)

							For Each dr In myView
								objSearchRating(indx) = New SearchRating
								objSearchRating(indx).Fill(dr("IDSearchRating"), dr("SearchLinkID"), dr("UsersID"), dr("Rating"), dr("Release"), dr("LastUpdated"))
								indx = indx + 1
							Next
						End If
					Else
						' An empty table clears the caller's array to Nothing as well as returning
						' False.
						objSearchRating = Nothing
						bSuccess = False
					End If
				Catch ex As Exception
					If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
					bSuccess = False
				End Try
				Return bSuccess
			Else
				Return False
			End If
		End Function

		#End Region

		#Region " CreateDataset "

		''' <summary>
		''' Replaces whatever the caller's DataSet variable held with a new DataSet containing one
		''' SearchRating table. Its column names are the keys ToDataSet and FromDataSet index by.
		''' Making IDSearchRating the primary key rejects duplicate ids on insert.
		''' </summary>
		Public Function CreateDataset(ByRef dsSearchRating As DataSet) As Boolean
			Dim bSuccess As Boolean = True
			Try
				Dim dt As DataTable, dc As DataColumn
				dsSearchRating = New DataSet()

				dt = dsSearchRating.Tables.Add("SearchRating")
				dc = dt.Columns.Add("IDSearchRating", Type.GetType("System.Int32"))

				dt.Columns.Add("SearchLinkID", Type.GetType("System.Int32"))
				dt.Columns.Add("UsersID", Type.GetType("System.Int32"))
				dt.Columns.Add("Rating", Type.GetType("System.Int32"))
				dt.Columns.Add("Release", Type.GetType("System.Int32"))
				dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				dt.PrimaryKey = New DataColumn() {dc}
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				bSuccess = False
			End Try
			Return bSuccess
		End Function

		#End Region

		#Region " ToPropertyBag "

		''' <summary>
		''' Passes its own return variable ByRef to CreatePropertyBag, which fills it, and then sets
		''' the values on that bag. With objSearchRating the bag mirrors that object's public
		''' properties; otherwise it mirrors this instance's fields.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objSearchRating As SearchRating = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				' A bag that could not be built has no specs to fill, so Nothing is returned at
				' once.
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				If objSearchRating Is Nothing Then
					ToPropertyBag.Properties("IDSearchRating").InitializeValues(_IDSearchRating)
					ToPropertyBag.Properties("SearchLinkID").InitializeValues(_SearchLinkID)
					ToPropertyBag.Properties("UsersID").InitializeValues(_UsersID)
					ToPropertyBag.Properties("Rating").InitializeValues(_Rating)
					ToPropertyBag.Properties("Release").InitializeValues(_Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
				Else
					ToPropertyBag.Properties("IDSearchRating").InitializeValues(objSearchRating.IDSearchRating)
					ToPropertyBag.Properties("SearchLinkID").InitializeValues(objSearchRating.SearchLinkID)
					ToPropertyBag.Properties("UsersID").InitializeValues(objSearchRating.UsersID)
					ToPropertyBag.Properties("Rating").InitializeValues(objSearchRating.Rating)
					ToPropertyBag.Properties("Release").InitializeValues(objSearchRating.Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(objSearchRating.LastUpdated)
				End If
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Copies one row into a fresh bag. A Nothing DataSet yields a bag built without the
		''' default or display property arguments. A RowIndex past the end, say 5 on a 3-row table,
		''' yields a bag whose specs exist but were never given values.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsSearchRating As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsSearchRating Is Nothing Then Return CreatePropertyBag(ToPropertyBag)
			Dim bSuccess As Boolean = True
			Dim dr As DataRowView
			Try
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				Dim myView As DataView = New DataView(dsSearchRating.Tables(TableIndex))
				If myView.Count > RowIndex Then
					dr = myView(RowIndex)
					ToPropertyBag.Properties("IDSearchRating").InitializeValues(dr("IDSearchRating"))
					ToPropertyBag.Properties("SearchLinkID").InitializeValues(dr("SearchLinkID"))
					ToPropertyBag.Properties("UsersID").InitializeValues(dr("UsersID"))
					ToPropertyBag.Properties("Rating").InitializeValues(dr("Rating"))
					ToPropertyBag.Properties("Release").InitializeValues(dr("Release"))
					ToPropertyBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
				End If
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Works like the DataSet overload of ToPropertyBag, except the bag comes from
		''' CreatePreviewBag with the read-only flag set.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsSearchRating As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsSearchRating Is Nothing Then Return CreatePreviewBag(ToPreviewBag)
			Dim bSuccess As Boolean = True
			Dim dr As DataRowView
			Try
				If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				Dim myView As DataView = New DataView(dsSearchRating.Tables(TableIndex))
				If myView.Count > RowIndex Then
					dr = myView(RowIndex)
					ToPreviewBag.Properties("IDSearchRating").InitializeValues(dr("IDSearchRating"))
					ToPreviewBag.Properties("SearchLinkID").InitializeValues(dr("SearchLinkID"))
					ToPreviewBag.Properties("UsersID").InitializeValues(dr("UsersID"))
					ToPreviewBag.Properties("Rating").InitializeValues(dr("Rating"))
					ToPreviewBag.Properties("Release").InitializeValues(dr("Release"))
					ToPreviewBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
				End If
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Builds one read-only preview bag per row and stores it as a Hashtable key. The stored
		''' value is the matching aHash entry's value when aHash holds the row's id, otherwise the
		''' id itself. A Nothing DataSet or an exception gives an empty table. A failed bag build
		''' returns Nothing and discards the bags already added.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsSearchRating As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			ToPreviewBags = New Hashtable
			If dsSearchRating Is Nothing Then Exit Function
			Dim dr As DataRowView
			Try

				' The same variable is reused, but each CreatePreviewBag call assigns a new bag to
				' it, so every row adds a distinct key object.
				Dim myView As DataView = New DataView(dsSearchRating.Tables(TableIndex)), bag As PropertyBag
				For Each dr In myView
					If CreatePreviewBag(bag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
					bag.Properties("IDSearchRating").InitializeValues(dr("IDSearchRating"))
					bag.Properties("SearchLinkID").InitializeValues(dr("SearchLinkID"))
					bag.Properties("UsersID").InitializeValues(dr("UsersID"))
					bag.Properties("Rating").InitializeValues(dr("Rating"))
					bag.Properties("Release").InitializeValues(dr("Release"))
					bag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
					If Not aHash Is Nothing AndAlso aHash.ContainsKey(dr("IDSearchRating")) Then
						ToPreviewBags.Add(bag, aHash(dr("IDSearchRating")).value)
					Else
						ToPreviewBags.Add(bag, dr("IDSearchRating"))
					End If
				Next

			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				Return New Hashtable
			End Try
		End Function

		#End Region

		#Region " FromPropertyBag "

		''' <summary>
		''' Without a target object, bag values go straight into this instance's fields. With a
		''' target, they go through its setters, which call PropertyChange and mark it dirty.
		''' CreateIfNothing True with no object creates a new instance, returned through the ByRef
		''' parameter, and that path never changes this instance.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbSearchRating As PropertyBag, Optional ByRef objSearchRating As SearchRating = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbSearchRating Is Nothing Then Return False
			Dim bSuccess As Boolean = True
			Try
				If CreateIfNothing And objSearchRating Is Nothing Then objSearchRating = New SearchRating
				If objSearchRating Is Nothing Then
					_IDSearchRating = pbSearchRating.Properties("IDSearchRating").Value
					' SearchLinkID and UsersID are read through RawValue.ToInt32, while the other
					' four take Value with implicit conversion.
					_SearchLinkID = pbSearchRating.Properties("SearchLinkID").RawValue.ToInt32
					_UsersID = pbSearchRating.Properties("UsersID").RawValue.ToInt32
					_Rating = pbSearchRating.Properties("Rating").Value
					_Release = pbSearchRating.Properties("Release").Value
					_LastUpdated = pbSearchRating.Properties("LastUpdated").Value
				Else
					objSearchRating.IDSearchRating = pbSearchRating.Properties("IDSearchRating").Value
					objSearchRating.SearchLinkID = pbSearchRating.Properties("SearchLinkID").RawValue.ToInt32
					objSearchRating.UsersID = pbSearchRating.Properties("UsersID").RawValue.ToInt32
					objSearchRating.Rating = pbSearchRating.Properties("Rating").Value
					objSearchRating.Release = pbSearchRating.Properties("Release").Value
					objSearchRating.LastUpdated = pbSearchRating.Properties("LastUpdated").Value
				End If
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				bSuccess = False
			End Try
			Return bSuccess
		End Function

		#End Region

		#Region " CreatePropertyBag "

		''' <summary>
		''' Always builds a new bag, discarding what pbBag held, with one spec per field titled from
		''' the Properties definitions. Only the id spec is read-only. DefaultProperty falls back to
		''' IDSearchRating, and UsersID gets a PropertyUserSpec instead of a plain PropertySpec. Any
		''' failure leaves pbBag as Nothing.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim prop As PropertySpec
				prop = New PropertySpec("IDSearchRating", Properties.Item("IDSearchRating").Title, GetType(System.Int32), Properties.Item("IDSearchRating").Category, Properties.Item("IDSearchRating").Description)
				prop.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDSearchRating"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("SearchLinkID", Properties.Item("SearchLinkID").Title, GetType(System.Int32), Properties.Item("SearchLinkID").Category, Properties.Item("SearchLinkID").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertyUserSpec("UsersID", Properties.Item("UsersID").Title, GetType(System.Int32), Properties.Item("UsersID").Category, Properties.Item("UsersID").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("Rating", Properties.Item("Rating").Title, GetType(System.Int32), Properties.Item("Rating").Category, Properties.Item("Rating").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("Release", Properties.Item("Release").Title, GetType(System.Int32), Properties.Item("Release").Category, Properties.Item("Release").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(System.DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
				pbBag.Properties.Add(prop)
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Builds the same spec list as CreatePropertyBag. It then applies a bag-wide IsReadOnly
		''' flag after all specs are added, and that flag defaults to True.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim prop As PropertySpec
				prop = New PropertySpec("IDSearchRating", Properties.Item("IDSearchRating").Title, GetType(System.Int32), Properties.Item("IDSearchRating").Category, Properties.Item("IDSearchRating").Description)
				prop.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDSearchRating"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("SearchLinkID", Properties.Item("SearchLinkID").Title, GetType(System.Int32), Properties.Item("SearchLinkID").Category, Properties.Item("SearchLinkID").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertyUserSpec("UsersID", Properties.Item("UsersID").Title, GetType(System.Int32), Properties.Item("UsersID").Category, Properties.Item("UsersID").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("Rating", Properties.Item("Rating").Title, GetType(System.Int32), Properties.Item("Rating").Category, Properties.Item("Rating").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("Release", Properties.Item("Release").Title, GetType(System.Int32), Properties.Item("Release").Category, Properties.Item("Release").Description)
				pbBag.Properties.Add(prop)
				prop = New PropertySpec("LastUpdated", Properties.Item("LastUpdated").Title, GetType(System.DateTime), Properties.Item("LastUpdated").Category, Properties.Item("LastUpdated").Description)
				pbBag.Properties.Add(prop)
				pbBag.IsReadOnly = IsReadOnly
			Catch ex As Exception
				If ThrowErrors Then : RaiseError(Me, ex) : Else : ExceptionManager.Publish(ex) : End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		#End Region

		#Region " LoadProperties "

		''' <summary>
		''' Registers the definitions both bag builders look up by key, so a field added to the bags
		''' needs an entry here under the same key. Release appears with the title Status under
		''' General Information, and LastUpdated under Miscellaneous.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDSearchRating", New PropertyDefinition("IDSearchRating"))
			Properties.Add("SearchLinkID", New PropertyDefinition("SearchLinkID"))
			Properties.Add("UsersID", New PropertyDefinition("UsersID"))
			Properties.Add("Rating", New PropertyDefinition("Rating"))
			Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		End Sub

		#End Region

		#Region " Type Converters "

		''' <summary>
		''' The converters below all work from the id, except ToDateTime, which returns LastUpdated.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			' True only for a positive id, so 0, the default for a new record, and negative ids
			' both give False.
			If _IDSearchRating > 0 Then Return True Else Return False
		End Function

		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			' Convert.ToByte throws OverflowException outside 0 to 255, so id 300 fails here.
			' ToSByte, ToInt16 and the unsigned converters check their own ranges the same way,
			' and a negative id fails every unsigned one.
			Return Convert.ToByte(_IDSearchRating)
		End Function

		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			' Convert.ToChar accepts ids 0 to 65535 and returns the character with that code.
			Return Convert.ToChar(_IDSearchRating)
		End Function

		Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			' The only converter that returns a field other than the id.
			Return _LastUpdated
		End Function

		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDSearchRating)
		End Function

		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return Convert.ToDouble(_IDSearchRating)
		End Function

		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			Return Convert.ToInt16(_IDSearchRating)
		End Function

		Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			' Returns the id unchanged, since no range check is needed for Int32.
			Return _IDSearchRating
		End Function

		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return Convert.ToInt64(_IDSearchRating)
		End Function

		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			Return Convert.ToSByte(_IDSearchRating)
		End Function

		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return Convert.ToSingle(_IDSearchRating)
		End Function

		''' <summary>
		''' Ignores the provider and formats the id with the current culture, giving the same text
		''' as the parameterless ToString.
		''' </summary>
		Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			Return Convert.ToString(_IDSearchRating)
		End Function

		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			' Converts the boxed id to conversionType. Targets an Int32 cannot become, such as
			' DateTime or SearchRating itself, throw InvalidCastException.
			Return Convert.ChangeType(_IDSearchRating, conversionType)
		End Function

		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			Return Convert.ToUInt16(_IDSearchRating)
		End Function

		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			Return Convert.ToUInt32(_IDSearchRating)
		End Function

		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			Return Convert.ToUInt64(_IDSearchRating)
		End Function

		#End Region

	End Class

End Namespace
