' Represents one ConfigStyles record as a change-tracked entity and converts it to and from
' ADO.NET DataSets, PropertyBag editors and IConvertible values. Each property setter passes a
' change through the inherited PropertyChange hook, which can cancel it, and then marks the
' instance dirty and revalidates. CreateDataset defines the table schema that ToDataSet fills and
' FromDataSet reads back, for this single instance or for an array of instances. CreatePropertyBag
' and CreatePreviewBag build editor bags from the Properties definitions added in LoadProperties,
' and the ToPropertyBag, ToPreviewBag and ToPreviewBags methods fill those bags from fields or
' DataSet rows.
Imports beldaVan.Core.Support
Imports beldaVan.Core.extensions
Imports beldaVan.Cache
Imports beldaVan.Core
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	''' <summary>
	''' The class is serializable and maps to an XmlRoot named ConfigStyles, and each public field
	''' property below is written as an XML attribute of that name. The ID override is excluded by
	''' XmlIgnore so the key is not emitted twice.
	''' </summary>
	<Serializable(), XmlRoot("ConfigStyles")> _
	Public Class ConfigStyles
		Inherits Base
		Implements IConvertible
#Region " Private Variables "
		''' <summary>
		''' Backing key shared by ID and IDConfigStyles. It also feeds Equals, ToString and nearly
		''' every IConvertible conversion.
		''' </summary>
		Private _IDConfigStyles As Integer = 0
		Private _ConfigID As Integer = 0
		Private _Title As String = ""
		Private _Name As String = ""
		Private _Description As String = ""
		Private _Release As Integer = 0
		''' <summary>
		''' Defaults to the moment the instance is constructed, not the time the record was stored,
		''' until a constructor argument, Fill, a setter or a load overwrites it.
		''' </summary>
		Private _LastUpdated As Date = Now
#End Region
#Region " Property Procedures "
		''' <summary>
		''' No rule is checked here: the instance is marked valid unconditionally. Every
		''' constructor, Fill and every committed setter calls this method, so _Valid is True after
		''' each of those paths.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True
		End Sub
		Sub New()
			MyBase.New("ConfigStyles")
			Validate()
		End Sub

		''' <summary>
		''' Same as the default constructor but also attaches the supplied cache manager to the
		''' inherited Cache property.
		''' </summary>
		Sub New(ByRef aCache As CacheManager)
			MyBase.New("ConfigStyles")
			Me.Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Assigns the fields directly, so no PropertyChange notification is raised and the dirty
		''' flag is not touched during construction.
		''' </summary>
		Sub New(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer, ByVal LastUpdated As Date)
			MyBase.New("ConfigStyles")
			_IDConfigStyles = IDConfigStyles
			_ConfigID = ConfigID
			_Title = Title
			_Name = Name
			_Description = Description
			_Release = Release
			_LastUpdated = LastUpdated
			Validate()
		End Sub

		''' <summary>
		''' Bulk loader used by FromDataSet for each row. Like the full constructor it writes the
		''' fields without PropertyChange or setting _IsDirty, so a freshly loaded object does not
		''' count as changed.
		''' </summary>
		Overloads Sub Fill(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer, ByVal LastUpdated As Date)
			_IDConfigStyles = IDConfigStyles
			_ConfigID = ConfigID
			_Title = Title
			_Name = Name
			_Description = Description
			_Release = Release
			_LastUpdated = LastUpdated
			Validate()
		End Sub

		''' <summary>
		''' Declared Overloads rather than Overrides, so it applies when the call is made through a
		''' ConfigStyles reference. For an ID of 42 it returns "42".
		''' </summary>
		Public Overloads Function ToString() As String
			Return _IDConfigStyles.ToString
		End Function

		''' <summary>
		''' Two instances are equal only when their runtime types match exactly and their IDs match.
		''' Every other field is ignored, so two records with ID 5 but different titles compare
		''' equal.
		''' </summary>
		Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then
				Return False
			End If
			Return CType(obj, ConfigStyles).IDConfigStyles = Me.IDConfigStyles
		End Function

		''' <summary>
		''' Overrides the base ID and holds the one change path for the key. The PropertyChange
		''' event is reported under the name IDConfigStyles, not ID.
		''' </summary>
		<XmlIgnore(), Browsable(False)> _
		Public Overrides Property ID() As Integer
			Get
				Return _IDConfigStyles
			End Get
			Set(ByVal Value As Integer)
				' An assignment of the value already held is ignored entirely: no notification is
				' raised, the dirty flag stays as it was, and no revalidation runs.
				If Not Value = _IDConfigStyles Then
					Dim cancel As Boolean = False
					' The handler gets the new value, the old value and the cancel flag. The
					' change is committed only if the call leaves cancel False.
					PropertyChange(Me, "IDConfigStyles", Value, _IDConfigStyles, cancel)
					If Not cancel Then
						' The dirty flag is raised before the field is written, and only for a
						' change that was not cancelled.
						_IsDirty = True
						_IDConfigStyles = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Public, XML-visible alias for the key. Its setter delegates to ID so the same compare,
		''' notify and dirty rules apply.
		''' </summary>
		<DescriptionAttribute("The unique id assigned to the record"), XmlAttribute("IDConfigStyles")> _
		Public Property IDConfigStyles() As Integer
			Get
				Return _IDConfigStyles
			End Get
			Set(ByVal Value As Integer)
				Me.ID = Value
			End Set
		End Property

		''' <summary>
		''' This setter and the ones for Title, Name, Description, Release and LastUpdated follow
		''' the same pattern as ID: skip when equal, ask PropertyChange, and only when not cancelled
		''' set _IsDirty, store and revalidate.
		''' </summary>
		<DescriptionAttribute(""), XmlAttribute("ConfigID")> _
		Public Property ConfigID() As Integer
			Get
				Return _ConfigID
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _ConfigID Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "ConfigID", Value, _ConfigID, cancel)
					If Not cancel Then
						_IsDirty = True
						_ConfigID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<DescriptionAttribute(""), XmlAttribute("Title")> _
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				If Not Value = _Title Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "Title", Value, _Title, cancel)
					If Not cancel Then
						_IsDirty = True
						_Title = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<DescriptionAttribute(""), XmlAttribute("Name")> _
		Public Property Name() As String
			Get
				Return _Name
			End Get
			Set(ByVal Value As String)
				If Not Value = _Name Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "Name", Value, _Name, cancel)
					If Not cancel Then
						_IsDirty = True
						_Name = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<DescriptionAttribute(""), XmlAttribute("Description")> _
		Public Property Description() As String
			Get
				Return _Description
			End Get
			Set(ByVal Value As String)
				If Not Value = _Description Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "Description", Value, _Description, cancel)
					If Not cancel Then
						_IsDirty = True
						_Description = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' LoadProperties labels this field Status for display in property grids.
		''' </summary>
		<DescriptionAttribute(""), XmlAttribute("Release")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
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

		<DescriptionAttribute("The last time the record was updated"), XmlAttribute("LastUpdated")> _
		Public Property LastUpdated() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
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

#End Region
#Region " Dataset Code "
		''' <summary>
		''' When no array is passed, the DataSet holds a single row built from this instance's
		''' fields. When an array is passed, it holds one row per element and this instance's own
		''' fields are ignored. An empty array yields a table with no rows.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objConfigStyles() As ConfigStyles = Nothing) As DataSet
			Dim ds As DataSet
			Dim dr As DataRow
			Dim aConfigStyles As ConfigStyles

			Try
				' If CreateDataset reports failure while errors are not thrown, control skips past
				' this block to the final Return Nothing.
				If CreateDataset(ds) Then
					If objConfigStyles Is Nothing Then
						dr = ds.Tables("ConfigStyles").NewRow
						dr("IDConfigStyles") = _IDConfigStyles
						dr("ConfigID") = _ConfigID
						dr("Title") = _Title
						dr("Name") = _Name
						dr("Description") = _Description
						dr("Release") = _Release
						dr("LastUpdated") = _LastUpdated

						ds.Tables("ConfigStyles").Rows.Add(dr)
					Else
						For Each aConfigStyles In objConfigStyles
							dr = ds.Tables("ConfigStyles").NewRow
							' Reads the element through ID, which returns the same field as
							' IDConfigStyles.
							dr("IDConfigStyles") = aConfigStyles.ID
							dr("ConfigID") = aConfigStyles.ConfigID
							dr("Title") = aConfigStyles.Title
							dr("Name") = aConfigStyles.Name
							dr("Description") = aConfigStyles.Description
							dr("Release") = aConfigStyles.Release
							dr("LastUpdated") = aConfigStyles.LastUpdated

							' The table's primary key is IDConfigStyles, so two elements with the
							' same ID raise a ConstraintException here. For elements with IDs 3, 7
							' and 3, the third Add fails, the handler runs and the method returns
							' Nothing instead of a partial set.
							ds.Tables("ConfigStyles").Rows.Add(dr)
						Next
					End If
					Return ds
				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try
			Return Nothing
		End Function

		''' <summary>
		''' Behaves in two modes depending on whether the caller passes an array. With no array,
		''' only the first row of the chosen table is copied into this instance. With any array,
		''' even an empty one, the array is replaced with a new one holding one filled instance per
		''' row.
		''' </summary>
		Public Function FromDataSet(ByRef dsConfigStyles As DataSet, Optional ByRef objConfigStyles() As ConfigStyles = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			' A missing DataSet returns False at once, before the try block, so nothing is
			' reported or published.
			If dsConfigStyles Is Nothing Then Return False

			Dim drv As DataRowView ' selected row view
			Dim dv As DataView ' Result Set
			Dim counter As Integer

			Dim bReturn As Boolean = True

			Try
				' TableIndex picks the table by position. An index past the last table throws, and
				' the handler then returns False.
				dv = New DataView(dsConfigStyles.Tables(TableIndex))
				If dv.Count > 0 Then
					counter = 0

					If objConfigStyles Is Nothing Then
						drv = dv(0) ' Get the First One
						' The fields are written directly, bypassing the setters, so no
						' PropertyChange fires and the dirty flag is unchanged. A DBNull in any
						' column makes the cast throw, and the method returns False with the
						' fields written so far already changed.
						_IDConfigStyles = CType(drv("IDConfigStyles"), Integer)
						_ConfigID = CType(drv("ConfigID"), Integer)
						_Title = CType(drv("Title"), String)
						_Name = CType(drv("Name"), String)
						_Description = CType(drv("Description"), String)
						_Release = CType(drv("Release"), Integer)
						_LastUpdated = CType(drv("LastUpdated"), Date)
					Else
						' Because the parameter is ByRef, this replaces the caller's array. For a
						' 3-row view it becomes indices 0 to 2, which counter fills in row order.
						ReDim objConfigStyles(dv.Count - 1)

						For Each drv In dv
							objConfigStyles(counter) = New ConfigStyles
							objConfigStyles(counter).Fill( _
							CType(drv("IDConfigStyles"), Integer), _
							CType(drv("ConfigID"), Integer), _
							CType(drv("Title"), String), _
							CType(drv("Name"), String), _
							CType(drv("Description"), String), _
							CType(drv("Release"), Integer), _
							CType(drv("LastUpdated"), Date) _
							)
							counter = counter + 1
						Next
					End If
				Else
					' When the table has no rows, the caller's array is cleared to Nothing and the
					' result is False, so callers cannot tell an empty table from a failure by the
					' return value alone.
					objConfigStyles = Nothing
					bReturn = False
				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				bReturn = False
			End Try
			Return bReturn
		End Function

		''' <summary>
		''' Builds the one-table schema that ToDataSet fills and FromDataSet and the bag methods
		''' read. The table name and column names must match the string keys used throughout this
		''' class.
		''' </summary>
		Public Overloads Function CreateDataset(ByRef dsConfigStyles As DataSet) As Boolean

			Dim bReturn As Boolean = True

			Try
				' A new DataSet is always assigned to the ByRef argument, even if a later step
				' fails, so on a False result the caller may still hold a partly built set.
				dsConfigStyles = New DataSet
				Dim tbl As DataTable = dsConfigStyles.Tables.Add("ConfigStyles")

				Dim idx As DataColumn = tbl.Columns.Add("IDConfigStyles", Type.GetType("System.Int32"))

				tbl.Columns.Add("ConfigID", Type.GetType("System.Int32"))
				tbl.Columns.Add("Title", Type.GetType("System.String"))
				tbl.Columns.Add("Name", Type.GetType("System.String"))
				tbl.Columns.Add("Description", Type.GetType("System.String"))
				tbl.Columns.Add("Release", Type.GetType("System.Int32"))
				tbl.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))

				' Making IDConfigStyles the primary key makes the table reject rows with a
				' duplicate ID.
				tbl.PrimaryKey = New DataColumn() {idx}
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				bReturn = False
			End Try
			Return bReturn
		End Function
