' Holds one ConfigStyleLink record (IDConfigStyleLink, ConfigStylesID, ModuleDefID, Release and
' LastUpdated) and moves it between its fields, a one-table DataSet and PropertyBag editors.
' Property setters send each change through PropertyChange, which can cancel it, and mark the
' object dirty. The constructors, Fill and the FromDataSet/FromPropertyBag paths that target this
' instance write the fields directly instead. CreateDataset defines the schema that ToDataSet
' fills, and CreatePropertyBag/CreatePreviewBag build the empty bags that the
' ToPropertyBag/ToPreviewBag methods populate, using titles from the definitions LoadProperties
' registers. Every conversion catches its exceptions, hands them to RaiseError or
' ExceptionManager.Publish depending on ThrowErrors, and reports failure as False, Nothing or an
' empty Hashtable.
Option Explicit On

Imports System.Xml.Serialization
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	''' <summary>
	''' Serializable and XmlRoot let instances go through binary and XML serialization;
	''' XmlSerializer writes the five values as attributes named by the XmlAttribute tags on the
	''' properties below.
	''' </summary>
	<Serializable(), XmlRoot("ConfigStyleLink")> Public Class ConfigStyleLink
		Inherits Base
		Implements IConvertible

#Region "Define Variables"
		Private _IDConfigStyleLink As Integer = 0
		Private _ConfigStylesID As Integer = 0
		Private _ModuleDefID As Integer = 0
		Private _Release As Integer = 0
		''' <summary>
		''' Defaults to the local time at construction, so a record that is never filled still
		''' carries a real date rather than Date.MinValue.
		''' </summary>
		Private _LastUpdated As Date = Now

#End Region

#Region "Validate"

		''' <summary>
		''' Sets _Valid to True with no checks, so every constructor, Fill and successful setter
		''' leaves the record marked valid whatever its values are.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True

		End Sub

#End Region

