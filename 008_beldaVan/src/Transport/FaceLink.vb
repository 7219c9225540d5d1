' Holds one link record of ten values and moves it between its private fields, an ADO.NET DataSet
' table, PropertyBag objects for display and editing, and primitive types through IConvertible.
' CreateDataset defines the table schema that ToDataSet fills and FromDataSet reads.
' CreatePropertyBag and CreatePreviewBag build property specs whose titles come from the
' definitions registered in LoadProperties, and the To*Bag methods then fill them with values.
' Property setters go through PropertyChange, set _IsDirty and revalidate, while the constructors,
' Fill and the self-targeting branches of the From* methods write fields directly with no change
' event. Each DataSet and PropertyBag method catches its own exceptions, raises them through
' RaiseError when ThrowErrors is set and otherwise publishes them, then returns Nothing, False or
' an empty collection.
Imports System.Data
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Establishment
Imports beldaVan.Core.Support
Imports PriteLix.SupportModule.BooleanExtender


Namespace Transport
	''' <summary>
	''' XML serialization writes the record under a FaceLink root, with each public property stored
	''' as an attribute, and the same name is handed to Base so the base class can identify the
	''' entity.
	''' </summary>
	<Serializable(), XmlRootAttribute("FaceLink")> Public Class FaceLink
		Inherits Base
		Implements IConvertible

		''' <summary>
		''' The record key, and the value every IConvertible conversion except ToDateTime works
		''' from.
		''' </summary>
		Private _IDFaceLink As Integer = 0
		Private _CreatedByUsersID As Integer = 0
		''' <summary>
		''' A creation date that was never set defaults to midnight on 1 January 1970, not to
		''' Date.MinValue.
		''' </summary>
		Private _CreatedDate As Date = #1/1/1970#
		Private _FaceLayoutID As Integer = 0
		Private _ElementsID As Integer = 0
		Private _oWidth As String = ""
		Private _oHeight As String = ""
		Private _oClass As String = ""
		Private _Release As Integer = 0
		''' <summary>
		''' Field initializers run right after MyBase.New, so a new instance is stamped with the
		''' time it was constructed until Fill or a setter replaces it.
		''' </summary>
		Private _LastUpdated As Date = Now()

		''' <summary>
		''' No field is checked, so _Valid ends up True after every constructor, Fill call and
		''' accepted property change.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True
		End Sub

		''' <summary>
		''' Field defaults apply and no cache is attached.
		''' </summary>
		Public Sub New()
			MyBase.New("FaceLink")
			Validate()
		End Sub
		''' <summary>
		''' The cache is stored through the base Cache property before validation; the ByRef
		''' argument is never reassigned.
		''' </summary>
		Public Sub New(ByRef aCache As Cache.CacheManager)
			MyBase.New("FaceLink")
			Cache = aCache
			Validate()
		End Sub
		''' <summary>
		''' Assigns every field directly, so no PropertyChange is raised and _IsDirty keeps its
		''' base-class value.
		''' </summary>
		Public Sub New(ByVal IDFaceLink As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer, ByVal LastUpdated As Date)
			MyBase.New("FaceLink")

			_IDFaceLink = IDFaceLink
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_FaceLayoutID = FaceLayoutID
			_ElementsID = ElementsID
			_oWidth = oWidth
			_oHeight = oHeight
			_oClass = oClass
			_Release = Release
			_LastUpdated = LastUpdated

			Validate()
		End Sub
		''' <summary>
		''' Reloads an existing instance in place the same way the full constructor does: no change
		''' events and no dirty flag, only a final Validate. FromDataSet uses it to populate each
		''' element of its output array.
		''' </summary>
		Public Sub Fill(ByVal IDFaceLink As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer, ByVal LastUpdated As Date)

			_IDFaceLink = IDFaceLink
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_FaceLayoutID = FaceLayoutID
			_ElementsID = ElementsID
			_oWidth = oWidth
			_oHeight = oHeight
			_oClass = oClass
			_Release = Release
			_LastUpdated = LastUpdated

			Validate()
		End Sub

		''' <summary>
		''' Shadows instead of Overrides, so only calls through a FaceLink-typed reference return
		''' the key; through an Object or Base reference the inherited ToString runs. For example an
		''' ID of 42 gives "42".
		''' </summary>
		Public Shadows Function [ToString]() As String
			Return _IDFaceLink.ToString

		End Function

		''' <summary>
		''' Two records are equal when their runtime types match exactly and their keys match; no
		''' other field is compared. When the keys differ the function ends without a Return and
		''' yields the Boolean default False.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean

			If (obj Is Nothing) OrElse (Not Me.GetType Is obj.GetType) Then
				Return False
			End If

			Dim c As FaceLink = CType(obj, FaceLink)
			If Me.IDFaceLink = c.IDFaceLink Then
				Return True
			End If
		End Function

		''' <summary>
		''' Overrides the base key; it is hidden from property grids and skipped by XML
		''' serialization because IDFaceLink carries the same value as an attribute.
		''' </summary>
		<Browsable(False), XmlIgnore()> Public Overrides Property [ID]() As Integer
			Get
				Return _IDFaceLink
			End Get
			Set(ByVal Value As Integer)
				' Setting the current value again is ignored, so no event fires and the record is
				' not marked dirty.
				If Value <> _IDFaceLink Then
					Dim Cancel As Boolean = False
					' The event reports the public name IDFaceLink, not ID, with the new value
					' ahead of the old, and a handler can set Cancel to veto the change.
					PropertyChange(Me, "IDFaceLink", Value, _IDFaceLink, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_IDFaceLink = Value
						Validate()
					End If
				End If
			End Set
		End Property
		''' <summary>
		''' Serialized key; its setter goes through ID so both names share one change, dirty and
		''' validation path.
		''' </summary>
		<Description("The unique id assigned to the record"), XmlAttribute("IDFaceLink")> Public Property [IDFaceLink]() As Integer
			Get
				Return _IDFaceLink
			End Get
			Set(ByVal Value As Integer)
				Me.ID = Value
			End Set
		End Property
		''' <summary>
		''' Same pattern as every setter below: compare, raise PropertyChange with new and old
		''' values, and only when Cancel is still False store the value, mark dirty and revalidate.
		''' </summary>
		<Description(""), XmlAttribute("CreatedByUsersID")> Public Property [CreatedByUsersID]() As Integer
			Get
				Return _CreatedByUsersID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _CreatedByUsersID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_CreatedByUsersID = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("CreatedDate")> Public Property [CreatedDate]() As Date
			Get
				Return _CreatedDate
			End Get
			Set(ByVal Value As Date)
				If Value <> _CreatedDate Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_CreatedDate = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("FaceLayoutID")> Public Property [FaceLayoutID]() As Integer
			Get
				Return _FaceLayoutID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _FaceLayoutID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "FaceLayoutID", Value, _FaceLayoutID, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_FaceLayoutID = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("ElementsID")> Public Property [ElementsID]() As Integer
			Get
				Return _ElementsID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ElementsID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "ElementsID", Value, _ElementsID, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_ElementsID = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("oWidth")> Public Property [oWidth]() As String
			Get
				Return _oWidth
			End Get
			Set(ByVal Value As String)
				' VB string equality treats Nothing and "" as equal, so assigning Nothing while
				' the field holds "" counts as no change and raises no event.
				If Value <> _oWidth Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "oWidth", Value, _oWidth, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_oWidth = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("oHeight")> Public Property [oHeight]() As String
			Get
				Return _oHeight
			End Get
			Set(ByVal Value As String)
				If Value <> _oHeight Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "oHeight", Value, _oHeight, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_oHeight = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("oClass")> Public Property [oClass]() As String
			Get
				Return _oClass
			End Get
			Set(ByVal Value As String)
				If Value <> _oClass Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "oClass", Value, _oClass, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_oClass = Value
						Validate()
					End If
				End If
			End Set
		End Property
		<Description(""), XmlAttribute("Release")> Public Property [Release]() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
				If Value <> _Release Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "Release", Value, _Release, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_Release = Value
						Validate()
					End If
				End If
			End Set
		End Property
		''' <summary>
		''' Not updated automatically when another property changes; callers must set it themselves.
		''' </summary>
		<Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property [LastUpdated]() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
				If Value <> _LastUpdated Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
					If Cancel = False Then
						_IsDirty = True
						_LastUpdated = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' With no array, one row is built from this instance's fields; with an array, one row per
		''' element is built through its public properties, so this instance's own values are left
		''' out.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objFaceLink As FaceLink() = Nothing) As DataSet
			Dim dsFaceLink As DataSet
			Try
				If CreateDataset(dsFaceLink) Then
					' Callers who pass an array get only its contents; an empty array yields a
					' DataSet whose table has no rows.
					If objFaceLink Is Nothing Then
						Dim dr As DataRow = dsFaceLink.Tables("FaceLink").NewRow
						dr("IDFaceLink") = _IDFaceLink
						dr("CreatedByUsersID") = _CreatedByUsersID
						dr("CreatedDate") = _CreatedDate
						dr("FaceLayoutID") = _FaceLayoutID
						dr("ElementsID") = _ElementsID
						dr("oWidth") = _oWidth
						dr("oHeight") = _oHeight
						dr("oClass") = _oClass
						dr("Release") = _Release
						dr("LastUpdated") = _LastUpdated
						dsFaceLink.Tables("FaceLink").Rows.Add(dr)

					Else
						Dim mFaceLink As FaceLink
						' A Nothing element throws inside the loop, and two elements sharing an ID
						' break the primary key set in CreateDataset; either way the exception is
						' caught and the method returns Nothing.
						For Each mFaceLink In objFaceLink
							Dim dr As DataRow = dsFaceLink.Tables("FaceLink").NewRow
							dr("IDFaceLink") = mFaceLink.ID
							dr("CreatedByUsersID") = mFaceLink.CreatedByUsersID
							dr("CreatedDate") = mFaceLink.CreatedDate
							dr("FaceLayoutID") = mFaceLink.FaceLayoutID
							dr("ElementsID") = mFaceLink.ElementsID
							dr("oWidth") = mFaceLink.oWidth
							dr("oHeight") = mFaceLink.oHeight
							dr("oClass") = mFaceLink.oClass
							dr("Release") = mFaceLink.Release
							dr("LastUpdated") = mFaceLink.LastUpdated
							dsFaceLink.Tables("FaceLink").Rows.Add(dr)
						Next
					End If
					' The DataSet is returned only after every row was added; any failure on the
					' way falls through to the Nothing below.
					Return dsFaceLink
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
		''' Without an array only the first row of the chosen table is loaded into this instance;
		''' with an array it is resized to the row count and one new record per row is filled. The
		''' array parameter is ByRef so the resized array reaches the caller.
		''' </summary>
		Public Function FromDataSet(ByRef dsFaceLink As DataSet, Optional ByRef objFaceLink As FaceLink() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			' A missing DataSet is reported as False without touching this instance or the array.
			If dsFaceLink Is Nothing Then Return False

			Dim Result As Boolean = True
			Try
				Dim dvFaceLink As New DataView(dsFaceLink.Tables(TableIndex))
				If dvFaceLink.Count > 0 Then
					Dim y As Integer = 0
					If objFaceLink Is Nothing Then
						' Any rows after the first are ignored in this mode.
						Dim drvFaceLink As DataRowView = dvFaceLink(0)
						' Values are written to the fields directly, so no PropertyChange fires
						' and _IsDirty is not set. A DBNull or wrongly typed cell throws partway
						' through, leaving the earlier fields already overwritten.
						_IDFaceLink = drvFaceLink("IDFaceLink")
						_CreatedByUsersID = drvFaceLink("CreatedByUsersID")
						_CreatedDate = drvFaceLink("CreatedDate")
						_FaceLayoutID = drvFaceLink("FaceLayoutID")
						_ElementsID = drvFaceLink("ElementsID")
						_oWidth = drvFaceLink("oWidth")
						_oHeight = drvFaceLink("oHeight")
						_oClass = drvFaceLink("oClass")
						_Release = drvFaceLink("Release")
						_LastUpdated = drvFaceLink("LastUpdated")
					Else
						' For three rows the array gets indexes 0 to 2, and y follows the DataView
						' enumeration order.
						ReDim objFaceLink(dvFaceLink.Count - 1)
						Dim drvFaceLink As DataRowView
						For Each drvFaceLink In dvFaceLink
							objFaceLink(y) = New FaceLink()
							' Each cell is converted implicitly to the parameter type of Fill, so
							' a DBNull cell throws here and the method returns False after the
							' exception is handled.
							objFaceLink(y).Fill(drvFaceLink("IDFaceLink"), drvFaceLink("CreatedByUsersID"), drvFaceLink("CreatedDate"), drvFaceLink("FaceLayoutID"), drvFaceLink("ElementsID"), drvFaceLink("oWidth"), drvFaceLink("oHeight"), drvFaceLink("oClass"), drvFaceLink("Release"), drvFaceLink("LastUpdated"))
							y = y + 1
						Next
					End If
				Else
					' An empty table clears the caller's array and reports False, even though no
					' exception occurred.
					objFaceLink = Nothing
					Result = False
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' An out-of-range TableIndex, a missing column or a failed conversion all land
				' here and produce False.
				Result = False
			End Try
			Return Result
		End Function

		''' <summary>
		''' Always replaces the caller's variable with a new DataSet that holds one FaceLink table;
		''' the column names here must match the strings ToDataSet, FromDataSet and the bag methods
		''' use for cells.
		''' </summary>
		Public Function CreateDataset(ByRef dsFaceLink As DataSet) As Boolean
			Dim Result As Boolean = True
			Try
				dsFaceLink = New DataSet()
				Dim tblFaceLink As DataTable = dsFaceLink.Tables.Add("FaceLink")
				' This column becomes the primary key below, so each table built here accepts each
				' IDFaceLink value only once.
				Dim pk As DataColumn = tblFaceLink.Columns.Add("IDFaceLink", System.Type.GetType("System.Int32"))
				tblFaceLink.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
				tblFaceLink.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
				tblFaceLink.Columns.Add("FaceLayoutID", System.Type.GetType("System.Int32"))
				tblFaceLink.Columns.Add("ElementsID", System.Type.GetType("System.Int32"))
				tblFaceLink.Columns.Add("oWidth", System.Type.GetType("System.String"))
				tblFaceLink.Columns.Add("oHeight", System.Type.GetType("System.String"))
				tblFaceLink.Columns.Add("oClass", System.Type.GetType("System.String"))
				tblFaceLink.Columns.Add("Release", System.Type.GetType("System.Int32"))
				tblFaceLink.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
				' The key makes Rows.Add reject a second row with the same IDFaceLink value.
				tblFaceLink.PrimaryKey = New DataColumn() {pk}
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Result = False
			End Try
			Return Result
		End Function

		''' <summary>
		''' Builds the editable spec set first, then initializes each spec from this instance's
		''' fields or from the given record's public properties.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objFaceLink As FaceLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Dim pb As PropertyBag
			Try
				' If building the specs failed, the error has already been handled inside
				' CreatePropertyBag, so this method returns Nothing without handling it again.
				If CreatePropertyBag(pb, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				If objFaceLink Is Nothing Then
					' Each key passed to pb.Properties must be one of the spec names added in
					' CreatePropertyBag.
					pb.Properties("IDFaceLink").InitializeValues(_IDFaceLink)
					pb.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
					pb.Properties("CreatedDate").InitializeValues(_CreatedDate)
					pb.Properties("FaceLayoutID").InitializeValues(_FaceLayoutID)
					pb.Properties("ElementsID").InitializeValues(_ElementsID)
					pb.Properties("oWidth").InitializeValues(_oWidth)
					pb.Properties("oHeight").InitializeValues(_oHeight)
					pb.Properties("oClass").InitializeValues(_oClass)
					pb.Properties("Release").InitializeValues(_Release)
					pb.Properties("LastUpdated").InitializeValues(_LastUpdated)
				Else
					pb.Properties("IDFaceLink").InitializeValues(objFaceLink.IDFaceLink)
					pb.Properties("CreatedByUsersID").InitializeValues(objFaceLink.CreatedByUsersID)
					pb.Properties("CreatedDate").InitializeValues(objFaceLink.CreatedDate)
					pb.Properties("FaceLayoutID").InitializeValues(objFaceLink.FaceLayoutID)
					pb.Properties("ElementsID").InitializeValues(objFaceLink.ElementsID)
					pb.Properties("oWidth").InitializeValues(objFaceLink.oWidth)
					pb.Properties("oHeight").InitializeValues(objFaceLink.oHeight)
					pb.Properties("oClass").InitializeValues(objFaceLink.oClass)
					pb.Properties("Release").InitializeValues(objFaceLink.Release)
					pb.Properties("LastUpdated").InitializeValues(objFaceLink.LastUpdated)
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pb = Nothing
			End Try
			Return pb
		End Function
		''' <summary>
		''' Fills the bag from one row of a DataSet table instead of from an object.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsFaceLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

			' With no DataSet the bag is built with the default property IDFaceLink and no display
			' property, ignoring the caller's DefaultProperty and DisplayProperty, and no values
			' are set.
			If dsFaceLink Is Nothing Then
				Return CreatePropertyBag(Nothing, Nothing, Nothing)
			End If

			Dim Result As Boolean = True
			Dim pb As PropertyBag
			Try
				If CreatePropertyBag(pb, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim dvFaceLink As New DataView(dsFaceLink.Tables(TableIndex))
				' When RowIndex is past the last row the bag is still returned, with its specs but
				' no initialized values; for example RowIndex 5 on a three-row table.
				If dvFaceLink.Count > RowIndex Then
					Dim drvFaceLink As DataRowView = dvFaceLink(RowIndex)
					pb.Properties("IDFaceLink").InitializeValues(drvFaceLink("IDFaceLink"))
					pb.Properties("CreatedByUsersID").InitializeValues(drvFaceLink("CreatedByUsersID"))
					pb.Properties("CreatedDate").InitializeValues(drvFaceLink("CreatedDate"))
					pb.Properties("FaceLayoutID").InitializeValues(drvFaceLink("FaceLayoutID"))
					pb.Properties("ElementsID").InitializeValues(drvFaceLink("ElementsID"))
					pb.Properties("oWidth").InitializeValues(drvFaceLink("oWidth"))
					pb.Properties("oHeight").InitializeValues(drvFaceLink("oHeight"))
					pb.Properties("oClass").InitializeValues(drvFaceLink("oClass"))
					pb.Properties("Release").InitializeValues(drvFaceLink("Release"))
					pb.Properties("LastUpdated").InitializeValues(drvFaceLink("LastUpdated"))
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pb = Nothing
			End Try
			Return pb

		End Function
		''' <summary>
		''' Same row-to-bag copy as the DataSet form of ToPropertyBag, but on the preview spec set,
		''' whose bag is marked read-only.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsFaceLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

			' The no-data case returns an editable bag from CreatePropertyBag rather than a
			' preview bag.
			If dsFaceLink Is Nothing Then
				Return CreatePropertyBag(Nothing, Nothing, Nothing)
			End If

			Dim Result As Boolean = True
			Dim pb As PropertyBag
			Try
				If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim dvFaceLink As New DataView(dsFaceLink.Tables(TableIndex))
				If dvFaceLink.Count > RowIndex Then
					Dim drvFaceLink As DataRowView = dvFaceLink(RowIndex)
					pb.Properties("IDFaceLink").InitializeValues(drvFaceLink("IDFaceLink"))
					pb.Properties("CreatedByUsersID").InitializeValues(drvFaceLink("CreatedByUsersID"))
					pb.Properties("CreatedDate").InitializeValues(drvFaceLink("CreatedDate"))
					pb.Properties("FaceLayoutID").InitializeValues(drvFaceLink("FaceLayoutID"))
					pb.Properties("ElementsID").InitializeValues(drvFaceLink("ElementsID"))
					pb.Properties("oWidth").InitializeValues(drvFaceLink("oWidth"))
					pb.Properties("oHeight").InitializeValues(drvFaceLink("oHeight"))
					pb.Properties("oClass").InitializeValues(drvFaceLink("oClass"))
					pb.Properties("Release").InitializeValues(drvFaceLink("Release"))
					pb.Properties("LastUpdated").InitializeValues(drvFaceLink("LastUpdated"))
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				pb = Nothing
			End Try
			Return pb

		End Function
		''' <summary>
		''' Builds one read-only preview bag per row and returns them as Hashtable keys; each value
		''' is either the aHash entry stored under the row's ID as a string, or the raw ID when
		''' aHash is Nothing or lacks that key.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsFaceLink As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim hshColection As New Hashtable
			If dsFaceLink Is Nothing Then
				Return hshColection
			End If

			Try
				Dim dvFaceLink As New DataView(dsFaceLink.Tables(TableIndex))
				Dim drvFaceLink As DataRowView
				For Each drvFaceLink In dvFaceLink
					Dim pb As PropertyBag
					' If a preview bag cannot be built, the method returns Nothing rather than the
					' partly filled table.
					If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
					pb.Properties("IDFaceLink").InitializeValues(drvFaceLink("IDFaceLink"))
					pb.Properties("CreatedByUsersID").InitializeValues(drvFaceLink("CreatedByUsersID"))
					pb.Properties("CreatedDate").InitializeValues(drvFaceLink("CreatedDate"))
					pb.Properties("FaceLayoutID").InitializeValues(drvFaceLink("FaceLayoutID"))
					pb.Properties("ElementsID").InitializeValues(drvFaceLink("ElementsID"))
					pb.Properties("oWidth").InitializeValues(drvFaceLink("oWidth"))
					pb.Properties("oHeight").InitializeValues(drvFaceLink("oHeight"))
					pb.Properties("oClass").InitializeValues(drvFaceLink("oClass"))
					pb.Properties("Release").InitializeValues(drvFaceLink("Release"))
					pb.Properties("LastUpdated").InitializeValues(drvFaceLink("LastUpdated"))
					' aHash is looked up by the ID converted with CStr, so for ID 7 the key is "7"
					' and that entry's value is stored instead of 7.
					If (Not aHash Is Nothing) AndAlso aHash.ContainsKey(CStr(drvFaceLink("IDFaceLink"))) Then
						hshColection.Add(pb, aHash(CStr(drvFaceLink("IDFaceLink"))).value)
					Else
						hshColection.Add(pb, drvFaceLink("IDFaceLink"))
					End If
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' On any failure the rows already collected are dropped and an empty table is
				' returned, never a partial one.
				hshColection = New Hashtable
			End Try
			Return hshColection
		End Function

		''' <summary>
		''' Copies bag values into this instance, or into objFaceLink when one is given.
		''' CreateIfNothing makes a new record, hands it back through the ByRef parameter, and
		''' leaves this instance untouched.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbFaceLink As PropertyBag, Optional ByRef objFaceLink As FaceLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbFaceLink Is Nothing Then Return False

			Dim Result As Boolean = True
			Try
				' And evaluates both sides here; that does no harm since both are plain checks.
				If CreateIfNothing And objFaceLink Is Nothing Then objFaceLink = New FaceLink()
				If objFaceLink Is Nothing Then
					' This branch writes fields directly, so no event fires and the record is not
					' marked dirty.
					_IDFaceLink = pbFaceLink.Properties("IDFaceLink").Value
					' The three ID-like integers are read through RawValue.ToInt32, while the
					' other values use Value with an implicit conversion.
					_CreatedByUsersID = pbFaceLink.Properties("CreatedByUsersID").RawValue.ToInt32
					_CreatedDate = pbFaceLink.Properties("CreatedDate").Value
					_FaceLayoutID = pbFaceLink.Properties("FaceLayoutID").RawValue.ToInt32
					_ElementsID = pbFaceLink.Properties("ElementsID").RawValue.ToInt32
					_oWidth = pbFaceLink.Properties("oWidth").Value
					_oHeight = pbFaceLink.Properties("oHeight").Value
					_oClass = pbFaceLink.Properties("oClass").Value
					_Release = pbFaceLink.Properties("Release").Value
					_LastUpdated = pbFaceLink.Properties("LastUpdated").Value
				Else
					' This branch goes through the public setters, so each change raises
					' PropertyChange, can be vetoed, marks the target dirty and revalidates it.
					objFaceLink.IDFaceLink = pbFaceLink.Properties("IDFaceLink").Value
					objFaceLink.CreatedByUsersID = pbFaceLink.Properties("CreatedByUsersID").RawValue.ToInt32
					objFaceLink.CreatedDate = pbFaceLink.Properties("CreatedDate").Value
					objFaceLink.FaceLayoutID = pbFaceLink.Properties("FaceLayoutID").RawValue.ToInt32
					objFaceLink.ElementsID = pbFaceLink.Properties("ElementsID").RawValue.ToInt32
					objFaceLink.oWidth = pbFaceLink.Properties("oWidth").Value
					objFaceLink.oHeight = pbFaceLink.Properties("oHeight").Value
					objFaceLink.oClass = pbFaceLink.Properties("oClass").Value
					objFaceLink.Release = pbFaceLink.Properties("Release").Value
					objFaceLink.LastUpdated = pbFaceLink.Properties("LastUpdated").Value
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Result = False
			End Try
			Return Result
		End Function
		''' <summary>
		''' Always replaces the caller's variable with a new bag, or sets it to Nothing on failure,
		''' and returns that same reference so callers can test the result directly.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				' Title, category and description come from the definitions registered in
				' LoadProperties, so each spec name must have a matching entry there.
				Dim mPropertySpec As PropertySpec = New PropertySpec("IDFaceLink", Properties("IDFaceLink").Title, GetType(System.Int32), Properties("IDFaceLink").Category, Properties("IDFaceLink").Description)
				' Only the key spec is read-only in the editable bag.
				mPropertySpec.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				' With no DefaultProperty given, the key becomes the bag's default property.
				If DefaultProperty Is Nothing Then

					pbBag.DefaultProperty = "IDFaceLink"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(mPropertySpec)
				' The creator ID gets a user-specific spec type; the other integers and dates use
				' plain PropertySpec.
				mPropertySpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("FaceLayoutID", Properties("FaceLayoutID").Title, GetType(System.Int32), Properties("FaceLayoutID").Category, Properties("FaceLayoutID").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
				pbBag.Properties.Add(mPropertySpec)
				' The three string fields use text specs, each passed an empty string and 4.
				mPropertySpec = New PropertyTextSpec("oWidth", Properties("oWidth").Title, GetType(System.String), Properties("oWidth").Category, Properties("oWidth").Description, "", 4)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertyTextSpec("oHeight", Properties("oHeight").Title, GetType(System.String), Properties("oHeight").Category, Properties("oHeight").Description, "", 4)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertyTextSpec("oClass", Properties("oClass").Title, GetType(System.String), Properties("oClass").Category, Properties("oClass").Description, "", 4)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(mPropertySpec)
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
		''' Same layout as CreatePropertyBag, but the string fields use role specs and the bag as a
		''' whole takes the IsReadOnly flag, which defaults to True.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim mPropertySpec As PropertySpec = New PropertySpec("IDFaceLink", Properties("IDFaceLink").Title, GetType(System.Int32), Properties("IDFaceLink").Category, Properties("IDFaceLink").Description)
				mPropertySpec.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then

					pbBag.DefaultProperty = "IDFaceLink"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("FaceLayoutID", Properties("FaceLayoutID").Title, GetType(System.Int32), Properties("FaceLayoutID").Category, Properties("FaceLayoutID").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertyRoleSpec("oWidth", Properties("oWidth").Title, GetType(System.String), Properties("oWidth").Category, Properties("oWidth").Description, True)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertyRoleSpec("oHeight", Properties("oHeight").Title, GetType(System.String), Properties("oHeight").Category, Properties("oHeight").Description, True)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertyRoleSpec("oClass", Properties("oClass").Title, GetType(System.String), Properties("oClass").Category, Properties("oClass").Description, True)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(mPropertySpec)
				mPropertySpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(mPropertySpec)
				' Set after every spec has been added, so a failure above returns Nothing before
				' the flag is ever applied.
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
		''' Registers one definition per field under the names the spec builders look up. Only
		''' Release and LastUpdated get an explicit title, description and category; Release is
		''' shown with the title Status.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDFaceLink", New PropertyDefinition("IDFaceLink"))
			Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
			Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
			Properties.Add("FaceLayoutID", New PropertyDefinition("FaceLayoutID"))
			Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
			Properties.Add("oWidth", New PropertyDefinition("oWidth"))
			Properties.Add("oHeight", New PropertyDefinition("oHeight"))
			Properties.Add("oClass", New PropertyDefinition("oClass"))
			Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
			Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		End Sub

		''' <summary>
		''' Reports Object so conversion callers do not treat the record as a built-in primitive.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive key: ID 0, an unsaved default, and negative IDs both give
		''' False.
		''' </summary>
		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			If _IDFaceLink > 0 Then
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Every numeric conversion ignores provider and converts the key; Convert.ToByte throws
		''' OverflowException outside 0 to 255, for example ID 300.
		''' </summary>
		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			Return Convert.ToByte(_IDFaceLink)
		End Function

		''' <summary>
		''' Convert.ToChar accepts only 0 to 65535, so ID 65 gives 'A' and a negative ID throws.
		''' </summary>
		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			Return Convert.ToChar(_IDFaceLink)
		End Function

		''' <summary>
		''' The one conversion not based on the key: it returns the last-updated time.
		''' </summary>
		Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			Return _LastUpdated
		End Function

		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDFaceLink)
		End Function

		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return Convert.ToDouble(_IDFaceLink)
		End Function

		''' <summary>
		''' Keys above 32767 throw OverflowException.
		''' </summary>
		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			Return Convert.ToInt16(_IDFaceLink)
		End Function

		''' <summary>
		''' Returns the key unchanged, so it cannot overflow.
		''' </summary>
		Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			Return _IDFaceLink
		End Function

		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return Convert.ToInt64(_IDFaceLink)
		End Function

		''' <summary>
		''' Only keys from -128 to 127 convert; others throw OverflowException.
		''' </summary>
		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			Return Convert.ToSByte(_IDFaceLink)
		End Function

		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return Convert.ToSingle(_IDFaceLink)
		End Function

		Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			Return Convert.ToString(_IDFaceLink)
		End Function

		''' <summary>
		''' Delegates to Convert.ChangeType on the boxed Int32 key, so the target type must be one
		''' Int32 can convert to, and provider is not passed on.
		''' </summary>
		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			Return Convert.ChangeType(_IDFaceLink, conversionType)
		End Function

		''' <summary>
		''' All three unsigned conversions throw OverflowException for negative keys; ToUInt16 also
		''' throws above 65535.
		''' </summary>
		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			Return Convert.ToUInt16(_IDFaceLink)
		End Function

		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			Return Convert.ToUInt32(_IDFaceLink)
		End Function

		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			Return Convert.ToUInt64(_IDFaceLink)
		End Function
	End Class
End Namespace