#End Region
#Region " PropertyBag Code "

		''' <summary>
		''' The bag is built in the implicit function return variable. With no object passed it is
		''' filled from this instance's fields, otherwise from the given object's properties. A
		''' Nothing result means bag creation or filling failed.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objConfigStyles As ConfigStyles = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				' CreatePropertyBag both assigns the ByRef return variable and returns it, so this
				' call creates the bag and also checks that it was created.
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				If objConfigStyles Is Nothing Then
					ToPropertyBag.Properties("IDConfigStyles").InitializeValues(_IDConfigStyles)
					ToPropertyBag.Properties("ConfigID").InitializeValues(_ConfigID)
					ToPropertyBag.Properties("Title").InitializeValues(_Title)
					ToPropertyBag.Properties("Name").InitializeValues(_Name)
					ToPropertyBag.Properties("Description").InitializeValues(_Description)
					ToPropertyBag.Properties("Release").InitializeValues(_Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
				Else
					ToPropertyBag.Properties("IDConfigStyles").InitializeValues(objConfigStyles.IDConfigStyles)
					ToPropertyBag.Properties("ConfigID").InitializeValues(objConfigStyles.ConfigID)
					ToPropertyBag.Properties("Title").InitializeValues(objConfigStyles.Title)
					ToPropertyBag.Properties("Name").InitializeValues(objConfigStyles.Name)
					ToPropertyBag.Properties("Description").InitializeValues(objConfigStyles.Description)
					ToPropertyBag.Properties("Release").InitializeValues(objConfigStyles.Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(objConfigStyles.LastUpdated)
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
		''' Fills a new bag from row RowIndex of table TableIndex. If the row index is past the end,
		''' the bag is returned with its specs but without loaded values, and not Nothing.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsConfigStyles As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsConfigStyles Is Nothing Then
				' With no DataSet the result is an empty bag built with default settings, so any
				' DefaultProperty and DisplayProperty passed in are not applied.
				Return CreatePropertyBag(ToPropertyBag)
			End If

			Dim drv As DataRowView
			Dim dv As DataView
			Dim bReturn As Boolean = True

			Try
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				dv = New DataView(dsConfigStyles.Tables(TableIndex))
				If dv.Count > RowIndex Then
					drv = dv.Item(RowIndex)
					' Raw row values, including DBNull, are passed as is to InitializeValues
					' without any conversion to the field types.
					ToPropertyBag.Properties("IDConfigStyles").InitializeValues(drv("IDConfigStyles"))
					ToPropertyBag.Properties("ConfigID").InitializeValues(drv("ConfigID"))
					ToPropertyBag.Properties("Title").InitializeValues(drv("Title"))
					ToPropertyBag.Properties("Name").InitializeValues(drv("Name"))
					ToPropertyBag.Properties("Description").InitializeValues(drv("Description"))
					ToPropertyBag.Properties("Release").InitializeValues(drv("Release"))
					ToPropertyBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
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
		''' Works like the DataSet overload of ToPropertyBag, but the bag comes from
		''' CreatePreviewBag and so is read-only as a whole. The empty missing-DataSet case is the
		''' one exception, because it is built by CreatePropertyBag.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsConfigStyles As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsConfigStyles Is Nothing Then
				Return CreatePropertyBag(ToPreviewBag)
			End If

			Dim drv As DataRowView
			Dim dv As DataView
			Dim bReturn As Boolean = True

			Try
				' The blank second argument leaves IsReadOnly at its default of True.
				If CreatePreviewBag(ToPreviewBag, , DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				dv = New DataView(dsConfigStyles.Tables(TableIndex))
				If dv.Count > RowIndex Then
					drv = dv.Item(RowIndex)
					ToPreviewBag.Properties("IDConfigStyles").InitializeValues(drv("IDConfigStyles"))
					ToPreviewBag.Properties("ConfigID").InitializeValues(drv("ConfigID"))
					ToPreviewBag.Properties("Title").InitializeValues(drv("Title"))
					ToPreviewBag.Properties("Name").InitializeValues(drv("Name"))
					ToPreviewBag.Properties("Description").InitializeValues(drv("Description"))
					ToPreviewBag.Properties("Release").InitializeValues(drv("Release"))
					ToPreviewBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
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
		''' Builds one read-only preview bag per row and returns a Hashtable keyed by the bag. Each
		''' value is the entry from aHash whose key is the row's ID as text, or the row's Title when
		''' aHash is absent or has no such key.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsConfigStyles As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim aReturn As New Hashtable

			' A missing DataSet gives an empty Hashtable, not Nothing.
			If dsConfigStyles Is Nothing Then Return aReturn

			Dim dv As DataView
			Dim drv As DataRowView
			Dim pb As PropertyBag

			Try
				dv = New DataView(dsConfigStyles.Tables(TableIndex))
				For Each drv In dv
					' If any bag cannot be created, the whole method returns Nothing at once and
					' drops the entries already collected. Row failures instead reach the handler,
					' which returns an empty Hashtable.
					If CreatePreviewBag(pb, , DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
					pb.Properties("IDConfigStyles").InitializeValues(drv("IDConfigStyles"))
					pb.Properties("ConfigID").InitializeValues(drv("ConfigID"))
					pb.Properties("Title").InitializeValues(drv("Title"))
					pb.Properties("Name").InitializeValues(drv("Name"))
					pb.Properties("Description").InitializeValues(drv("Description"))
					pb.Properties("Release").InitializeValues(drv("Release"))
					pb.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
					' The ID is converted to a string key, so an entry in aHash for ID 12 has to
					' be stored under "12".
					If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drv("IDConfigStyles"), String)) Then
						aReturn.Add(pb, aHash(CType(drv("IDConfigStyles"), String)).value)
					Else
						aReturn.Add(pb, drv("Title"))
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				aReturn = New Hashtable
			End Try
			ToPreviewBags = aReturn
		End Function

		''' <summary>
		''' Without a target object and without CreateIfNothing, the bag values are written straight
		''' into this instance's fields, with no change events or dirty flag. With a target object,
		''' values go through its property setters, so PropertyChange, cancellation and _IsDirty all
		''' apply there.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbConfigStyles As PropertyBag, Optional ByRef objConfigStyles As ConfigStyles = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

			If pbConfigStyles Is Nothing Then Return False
			Dim bReturn As Boolean = True
			Try
				' When CreateIfNothing is set and no object is passed, a new instance is created
				' and handed back through the ByRef argument, so the setter path below fills it
				' rather than this instance.
				If (CreateIfNothing And objConfigStyles Is Nothing) Then
					objConfigStyles = New ConfigStyles
				End If
				If objConfigStyles Is Nothing Then
					_IDConfigStyles = pbConfigStyles.Properties("IDConfigStyles").Value
					' ConfigID alone is read from RawValue through ToInt32, while the other
					' properties take Value and rely on VB's implicit conversion to the field
					' type.
					_ConfigID = pbConfigStyles.Properties("ConfigID").RawValue.ToInt32()
					_Title = pbConfigStyles.Properties("Title").Value
					_Name = pbConfigStyles.Properties("Name").Value
					_Description = pbConfigStyles.Properties("Description").Value
					_Release = pbConfigStyles.Properties("Release").Value
					_LastUpdated = pbConfigStyles.Properties("LastUpdated").Value
				Else
					' Assigning through IDConfigStyles routes the key through the ID setter, so a
					' cancelled change leaves the target's old ID in place while the following
					' properties are still assigned.
					objConfigStyles.IDConfigStyles = pbConfigStyles.Properties("IDConfigStyles").Value
					objConfigStyles.ConfigID = pbConfigStyles.Properties("ConfigID").RawValue.ToInt32()
					objConfigStyles.Title = pbConfigStyles.Properties("Title").Value
					objConfigStyles.Name = pbConfigStyles.Properties("Name").Value
					objConfigStyles.Description = pbConfigStyles.Properties("Description").Value
					objConfigStyles.Release = pbConfigStyles.Properties("Release").Value
					objConfigStyles.LastUpdated = pbConfigStyles.Properties("LastUpdated").Value
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				bReturn = False
			End Try
			Return bReturn
		End Function

		''' <summary>
		''' Builds the editable bag layout used by ToPropertyBag. Titles, categories and
		''' descriptions come from the Properties entries added in LoadProperties, so every key used
		''' here must have been added there or the lookup fails and the bag comes back as Nothing.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim ps As PropertySpec
				ps = New PropertySpec("IDConfigStyles", Properties("IDConfigStyles").Title, GetType(Integer), Properties("IDConfigStyles").Category, Properties("IDConfigStyles").Description)
				' Only the key is read-only, and the remaining specs stay editable.
				ps.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				' With no DefaultProperty given, the bag defaults to the ID field.
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigStyles"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(ps)

				ps = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(ps)

				' Title and Name use text specs and Description uses an HTML spec, all built with
				' a final True argument. The other fields use plain typed specs.
				ps = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(ps)

				ps = New PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
				pbBag.Properties.Add(ps)

				ps = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(ps)

				ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(ps)

				ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(ps)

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
		''' Builds the same specs as CreatePropertyBag, and then also sets a read-only flag on the
		''' whole bag. It is read-only unless IsReadOnly is passed as False.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim ps As PropertySpec
				ps = New PropertySpec("IDConfigStyles", Properties("IDConfigStyles").Title, GetType(Integer), Properties("IDConfigStyles").Category, Properties("IDConfigStyles").Description)
				ps.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigStyles"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(ps)

				ps = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(ps)

				ps = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(ps)

				ps = New PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
				pbBag.Properties.Add(ps)

				ps = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(ps)

				ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(ps)

				ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(ps)

				' This flag is set last, after all specs have been added to the bag.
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
		''' Adds the display metadata that both bag builders read. IDConfigStyles, ConfigID and Name
		''' are added with only their names, while Title, Description, Release and LastUpdated also
		''' get a display title, description and category. Release is shown as Status.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDConfigStyles", New PropertyDefinition("IDConfigStyles"))
			Properties.Add("ConfigID", New PropertyDefinition("ConfigID"))
			Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
			Properties.Add("Name", New PropertyDefinition("Name"))
			Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
			Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		End Sub

#End Region
#Region " IConvertable Operations "

		''' <summary>
		''' Reporting TypeCode.Object tells Convert callers that this is not a primitive value, so
		''' conversions come through the ToXxx methods below.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' Treats any positive ID as True: ID 0 or a negative ID gives False, and ID 7 gives True.
		''' </summary>
		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			If _IDConfigStyles > 0 Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' This conversion and the other numeric ones below return the ID through VB's implicit
		''' narrowing. An ID outside the target range, such as 300 for Byte or any negative value
		''' for the unsigned types, raises an OverflowException. Single, Double, Decimal and Int64
		''' hold every Integer.
		''' </summary>
		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			Return _IDConfigStyles
		End Function

		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			' Convert.ToChar treats the ID as a UTF-16 code unit and throws for negative IDs.
			Return Convert.ToChar(_IDConfigStyles)
		End Function

		''' <summary>
		''' The one conversion that does not use the ID: it returns the LastUpdated timestamp.
		''' </summary>
		Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			Return _LastUpdated
		End Function

		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return _IDConfigStyles
		End Function

		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return _IDConfigStyles
		End Function

		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			Return _IDConfigStyles
		End Function

		Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			Return _IDConfigStyles
		End Function

		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return _IDConfigStyles
		End Function

		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			Return _IDConfigStyles
		End Function

		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return _IDConfigStyles
		End Function

		''' <summary>
		''' The provider argument is ignored, and the ID is converted to its decimal text form.
		''' </summary>
		Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			Return _IDConfigStyles
		End Function

		''' <summary>
		''' Converts the ID to the requested type with Convert.ChangeType. The provider is not
		''' passed on, and a type the Integer cannot become raises an InvalidCastException.
		''' </summary>
		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			Return Convert.ChangeType(_IDConfigStyles, conversionType)
		End Function

		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			Return _IDConfigStyles
		End Function

		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			Return _IDConfigStyles
		End Function

		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			Return _IDConfigStyles
		End Function
#End Region
	End Class
End Namespace