#Region "Constructors"
		Public Sub New()
			MyBase.New("ConfigStyleLink")

			Validate()

		End Sub

		''' <summary>
		''' Stores the given CacheManager in the inherited Cache; the argument is ByRef but is only
		''' read here.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("ConfigStyleLink")
			Cache = aCache

			Validate()

		End Sub

		''' <summary>
		''' Assigns the fields directly, so building a record this way raises no PropertyChange and
		''' does not touch _IsDirty; FromDataSet relies on this to create one object per row.
		''' </summary>
		Public Sub New(ByVal IDConfigStyleLink As Integer, ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
			MyBase.New("ConfigStyleLink")

			_IDConfigStyleLink = IDConfigStyleLink
			_ConfigStylesID = ConfigStylesID
			_ModuleDefID = ModuleDefID
			_Release = Release
			_LastUpdated = LastUpdated


			Validate()

		End Sub

#End Region

#Region "Fill"
		''' <summary>
		''' Reloads an existing instance the same way the five-argument constructor builds a new
		''' one, bypassing the setters, so no change can be cancelled and the dirty flag stays as it
		''' was.
		''' </summary>
		Public Sub Fill(ByVal IDConfigStyleLink As Integer, ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
			_IDConfigStyleLink = IDConfigStyleLink
			_ConfigStylesID = ConfigStylesID
			_ModuleDefID = ModuleDefID
			_Release = Release
			_LastUpdated = LastUpdated


			Validate()

		End Sub

#End Region

#Region "Object Specific Public Properties"

		''' <summary>
		''' Returns only the id digits, e.g. an ID of 42 gives "42"; the other fields do not appear.
		''' </summary>
		Public Overloads Overrides Function ToString() As String
			Return _IDConfigStyleLink.ToString
		End Function

		''' <summary>
		''' Two objects are equal only when their runtime types match and their IDConfigStyleLink
		''' values match; a link with ID 5 equals another with ID 5 even if ModuleDefID or Release
		''' differ.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean

			If obj Is Nothing OrElse (Me.GetType() IsNot obj.GetType()) Then
			Else
				Dim objConfigStyleLink As ConfigStyleLink = CType(obj, ConfigStyleLink)

				If objConfigStyleLink.IDConfigStyleLink = Me.IDConfigStyleLink Then
					Return True
				End If
			End If

			Return False
		End Function
#End Region

#Region "Public Properties"
		''' <summary>
		''' XmlIgnore keeps the id from being serialized twice, since IDConfigStyleLink already
		''' carries the same field as an attribute.
		''' </summary>
		<System.ComponentModel.Browsable(False), XmlIgnore()> _
		   Public Overrides Property ID() As Integer
			Get
				Return _IDConfigStyleLink
			End Get
			Set(ByVal Value As Integer)
				' Same-value assignments are skipped, so no change event fires and the object does
				' not become dirty. Otherwise PropertyChange receives the new and old values and a
				' cancel flag; if cancel is True afterwards, the field keeps its old value.
				If Value <> _IDConfigStyleLink Then
					Dim cancel As Boolean = False
					Me.PropertyChange(Me, "IDConfigStyleLink", Value, _IDConfigStyleLink, cancel)
					If Not cancel Then
						_IsDirty = True
						_IDConfigStyleLink = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description("The unique id assigned to the record"), XmlAttribute("IDConfigStyleLink")> Public Property IDConfigStyleLink() As Integer
			Get
				Return _IDConfigStyleLink
			End Get
			Set(ByVal Value As Integer)
				' Delegates to ID so both property names share one change check, one
				' PropertyChange call (reported as "IDConfigStyleLink") and one dirty flag.
				Me.ID = Value
			End Set
		End Property

		<System.ComponentModel.Description(""), XmlAttribute("ConfigStylesID")> Public Property ConfigStylesID() As Integer
			Get
				Return _ConfigStylesID
			End Get
			Set(ByVal Value As Integer)
				' Follows the same pattern as ID: unchanged values are ignored, and a change goes
				' through PropertyChange and can be cancelled before it is stored.
				If Value <> _ConfigStylesID Then
					Dim cancel As Boolean = False
					Me.PropertyChange(Me, "ConfigStylesID", Value, _ConfigStylesID, cancel)
					If Not cancel Then
						_IsDirty = True
						_ConfigStylesID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description(""), XmlAttribute("ModuleDefID")> Public Property ModuleDefID() As Integer
			Get
				Return _ModuleDefID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ModuleDefID Then
					Dim cancel As Boolean = False
					Me.PropertyChange(Me, "ModuleDefID", Value, _ModuleDefID, cancel)
					If Not cancel Then
						_IsDirty = True
						_ModuleDefID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description(""), XmlAttribute("Release")> Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
				If Value <> _Release Then
					Dim cancel As Boolean = False
					Me.PropertyChange(Me, "Release", Value, _Release, cancel)
					If Not cancel Then
						_IsDirty = True
						_Release = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
				' Date inequality compares down to the tick, so a value differing only in
				' milliseconds still counts as a change and marks the record dirty.
				If Value <> _LastUpdated Then
					Dim cancel As Boolean = False
					Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
					If Not cancel Then
						_IsDirty = True
						_LastUpdated = Value
						Validate()
					End If
				End If
			End Set
		End Property

#End Region

#Region "To Data Set"
		''' <summary>
		''' Returns the ConfigStyleLink objects in a dataset
		''' </summary>
		''' <param name="objConfigStyleLink">If objConfigStyleLink is nothing then will return ConfigStyleLink object otherwise will return the array passed in 'objConfigStyleLink'</param>
		''' <returns>DataSet</returns>
		Public Function ToDataSet(Optional ByRef objConfigStyleLink() As ConfigStyleLink = Nothing) As DataSet
			' With no array, the single row comes from this instance's fields; with an array, each
			' element adds one row read through its public properties.
			Try

				Dim dst As DataSet
				' If the schema cannot be built, control skips to the final Return Nothing.
				If CreateDataset(dst) Then

					Dim dr As DataRow
					If objConfigStyleLink Is Nothing Then
						dr = dst.Tables("ConfigStyleLink").NewRow
						dr.Item("IDConfigStyleLink") = _IDConfigStyleLink
						dr.Item("ConfigStylesID") = _ConfigStylesID
						dr.Item("ModuleDefID") = _ModuleDefID
						dr.Item("Release") = _Release
						dr.Item("LastUpdated") = _LastUpdated
						dst.Tables("ConfigStyleLink").Rows.Add(dr)

					Else
						' The table's primary key is IDConfigStyleLink, so two array elements with
						' the same ID make Rows.Add throw and the method returns Nothing. An empty
						' array yields the table with no rows.
						For Each myConfigStyleLink As ConfigStyleLink In objConfigStyleLink
							dr = dst.Tables("ConfigStyleLink").NewRow
							dr.Item("IDConfigStyleLink") = myConfigStyleLink.ID
							dr.Item("ConfigStylesID") = myConfigStyleLink.ConfigStylesID
							dr.Item("ModuleDefID") = myConfigStyleLink.ModuleDefID
							dr.Item("Release") = myConfigStyleLink.Release
							dr.Item("LastUpdated") = myConfigStyleLink.LastUpdated
							dst.Tables("ConfigStyleLink").Rows.Add(dr)

						Next
					End If

					Return dst
				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try
			' Reached after a caught exception or a failed CreateDataset, so callers must test for
			' Nothing rather than for an empty table.
			Return Nothing
		End Function
#End Region

#Region "From Data Set"

		''' <summary>
		''' Loads ConfigStyleLink objects from a dataset
		''' </summary>
		''' <param name="dsConfigStyleLink">DataSet containing the ConfigStyleLink objects</param>
		''' <param name="objConfigStyleLink">If object is nothing then will load this object otherwise will return the array passed in 'objConfigStyleLink'</param>
		''' <returns>Boolean</returns>
		Public Function FromDataSet(ByRef dsConfigStyleLink As DataSet, Optional ByRef objConfigStyleLink() As ConfigStyleLink = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			' A missing dataset returns False before anything is read, and an array passed in
			' stays unchanged.
			If dsConfigStyleLink Is Nothing Then
				Return False
			Else


				Dim myret As Boolean = True
				Try

					' Only the table at TableIndex is read; an index past the last table throws
					' and is reported as False through the catch below.
					Dim dv As New DataView(dsConfigStyleLink.Tables(TableIndex))
					If dv.Count > 0 Then
						Dim x As Integer = 0
						Dim dr As DataRowView
						' No array means load mode: the first row only is copied straight into
						' this instance's fields, with no PropertyChange, no dirty flag and no
						' Validate call. A DBNull or unconvertible column throws partway through,
						' leaving earlier fields already overwritten.
						If objConfigStyleLink Is Nothing Then
							dr = dv(0)
							_IDConfigStyleLink = CType(dr.Item("IDConfigStyleLink"), Integer)
							_ConfigStylesID = CType(dr.Item("ConfigStylesID"), Integer)
							_ModuleDefID = CType(dr.Item("ModuleDefID"), Integer)
							_Release = CType(dr.Item("Release"), Integer)
							_LastUpdated = CType(dr.Item("LastUpdated"), Date)

						Else
							' List mode: the caller's array is resized to exactly one slot per
							' row, e.g. three rows give indices 0 to 2, and any previous contents
							' are discarded.
							ReDim objConfigStyleLink(dv.Count - 1)
							For Each dr In dv
								objConfigStyleLink(x) = New ConfigStyleLink(CType(dr.Item("IDConfigStyleLink"), Integer), CType(dr.Item("ConfigStylesID"), Integer), CType(dr.Item("ModuleDefID"), Integer), CType(dr.Item("Release"), Integer), CType(dr.Item("LastUpdated"), Date))
								x += 1
							Next
						End If

					Else
						' An empty table clears the caller's array, as well as returning False.
						objConfigStyleLink = Nothing
						myret = False
					End If

				Catch ex As Exception
					If ThrowErrors Then
						RaiseError(Me, ex)
					Else
						ExceptionManager.Publish(ex)
					End If
					' Any conversion or lookup failure makes the result False even after
					' RaiseError or Publish has handled the exception.
					myret = False
				End Try
				Return myret
			End If

		End Function

#End Region

#Region "Create DataSet"

		''' <summary>
		''' Creates an empty ConfigStyleLink dataset without any rows
		''' </summary>
		''' <param name="dsConfigStyleLink">DataSet which will hold the ConfigStyleLink object properties</param>
		''' <returns>Boolean value indiciating success of function</returns>
		Public Overloads Function CreateDataset(ByRef dsConfigStyleLink As DataSet) As Boolean
			Dim myret As Boolean = True

			Try
				' The new DataSet is assigned to the caller's variable first, so on a failure
				' partway through, the caller may hold an incomplete schema alongside the False
				' result.
				dsConfigStyleLink = New DataSet
				Dim dtb As DataTable = dsConfigStyleLink.Tables.Add("ConfigStyleLink")
				Dim col As DataColumn

				col = dtb.Columns.Add("IDConfigStyleLink", System.Type.GetType("System.Int32"))
				dtb.Columns.Add("ConfigStylesID", System.Type.GetType("System.Int32"))
				dtb.Columns.Add("ModuleDefID", System.Type.GetType("System.Int32"))
				dtb.Columns.Add("Release", System.Type.GetType("System.Int32"))
				dtb.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
				' Making IDConfigStyleLink the primary key means the table rejects a second row
				' with the same id.
				dtb.PrimaryKey = New DataColumn() {col}

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				myret = False
			End Try
			Return myret
		End Function
#End Region

#Region "Property Bag"

#Region "To Property Bag"

		Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			Try
				pbBag = New PropertyBag
				Dim myProp As PropertySpec

				' Titles, categories and descriptions come from Me.Properties, so each key looked
				' up here must match one registered in LoadProperties or the lookup fails and the
				' bag comes back Nothing.
				myProp = New PropertySpec("IDConfigStyleLink", Me.Properties("IDConfigStyleLink").Title, GetType(System.Int32), Me.Properties("IDConfigStyleLink").Category, Me.Properties("IDConfigStyleLink").Description)
				' Only the id spec is read-only; the other four stay editable in the bag.
				myProp.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				' Without a caller-supplied DefaultProperty, the id becomes the default;
				' DisplayProperty is passed through even when Nothing.
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigStyleLink"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("ConfigStylesID", Me.Properties("ConfigStylesID").Title, GetType(System.Int32), Me.Properties("ConfigStylesID").Category, Me.Properties("ConfigStylesID").Description)
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("ModuleDefID", Me.Properties("ModuleDefID").Title, GetType(System.Int32), Me.Properties("ModuleDefID").Category, Me.Properties("ModuleDefID").Description)
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
				pbBag.Properties.Add(myProp)

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			' The same bag is both assigned to the ByRef argument and returned, so callers may use
			' either; on failure both are Nothing. The specs carry no values yet.
			Return pbBag
		End Function

		''' <summary>
		''' Creates an empty preview Property Bag for the ConfigStyleLink object
		''' </summary>
		''' <param name="pbBag">Property Bag which will hold the ConfigStyleLink object properties</param>
		''' <param name="IsReadOnly">Whether the Property Bag is read only</param>
		''' <returns>Property Bag without values</returns>
		Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim myProp As PropertySpec

				myProp = New PropertySpec("IDConfigStyleLink", Me.Properties("IDConfigStyleLink").Title, GetType(System.Int32), Me.Properties("IDConfigStyleLink").Category, Me.Properties("IDConfigStyleLink").Description)
				myProp.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigStyleLink"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("ConfigStylesID", Me.Properties("ConfigStylesID").Title, GetType(System.Int32), Me.Properties("ConfigStylesID").Category, Me.Properties("ConfigStylesID").Description)
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("ModuleDefID", Me.Properties("ModuleDefID").Title, GetType(System.Int32), Me.Properties("ModuleDefID").Category, Me.Properties("ModuleDefID").Description)
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
				pbBag.Properties.Add(myProp)
				myProp = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
				pbBag.Properties.Add(myProp)
				' Differs from CreatePropertyBag only here: the whole bag is marked read-only
				' according to IsReadOnly, which defaults to True.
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

		Public Function ToPropertyBag(Optional ByRef objConfigStyleLink As ConfigStyleLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Dim myBag As PropertyBag
			Try
				' CreatePropertyBag fills myBag through its ByRef argument; a Nothing return means
				' it failed and nothing can be initialized.
				If CreatePropertyBag(myBag, DefaultProperty, DisplayProperty) Is Nothing Then
					Return Nothing
				End If

				' With no object passed, the values come from this instance's fields; otherwise
				' from the given object's public properties.
				If objConfigStyleLink Is Nothing Then
					myBag.Properties("IDConfigStyleLink").InitializeValues(_IDConfigStyleLink)
					myBag.Properties("ConfigStylesID").InitializeValues(_ConfigStylesID)
					myBag.Properties("ModuleDefID").InitializeValues(_ModuleDefID)
					myBag.Properties("Release").InitializeValues(_Release)
					myBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
				Else
					myBag.Properties("IDConfigStyleLink").InitializeValues(objConfigStyleLink.IDConfigStyleLink)
					myBag.Properties("ConfigStylesID").InitializeValues(objConfigStyleLink.ConfigStylesID)
					myBag.Properties("ModuleDefID").InitializeValues(objConfigStyleLink.ModuleDefID)
					myBag.Properties("Release").InitializeValues(objConfigStyleLink.Release)
					myBag.Properties("LastUpdated").InitializeValues(objConfigStyleLink.LastUpdated)
				End If


			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				myBag = Nothing
			End Try
			Return myBag

		End Function

		Public Function ToPropertyBag(ByRef dsConfigStyleLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

			If dsConfigStyleLink Is Nothing Then
				' The function name doubles as the result variable; CreatePropertyBag fills it
				' through ByRef. With no dataset, the result is an empty bag built without the
				' caller's DefaultProperty and DisplayProperty.
				Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
			Else
				Dim myret As Boolean = True
				Dim dv As DataView
				Dim dr As DataRowView

				Try
					If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
						Return Nothing
					End If
					dv = New DataView(dsConfigStyleLink.Tables(TableIndex))
					' A RowIndex past the end returns the bag without values rather than Nothing;
					' e.g. with two rows, RowIndex 2 fails the test 2 > 2. A negative RowIndex
					' throws inside dv and yields Nothing.
					If dv.Count > RowIndex Then
						dr = dv(RowIndex)

						' Row values are passed as raw objects, so a DBNull in the table reaches
						' InitializeValues unconverted.
						ToPropertyBag.Properties("IDConfigStyleLink").InitializeValues(dr.Item("IDConfigStyleLink"))
						ToPropertyBag.Properties("ConfigStylesID").InitializeValues(dr.Item("ConfigStylesID"))
						ToPropertyBag.Properties("ModuleDefID").InitializeValues(dr.Item("ModuleDefID"))
						ToPropertyBag.Properties("Release").InitializeValues(dr.Item("Release"))
						ToPropertyBag.Properties("LastUpdated").InitializeValues(dr.Item("LastUpdated"))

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
			End If
		End Function

		''' <summary>
		''' Creates a preview Property Bag from the passed in object
		''' </summary>
		''' <param name="dsConfigStyleLink">Dataset containing the ConfigStyleLink object</param>
		''' <param name="RowIndex">Which row to load the object from</param>
		''' <param name="TableIndex">Which table in the dataset contains the ConfigStyleLinkobject</param>
		''' <returns>Property Bag with populated values</returns>
		''' <remarks>Calls Create Preview Bag</remarks>
		Public Function ToPreviewBag(ByRef dsConfigStyleLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

			If dsConfigStyleLink Is Nothing Then
				' With no dataset, the result comes from CreatePreviewBag, so it has no values
				' and the caller's DefaultProperty and DisplayProperty are not used.
				Return CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
			Else
				Dim myret As Boolean = True
				Dim dv As DataView
				Dim dr As DataRowView

				Try
					' The preview bag is always requested read-only here, regardless of what the
					' caller might want.
					If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
						Return Nothing
					End If
					dv = New DataView(dsConfigStyleLink.Tables(TableIndex))
					' As in the dataset ToPropertyBag, an out-of-range RowIndex leaves the preview
					' bag empty instead of failing.
					If dv.Count > RowIndex Then
						dr = dv(RowIndex)

						ToPreviewBag.Properties("IDConfigStyleLink").InitializeValues(dr.Item("IDConfigStyleLink"))
						ToPreviewBag.Properties("ConfigStylesID").InitializeValues(dr.Item("ConfigStylesID"))
						ToPreviewBag.Properties("ModuleDefID").InitializeValues(dr.Item("ModuleDefID"))
						ToPreviewBag.Properties("Release").InitializeValues(dr.Item("Release"))
						ToPreviewBag.Properties("LastUpdated").InitializeValues(dr.Item("LastUpdated"))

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
			End If
		End Function


		''' <summary>
		''' Creates Property Bag
		''' </summary>
		''' <param name="dsConfigStyleLink">Dataset containing the ConfigStyleLink objects</param>
		''' <param name="aHash">SerialHashTable containing fields to be checked for source override with the key of the field as IDConfigStyleLink</param>
		''' <param name="TableIndex">Which table contains the ConfigStyleLink object</param>
		''' <param name="DefaultProperty">Default Property for the ConfigStyleLink object property bag</param>
		''' <param name="DisplayProperty">Display Property for the ConfigStyleLink object property bag</param>
		''' <returns>HashTable of Property Bags where Value = IDConfigStyleLink and Key = Property Bag</returns>
		Public Function ToPreviewBags(ByRef dsConfigStyleLink As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

			' A missing dataset returns this empty Hashtable.
			Dim myhash As New Hashtable
			If dsConfigStyleLink Is Nothing Then
			Else


				Try

					Dim dv As New DataView(dsConfigStyleLink.Tables(TableIndex))
					Dim dr As DataRowView
					Dim mycfg As PropertyBag
					For Each dr In dv
						' A failed bag creation returns Nothing, unlike the catch path below,
						' which returns an empty Hashtable; callers must handle both.
						If CreatePreviewBag(mycfg, True, DefaultProperty, DisplayProperty) Is Nothing Then
							Return Nothing
						End If
						mycfg.Properties("IDConfigStyleLink").InitializeValues(dr.Item("IDConfigStyleLink"))
						mycfg.Properties("ConfigStylesID").InitializeValues(dr.Item("ConfigStylesID"))
						mycfg.Properties("ModuleDefID").InitializeValues(dr.Item("ModuleDefID"))
						mycfg.Properties("Release").InitializeValues(dr.Item("Release"))
						mycfg.Properties("LastUpdated").InitializeValues(dr.Item("LastUpdated"))
						' The row id is converted to a string to look up aHash; e.g. ID 7 checks
						' key "7", and if present its .value becomes the entry value instead of 7.
						' Each bag is the key, so entries never collide even when rows share an
						' id.
						If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(dr.Item("IDConfigStyleLink"), String)) Then
							myhash.Add(mycfg, aHash(CType(dr.Item("IDConfigStyleLink"), String)).value)
						Else
							myhash.Add(mycfg, dr.Item("IDConfigStyleLink"))
						End If


					Next
				Catch ex As Exception
					If ThrowErrors Then
						RaiseError(Me, ex)
					Else
						ExceptionManager.Publish(ex)
					End If
					' An exception discards the bags already added, so the caller gets all rows or
					' none.
					myhash = New Hashtable
				End Try

			End If
			Return myhash

		End Function

#End Region

#Region "From Property Bag"
		Public Function FromPropertyBag(ByRef pbConfigStyleLink As PropertyBag, Optional ByRef objConfigStyleLink As ConfigStyleLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbConfigStyleLink Is Nothing Then
				Return False
			Else

				Dim myret As Boolean = True
				Try
					' When CreateIfNothing is set and no object was passed, a new ConfigStyleLink
					' is created and handed back through the ByRef argument, and the values go
					' into it rather than into this instance.
					If CreateIfNothing And objConfigStyleLink Is Nothing Then
						objConfigStyleLink = New ConfigStyleLink
					End If

					' Writing this instance's fields directly raises no PropertyChange and leaves
					' _IsDirty unchanged.
					If objConfigStyleLink Is Nothing Then
						_IDConfigStyleLink = CType(pbConfigStyleLink.Properties("IDConfigStyleLink").Value, System.Int32)
						_ConfigStylesID = CType(pbConfigStyleLink.Properties("ConfigStylesID").RawValue.ToInt32, System.Int32)
						_ModuleDefID = CType(pbConfigStyleLink.Properties("ModuleDefID").RawValue.ToInt32, System.Int32)
						_Release = CType(pbConfigStyleLink.Properties("Release").Value, System.Int32)
						_LastUpdated = CType(pbConfigStyleLink.Properties("LastUpdated").Value, System.DateTime)
					Else
						' Writing through the setters means each differing value fires
						' PropertyChange, can be cancelled, and marks the target dirty; equal
						' values are skipped.
						objConfigStyleLink.IDConfigStyleLink = CType(pbConfigStyleLink.Properties("IDConfigStyleLink").Value, System.Int32)
						objConfigStyleLink.ConfigStylesID = CType(pbConfigStyleLink.Properties("ConfigStylesID").RawValue.ToInt32, System.Int32)
						objConfigStyleLink.ModuleDefID = CType(pbConfigStyleLink.Properties("ModuleDefID").RawValue.ToInt32, System.Int32)
						objConfigStyleLink.Release = CType(pbConfigStyleLink.Properties("Release").Value, System.Int32)
						objConfigStyleLink.LastUpdated = CType(pbConfigStyleLink.Properties("LastUpdated").Value, System.DateTime)
					End If

				Catch ex As Exception
					If ThrowErrors Then
						RaiseError(Me, ex)
					Else
						ExceptionManager.Publish(ex)
					End If
					myret = False
				End Try
				Return myret
			End If

		End Function

#End Region

#End Region

#Region "Load Properties"

		Protected Overrides Sub LoadProperties()
			' Each key added here is looked up by name in the bag builders, so renaming one
			' requires matching changes there. Release is titled "Status" in the editor.
			Properties.Add("IDConfigStyleLink", New Support.PropertyDefinition("IDConfigStyleLink"))
			Properties.Add("ConfigStylesID", New Support.PropertyDefinition("ConfigStylesID"))
			Properties.Add("ModuleDefID", New Support.PropertyDefinition("ModuleDefID"))
			Properties.Add("Release", New Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", New Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		End Sub

#End Region

#Region "IConvertable"
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			' Returning Object means Convert treats this type through the conversion methods below
			' rather than as a built-in primitive.
			Return TypeCode.Object
		End Function


		Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			' Only positive ids convert to True; 0 and negative ids give False.
			If _IDConfigStyleLink > 0 Then
				Return True
			Else
				Return False
			End If
		End Function

		Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			' Convert.ToByte throws OverflowException for ids outside 0 to 255, e.g. an id of 300.
			Return Convert.ToByte(_IDConfigStyleLink)
		End Function

		Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			' Convert.ToChar accepts only ids from 0 to 65535; a negative id throws
			' OverflowException.
			Return Convert.ToChar(_IDConfigStyleLink)
		End Function

		''' <summary>
		''' The only conversion not based on the id: a date request returns LastUpdated.
		''' </summary>
		Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			Return _LastUpdated
		End Function

		Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDConfigStyleLink)
		End Function

		Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return Convert.ToDouble(_IDConfigStyleLink)
		End Function

		Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			' Throws OverflowException for ids outside -32768 to 32767; ToSByte below allows only
			' -128 to 127.
			Return Convert.ToInt16(_IDConfigStyleLink)
		End Function

		Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			Return _IDConfigStyleLink
		End Function

		Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return Convert.ToInt64(_IDConfigStyleLink)
		End Function

		Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			Return Convert.ToSByte(_IDConfigStyleLink)
		End Function

		Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return Convert.ToSingle(_IDConfigStyleLink)
		End Function

		''' <summary>
		''' The provider is ignored; the result matches ToString(), e.g. "42".
		''' </summary>
		Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			Return Convert.ToString(_IDConfigStyleLink)
		End Function

		Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			' Converts the id, not the record, to the requested type, and ignores the provider; a
			' type the integer cannot convert to makes ChangeType throw.
			Return Convert.ChangeType(_IDConfigStyleLink, conversionType)
		End Function

		Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			' The unsigned conversions throw OverflowException for any negative id.
			Return Convert.ToUInt16(_IDConfigStyleLink)
		End Function

		Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			Return Convert.ToUInt32(_IDConfigStyleLink)
		End Function

		Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			Return Convert.ToUInt64(_IDConfigStyleLink)
		End Function
#End Region

	End Class
End Namespace
