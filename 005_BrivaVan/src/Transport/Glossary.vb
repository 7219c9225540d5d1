' Holds one glossary record as a serializable object and moves it between four shapes: its own
' fields, a one-table DataSet, property bags for editing or preview, and IConvertible results that
' mostly come from the record id. Constructors and Fill set all thirteen fields at once. Each
' property setter first offers the change to PropertyChange, then marks the object dirty and calls
' Validate. CreateDataset, CreatePropertyBag and CreatePreviewBag build the empty schemas that the
' To... methods fill and the From... methods read back, so the column and property names must
' match across every method. Errors inside these conversions are raised through RaiseError or
' published, depending on ThrowErrors, and the method then returns Nothing or False.
Imports System.Collections
Imports System.Web.HttpContext
Imports System.Web.UI

Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports beldaVan.Data
Imports beldaVan.Transport
Imports beldaVan.Utilities


Namespace Transport
	''' <summary>
	''' XmlSerializer writes this class under the root element "Glossary", with each public field
	''' property written as an attribute. IConvertible lets conversion calls treat an instance as
	''' its id.
	''' </summary>
	<Serializable(), System.Xml.Serialization.XmlRootAttribute("Glossary")> Public Class Glossary
		Inherits beldaVan.Transport.Base
		Implements IConvertible

		#Region " Member Variables "

		''' <summary>
		''' Record id. ID, IDGlossary, both ToString overloads, Equals and every IConvertible member
		''' except GetTypeCode and ToDateTime read this field.
		''' </summary>
		Private _IDGlossary As Integer = 0
		Private _GlossaryTypeID As Integer = 0
		Private _CreatedByUsersID As Integer = 0
		''' <summary>
		''' Fixed default, used until a constructor, Fill or a From... method supplies the stored
		''' creation date.
		''' </summary>
		Private _CreatedDate As Date = #1/1/1970#
		Private _Title As String = ""
		Private _Word As String = ""
		Private _Define As String = ""
		Private _AutoActive As Integer = 0
		Private _Release As Integer = 0
		''' <summary>
		''' Initialized per instance to the clock time at construction, so an object made with the
		''' parameterless constructor carries that moment until it is overwritten. ToDateTime
		''' returns this field.
		''' </summary>
		Private _LastUpdated As Date = Now
		Private _PortalID As Integer = 0
		Private _AlsoSee As String = ""
		Private _SuggestedFlag As Integer = 0

		#End Region

		#Region " Product Parameter Functions "

		''' <summary>
		''' Sets _Valid unconditionally, so each constructor, Fill and each accepted setter change
		''' leaves the object marked valid. The direct field writes in FromDataSet and
		''' FromPropertyBag do not call it. Adding checks here affects all of those calling paths at
		''' once.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True
		End Sub
		
		#End Region

		#Region " Constructors "

		''' <summary>
		''' Passes "Glossary" to the base class and marks the object valid; the fields keep the
		''' defaults declared above.
		''' </summary>
		Public Sub New()
			MyBase.New("Glossary")

			Validate()
		End Sub

		''' <summary>
		''' Same as the parameterless constructor, but it also stores the given cache manager on the
		''' base Cache property before validating.
		''' </summary>
		Public Sub New(ByRef aCache As CacheManager)
			MyBase.New("Glossary")

			' Cache is assigned only here within this class and is not read anywhere else in it.
			Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Builds a fully populated object by assigning the fields directly. No PropertyChange
		''' notification fires, and this constructor does not set _IsDirty.
		''' </summary>
		Sub New( _
			ByVal IDGlossary As Integer, _
			ByVal GlossaryTypeID As Integer, _
			ByVal CreatedByUsersID As Integer, _
			ByVal CreatedDate As Date, _
			ByVal Title As String, _
			ByVal Word As String, _
			ByVal Define As String, _
			ByVal AutoActive As Integer, _
			ByVal Release As Integer, _
			ByVal LastUpdated As Date, _
			ByVal PortalID As Integer, _
			ByVal AlsoSee As String, _
			ByVal SuggestedFlag As Integer)
			MyBase.New("Glossary")

			_IDGlossary = IDGlossary
			_GlossaryTypeID = GlossaryTypeID
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_Title = Title
			_Word = Word
			_Define = Define
			_AutoActive = AutoActive
			_Release = Release
			_LastUpdated = LastUpdated
			_PortalID = PortalID
			_AlsoSee = AlsoSee
			_SuggestedFlag = SuggestedFlag

			Validate()
		End Sub

		#End Region

		#Region " Methods "

		''' <summary>
		''' Overwrites all thirteen fields in one call without PropertyChange or _IsDirty, which
		''' suits loading stored rows; FromDataSet uses it for each array element. Validate runs
		''' once at the end rather than once per field.
		''' </summary>
		Public Sub Fill(ByVal IDGlossary As Integer, ByVal GlossaryTypeID As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Word As String, ByVal Define As String, ByVal AutoActive As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal PortalID As Integer, ByVal AlsoSee As String, ByVal SuggestedFlag As Integer)
			_IDGlossary = IDGlossary
			_GlossaryTypeID = GlossaryTypeID
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_Title = Title
			_Word = Word
			_Define = Define
			_AutoActive = AutoActive
			_Release = Release
			_LastUpdated = LastUpdated
			_PortalID = PortalID
			_AlsoSee = AlsoSee
			_SuggestedFlag = SuggestedFlag

			Validate()
		End Sub

		''' <summary>
		''' Returns only the id as text; for example, an object with id 42 yields "42". The
		''' IConvertible ToString overload below gives the same text.
		''' </summary>
		Overloads Function ToString() As String
			Return _IDGlossary.ToString()
		End Function

		''' <summary>
		''' Two objects are equal only when their runtime types match exactly and their ids match.
		''' An instance of a derived class never equals a Glossary with the same id, and all other
		''' fields are ignored.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then Return False
			Return CType(obj, Glossary).IDGlossary = IDGlossary
		End Function

		#End Region

		#Region " Public Properties "

		''' <summary>
		''' Shared change path for the id. A differing value is offered to PropertyChange, and only
		''' if cancel is still False afterwards is the field replaced, _IsDirty set and Validate
		''' called. This property is hidden from XML and from browsing, so the id is serialized
		''' once, as the IDGlossary attribute.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> Overrides Property ID() As Integer
			Get 
				Return _IDGlossary
			End Get
			Set(ByVal Value As Integer)
				' Assigning the current value does nothing: no notification fires and the dirty
				' flag is not set.
				If Not Value = _IDGlossary Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "IDGlossary", Value, _IDGlossary, cancel)
					If Not cancel Then
						_IsDirty = True
						_IDGlossary = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Reads the field directly but writes through ID, so assignments under either name trigger
		''' the same notification under the name "IDGlossary".
		''' </summary>
		<System.Xml.Serialization.XmlAttribute("IDGlossary"), System.ComponentModel.Description("The unique id assigned to the record")> Property IDGlossary() As Integer
			Get 
				Return _IDGlossary
			End Get
			Set(ByVal Value As Integer)
				Me.ID = Value
			End Set
		End Property

		''' <summary>
		''' Same guarded setter pattern as ID. Every later property repeats it, passing
		''' PropertyChange the same name that the DataSet column and bag entry use.
		''' </summary>
		<System.Xml.Serialization.XmlAttribute("GlossaryTypeID"), System.ComponentModel.Description("")> Property GlossaryTypeID() As Integer
			Get 
				Return _GlossaryTypeID
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _GlossaryTypeID Then
					Dim cancel As Boolean = False
					' The new and old values are both passed, so a handler can compare them and
					' set cancel to keep the current value.
					PropertyChange(Me, "GlossaryTypeID", Value, _GlossaryTypeID, cancel)
					If Not cancel Then
						_IsDirty = True
						_GlossaryTypeID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("CreatedByUsersID"), System.ComponentModel.Description("")> Property CreatedByUsersID() As Integer
			Get 
				Return _CreatedByUsersID
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _CreatedByUsersID Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
					If Not cancel Then
						_IsDirty = True
						_CreatedByUsersID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("CreatedDate"), System.ComponentModel.Description("")> Property CreatedDate() As Date
			Get 
				Return _CreatedDate
			End Get
			Set(ByVal Value As Date)
				' Dates compare by full date and time, so a difference of only seconds still
				' counts as a change and goes through PropertyChange.
				If Not Value = _CreatedDate Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
					If Not cancel Then
						_IsDirty = True
						_CreatedDate = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.Description("")> Property Title() As String
			Get 
				Return _Title
			End Get
			Set(ByVal Value As String)
				' The VB = operator treats Nothing and an empty string as equal, so assigning
				' Nothing over "" (or the reverse) is ignored and raises no notification.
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

		<System.Xml.Serialization.XmlAttribute("Word"), System.ComponentModel.Description("")> Property Word() As String
			Get 
				Return _Word
			End Get
			Set(ByVal Value As String)
				If Not Value = _Word Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "Word", Value, _Word, cancel)
					If Not cancel Then
						_IsDirty = True
						_Word = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("Define"), System.ComponentModel.Description("")> Property Define() As String
			Get 
				Return _Define
			End Get
			Set(ByVal Value As String)
				If Not Value = _Define Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "Define", Value, _Define, cancel)
					If Not cancel Then
						_IsDirty = True
						_Define = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("AutoActive"), System.ComponentModel.Description("")> Property AutoActive() As Integer
			Get 
				Return _AutoActive
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _AutoActive Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "AutoActive", Value, _AutoActive, cancel)
					If Not cancel Then
						_IsDirty = True
						_AutoActive = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.Description("")> Property Release() As Integer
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

		''' <summary>
		''' Changing any other property does not update this value; callers must set it explicitly.
		''' </summary>
		<System.Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.Description("The last time the record was updated")> Property LastUpdated() As Date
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

		<System.Xml.Serialization.XmlAttribute("PortalID"), System.ComponentModel.Description("")> Property PortalID() As Integer
			Get 
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _PortalID Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
					If Not cancel Then
						_IsDirty = True
						_PortalID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("AlsoSee"), System.ComponentModel.Description("")> Property AlsoSee() As String
			Get 
				Return _AlsoSee
			End Get
			Set(ByVal Value As String)
				If Not Value = _AlsoSee Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "AlsoSee", Value, _AlsoSee, cancel)
					If Not cancel Then
						_IsDirty = True
						_AlsoSee = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.Xml.Serialization.XmlAttribute("SuggestedFlag"), System.ComponentModel.Description("")> Property SuggestedFlag() As Integer
			Get 
				Return _SuggestedFlag
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _SuggestedFlag Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "SuggestedFlag", Value, _SuggestedFlag, cancel)
					If Not cancel Then
						_IsDirty = True
						_SuggestedFlag = Value
						Validate()
					End If
				End If
			End Set
		End Property

		#End Region

		#Region " DataSet / PropertyBag Methods "

		''' <summary>
		''' Returns a new DataSet with one "Glossary" table. Without an array, it adds a single row
		''' from this object's fields. With an array, it adds one row per element, read through that
		''' element's public properties, and this object's own fields are ignored.
		''' </summary>
		Function ToDataSet(Optional ByRef objGlossary() As Glossary = Nothing) As DataSet
			Try
				Dim dsGlossary As DataSet
				If CreateDataset(dsGlossary) Then
					If objGlossary Is Nothing Then
						Dim dRow As DataRow
						dRow = dsGlossary.Tables("Glossary").NewRow()
						dRow("IDGlossary") = _IDGlossary
						dRow("GlossaryTypeID") = _GlossaryTypeID
						dRow("CreatedByUsersID") = _CreatedByUsersID
						dRow("CreatedDate") = _CreatedDate
						dRow("Title") = _Title
						dRow("Word") = _Word
						dRow("Define") = _Define
						dRow("AutoActive") = _AutoActive
						dRow("Release") = _Release
						dRow("LastUpdated") = _LastUpdated
						dRow("PortalID") = _PortalID
						dRow("AlsoSee") = _AlsoSee
						dRow("SuggestedFlag") = _SuggestedFlag
						dsGlossary.Tables("Glossary").Rows.Add(dRow)
					Else
						Dim dRow As DataRow
						' IDGlossary is the table's primary key. If two elements share an id, for
						' example two with id 5, the second Rows.Add throws a ConstraintException,
						' the Catch handles it, and the call returns Nothing. An empty array
						' yields an empty table.
						For Each aobjGlossary As Glossary In objGlossary
							dRow = dsGlossary.Tables("Glossary").NewRow()
								dRow("IDGlossary") = aobjGlossary.ID
								dRow("GlossaryTypeID") = aobjGlossary.GlossaryTypeID
								dRow("CreatedByUsersID") = aobjGlossary.CreatedByUsersID
								dRow("CreatedDate") = aobjGlossary.CreatedDate
								dRow("Title") = aobjGlossary.Title
								dRow("Word") = aobjGlossary.Word
								dRow("Define") = aobjGlossary.Define
								dRow("AutoActive") = aobjGlossary.AutoActive
								dRow("Release") = aobjGlossary.Release
								dRow("LastUpdated") = aobjGlossary.LastUpdated
								dRow("PortalID") = aobjGlossary.PortalID
								dRow("AlsoSee") = aobjGlossary.AlsoSee
								dRow("SuggestedFlag") = aobjGlossary.SuggestedFlag
							dsGlossary.Tables("Glossary").Rows.Add(dRow)
						Next
					End If
					Return dsGlossary
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
			End Try
			' Reached after CreateDataset reports failure or after any caught exception.
			Return Nothing
		End Function

		''' <summary>
		''' Loads from the table at TableIndex. Without an array, the first row's values go straight
		''' into this object's fields, bypassing PropertyChange and _IsDirty. With an array, the
		''' array is resized to the row count and each row becomes a new Glossary filled through
		''' Fill. Returns False for a Nothing DataSet, an empty table or any exception.
		''' </summary>
		Function FromDataSet(ByRef dsGlossary As DataSet, Optional ByRef objGlossary() As Glossary = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			If dsGlossary Is Nothing Then Return False
			' The function name serves as the result variable. It starts True, and only the
			' empty-table branch and the Catch clear it.
			FromDataSet = True
			Try
				Dim dView As DataView
				' A TableIndex beyond the table collection throws here, and the Catch handles it,
				' so the call returns False.
				dView = New DataView(dsGlossary.Tables(TableIndex))
				If dView.Count > 0 Then
					Dim idx As Integer = 0
					Dim drowView As DataRowView
					If objGlossary Is Nothing Then
						drowView = dView(0)

						' Column values convert implicitly to the field types. A value that cannot
						' convert throws partway through, leaving the fields assigned before it
						' already changed.
						_IDGlossary = drowView("IDGlossary")
						_GlossaryTypeID = drowView("GlossaryTypeID")
						_CreatedByUsersID = drowView("CreatedByUsersID")
						_CreatedDate = drowView("CreatedDate")
						_Title = drowView("Title")
						_Word = drowView("Word")
						_Define = drowView("Define")
						_AutoActive = drowView("AutoActive")
						_Release = drowView("Release")
						_LastUpdated = drowView("LastUpdated")
						_PortalID = drowView("PortalID")
						_AlsoSee = drowView("AlsoSee")
						_SuggestedFlag = drowView("SuggestedFlag")

					Else
						' ReDim replaces whatever array the caller passed, discarding its previous
						' elements; a three-row table gives indexes 0 to 2. An exception later in
						' the loop leaves the array partly filled.
						ReDim objGlossary(dView.Count-1)
						For Each drowView In dView	
							objGlossary(idx) = New Glossary()
							objGlossary(idx).Fill( _
								drowView("IDGlossary"), _
								drowView("GlossaryTypeID"), _
								drowView("CreatedByUsersID"), _
								drowView("CreatedDate"), _
								drowView("Title"), _
								drowView("Word"), _
								drowView("Define"), _
								drowView("AutoActive"), _
								drowView("Release"), _
								drowView("LastUpdated"), _
								drowView("PortalID"), _
								drowView("AlsoSee"), _
								drowView("SuggestedFlag"))
							idx += 1
						Next
					End If
				Else
					' An empty table clears the caller's array reference and reports False,
					' although no exception occurred.
					objGlossary = Nothing
					FromDataSet = False
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				FromDataSet = False
			End Try
			Return FromDataSet
		End Function

		''' <summary>
		''' Builds the empty schema used by ToDataSet: a new DataSet, assigned to the ByRef
		''' argument, holding a table named "Glossary" with thirteen typed columns in field order.
		''' Returns True unless an exception occurs. The DataSet is assigned before the columns are
		''' added, so after a failure the argument can still hold a partly built DataSet.
		''' </summary>
		Function CreateDataset(ByRef dsGlossary As DataSet) As Boolean
			CreateDataset = True
			Try
				dsGlossary = New DataSet()
				Dim dt As DataTable
				dt = dsGlossary.Tables.Add("Glossary")
				Dim dc As DataColumn
				' Only the id column is kept in dc, because it becomes the single primary key
				' column at the end.
				dc = dt.Columns.Add("IDGlossary", Type.GetType("System.Int32"))
				dt.Columns.Add("GlossaryTypeID", Type.GetType("System.Int32"))
				dt.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
				dt.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
				dt.Columns.Add("Title", Type.GetType("System.String"))
				dt.Columns.Add("Word", Type.GetType("System.String"))
				dt.Columns.Add("Define", Type.GetType("System.String"))
				dt.Columns.Add("AutoActive", Type.GetType("System.Int32"))
				dt.Columns.Add("Release", Type.GetType("System.Int32"))
				dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				dt.Columns.Add("PortalID", Type.GetType("System.Int32"))
				dt.Columns.Add("AlsoSee", Type.GetType("System.String"))
				dt.Columns.Add("SuggestedFlag", Type.GetType("System.Int32"))
				' With this key, the table rejects rows whose id is duplicate or null on insert.
				dt.PrimaryKey = New DataColumn() {dc}
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				CreateDataset = False
			End Try
			Return CreateDataset
		End Function

		''' <summary>
		''' The function's own return variable is passed ByRef to CreatePropertyBag, which assigns
		''' the new bag to it; if that fails, the call returns Nothing. Values come from this
		''' object's fields, or from objGlossary's public properties when one is supplied. With no
		''' Return statement at the end, the caller gets whatever ToPropertyBag holds after the Try
		''' block, which is Nothing after an exception.
		''' </summary>
		Overloads Function ToPropertyBag(Optional ByRef objGlossary As Glossary = Nothing, Optional ByVal DefaultProperty as String = nothing, Optional ByVal DisplayProperty as String = nothing) As PropertyBag
			Try
				If CreatePropertyBag(ToPropertyBag,DefaultProperty,DisplayProperty) Is Nothing Then Return Nothing

				If objGlossary Is Nothing Then
					' InitializeValues sets each entry from the field as it stands. All thirteen
					' names must exist in the bag that CreatePropertyBag builds.
					ToPropertyBag.Properties("IDGlossary").InitializeValues(_IDGlossary)
					ToPropertyBag.Properties("GlossaryTypeID").InitializeValues(_GlossaryTypeID)
					ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
					ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
					ToPropertyBag.Properties("Title").InitializeValues(_Title)
					ToPropertyBag.Properties("Word").InitializeValues(_Word)
					ToPropertyBag.Properties("Define").InitializeValues(_Define)
					ToPropertyBag.Properties("AutoActive").InitializeValues(_AutoActive)
					ToPropertyBag.Properties("Release").InitializeValues(_Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
					ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
					ToPropertyBag.Properties("AlsoSee").InitializeValues(_AlsoSee)
					ToPropertyBag.Properties("SuggestedFlag").InitializeValues(_SuggestedFlag)
				Else
					ToPropertyBag.Properties("IDGlossary").InitializeValues(objGlossary.IDGlossary)
					ToPropertyBag.Properties("GlossaryTypeID").InitializeValues(objGlossary.GlossaryTypeID)
					ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objGlossary.CreatedByUsersID)
					ToPropertyBag.Properties("CreatedDate").InitializeValues(objGlossary.CreatedDate)
					ToPropertyBag.Properties("Title").InitializeValues(objGlossary.Title)
					ToPropertyBag.Properties("Word").InitializeValues(objGlossary.Word)
					ToPropertyBag.Properties("Define").InitializeValues(objGlossary.Define)
					ToPropertyBag.Properties("AutoActive").InitializeValues(objGlossary.AutoActive)
					ToPropertyBag.Properties("Release").InitializeValues(objGlossary.Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(objGlossary.LastUpdated)
					ToPropertyBag.Properties("PortalID").InitializeValues(objGlossary.PortalID)
					ToPropertyBag.Properties("AlsoSee").InitializeValues(objGlossary.AlsoSee)
					ToPropertyBag.Properties("SuggestedFlag").InitializeValues(objGlossary.SuggestedFlag)
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				ToPropertyBag = Nothing
			End Try
		End Function

		''' <summary>
		''' Builds the same bag as the overload above but fills it from row RowIndex of the table at
		''' TableIndex. A Nothing DataSet returns a schema-only bag with the default DefaultProperty
		''' and DisplayProperty, ignoring the ones passed in.
		''' </summary>
		Overloads Function ToPropertyBag(ByRef dsGlossary As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty as String = nothing, Optional ByVal DisplayProperty as String = nothing) As PropertyBag
			If dsGlossary Is Nothing Then
				Return CreatePropertyBag(ToPropertyBag)
			End If
			Dim returnval As Boolean = True
			Try
				If CreatePropertyBag(ToPropertyBag,DefaultProperty,DisplayProperty) Is Nothing Then Return Nothing

				Dim dView As DataView
				dView = New DataView(dsGlossary.Tables(TableIndex))
				' If RowIndex is not below the row count, for example RowIndex 3 on a three-row
				' table, the bag is returned with its specs but no values set.
				If dView.Count > RowIndex Then
					Dim drowView As DataRowView
					drowView = dView(RowIndex)
					ToPropertyBag.Properties("IDGlossary").InitializeValues(drowView("IDGlossary"))
					ToPropertyBag.Properties("GlossaryTypeID").InitializeValues(drowView("GlossaryTypeID"))
					ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drowView("CreatedByUsersID"))
					ToPropertyBag.Properties("CreatedDate").InitializeValues(drowView("CreatedDate"))
					ToPropertyBag.Properties("Title").InitializeValues(drowView("Title"))
					ToPropertyBag.Properties("Word").InitializeValues(drowView("Word"))
					ToPropertyBag.Properties("Define").InitializeValues(drowView("Define"))
					ToPropertyBag.Properties("AutoActive").InitializeValues(drowView("AutoActive"))
					ToPropertyBag.Properties("Release").InitializeValues(drowView("Release"))
					ToPropertyBag.Properties("LastUpdated").InitializeValues(drowView("LastUpdated"))
					ToPropertyBag.Properties("PortalID").InitializeValues(drowView("PortalID"))
					ToPropertyBag.Properties("AlsoSee").InitializeValues(drowView("AlsoSee"))
					ToPropertyBag.Properties("SuggestedFlag").InitializeValues(drowView("SuggestedFlag"))
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				ToPropertyBag = Nothing
			End Try
			Return ToPropertyBag
		End Function

		''' <summary>
		''' Counterpart of the DataSet overload of ToPropertyBag. It builds its bag with
		''' CreatePreviewBag and always passes True, so the bag is read-only. When the DataSet is
		''' Nothing, it returns the schema from CreatePropertyBag instead.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsGlossary As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsGlossary Is Nothing Then
				Return CreatePropertyBag(ToPreviewBag)
			End If
			Dim returnval As Boolean = True
			Try
				If CreatePreviewBag(ToPreviewBag,True,DefaultProperty,DisplayProperty) Is Nothing Then Return Nothing

				Dim dView As DataView
				dView = New DataView(dsGlossary.Tables(TableIndex))
				' Same row guard as ToPropertyBag: an out-of-range RowIndex returns the preview
				' bag with specs but no values.
				If dView.Count > RowIndex Then
					Dim drowView As DataRowView
					drowView = dView(RowIndex)
					ToPreviewBag.Properties("IDGlossary").InitializeValues(drowView("IDGlossary"))
					ToPreviewBag.Properties("GlossaryTypeID").InitializeValues(drowView("GlossaryTypeID"))
					ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drowView("CreatedByUsersID"))
					ToPreviewBag.Properties("CreatedDate").InitializeValues(drowView("CreatedDate"))
					ToPreviewBag.Properties("Title").InitializeValues(drowView("Title"))
					ToPreviewBag.Properties("Word").InitializeValues(drowView("Word"))
					ToPreviewBag.Properties("Define").InitializeValues(drowView("Define"))
					ToPreviewBag.Properties("AutoActive").InitializeValues(drowView("AutoActive"))
					ToPreviewBag.Properties("Release").InitializeValues(drowView("Release"))
					ToPreviewBag.Properties("LastUpdated").InitializeValues(drowView("LastUpdated"))
					ToPreviewBag.Properties("PortalID").InitializeValues(drowView("PortalID"))
					ToPreviewBag.Properties("AlsoSee").InitializeValues(drowView("AlsoSee"))
					ToPreviewBag.Properties("SuggestedFlag").InitializeValues(drowView("SuggestedFlag"))
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				ToPreviewBag = Nothing
			End Try
			Return ToPreviewBag
		End Function

		''' <summary>
		''' Turns each row of the table into its own read-only preview bag and returns the bags as
		''' the keys of a Hashtable. A Nothing DataSet gives an empty Hashtable. An exception gives
		''' a new empty Hashtable, discarding the entries already added.
		''' </summary>
		Function ToPreviewBags(ByRef dsGlossary As DataSet, Optional ByVal aHash as SerialHashTable = nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim aHashtable As New Hashtable
			If dsGlossary Is Nothing Then
				Return aHashtable
			End If
			Try
				Dim dView As DataView
				dView = New DataView(dsGlossary.Tables(TableIndex))
				Dim drowView as DataRowView
				' With no sort applied, the DataView visits rows in the table's own order.
				For Each drowView in dView
					Dim aobjGlossary As PropertyBag
					' A failed bag creation leaves the loop and returns Nothing instead of the
					' partly filled Hashtable.
					If CreatePreviewBag(aobjGlossary,True,DefaultProperty,DisplayProperty) Is Nothing Then Return Nothing

					aobjGlossary.Properties("IDGlossary").InitializeValues(drowView("IDGlossary"))
					aobjGlossary.Properties("GlossaryTypeID").InitializeValues(drowView("GlossaryTypeID"))
					aobjGlossary.Properties("CreatedByUsersID").InitializeValues(drowView("CreatedByUsersID"))
					aobjGlossary.Properties("CreatedDate").InitializeValues(drowView("CreatedDate"))
					aobjGlossary.Properties("Title").InitializeValues(drowView("Title"))
					aobjGlossary.Properties("Word").InitializeValues(drowView("Word"))
					aobjGlossary.Properties("Define").InitializeValues(drowView("Define"))
					aobjGlossary.Properties("AutoActive").InitializeValues(drowView("AutoActive"))
					aobjGlossary.Properties("Release").InitializeValues(drowView("Release"))
					aobjGlossary.Properties("LastUpdated").InitializeValues(drowView("LastUpdated"))
					aobjGlossary.Properties("PortalID").InitializeValues(drowView("PortalID"))
					aobjGlossary.Properties("AlsoSee").InitializeValues(drowView("AlsoSee"))
					aobjGlossary.Properties("SuggestedFlag").InitializeValues(drowView("SuggestedFlag"))
				
					' The value for each bag is aHash's entry under the row's id when aHash has
					' one, otherwise the row's Title. For example, if aHash holds id 7, row 7 gets
					' that entry's value, while row 8, absent from aHash, gets its Title.
					If aHash IsNot Nothing andalso aHash.ContainsKey(drowView("IDGlossary")) Then
						aHashtable.Add(aobjGlossary, aHash.Items(drowView("IDGlossary")).value)
					Else
						aHashtable.Add(aobjGlossary, drowView("Title"))
					End If        
			   Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				aHashtable = New Hashtable()
			End Try
			Return aHashtable
		End Function

		''' <summary>
		''' Reads the thirteen bag entries back. Without objGlossary, they go into this object's
		''' fields directly, with no PropertyChange, _IsDirty or Validate. With objGlossary, they go
		''' through its setters, so each change notifies, can be cancelled, and marks that object
		''' dirty. Returns False for a Nothing bag or on exception.
		''' </summary>
		Function FromPropertyBag(ByRef pbGlossary As PropertyBag, Optional ByRef objGlossary As Glossary = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbGlossary Is Nothing Then Return False
			FromPropertyBag = True
			Try
				' The new object is created before the branch test. With CreateIfNothing True and
				' no object passed, the setter branch fills the new Glossary, the ByRef argument
				' hands it back, and this instance is left unchanged.
				If CreateIfNothing And objGlossary Is Nothing Then objGlossary = New Glossary()
				If objGlossary Is Nothing Then

					_IDGlossary = pbGlossary.Properties("IDGlossary").Value
					' GlossaryTypeID, CreatedByUsersID and PortalID are read through
					' rawvalue.ToInt32(), while the other entries use Value with implicit
					' conversion. The setter branch below reads them the same way.
					_GlossaryTypeID = pbGlossary.Properties("GlossaryTypeID").rawvalue.ToInt32()
					_CreatedByUsersID = pbGlossary.Properties("CreatedByUsersID").rawvalue.ToInt32()
					_CreatedDate = pbGlossary.Properties("CreatedDate").Value
					_Title = pbGlossary.Properties("Title").Value
					_Word = pbGlossary.Properties("Word").Value
					_Define = pbGlossary.Properties("Define").Value
					_AutoActive = pbGlossary.Properties("AutoActive").Value
					_Release = pbGlossary.Properties("Release").Value
					_LastUpdated = pbGlossary.Properties("LastUpdated").Value
					_PortalID = pbGlossary.Properties("PortalID").rawvalue.ToInt32()
					_AlsoSee = pbGlossary.Properties("AlsoSee").Value
					_SuggestedFlag = pbGlossary.Properties("SuggestedFlag").Value
				Else
					' Assigning IDGlossary goes through ID, so the id notification fires first. A
					' handler cancelling one field does not stop the remaining fields from being
					' applied.
					objGlossary.IDGlossary = pbGlossary.Properties("IDGlossary").Value
					objGlossary.GlossaryTypeID = pbGlossary.Properties("GlossaryTypeID").rawvalue.ToInt32()
					objGlossary.CreatedByUsersID = pbGlossary.Properties("CreatedByUsersID").rawvalue.ToInt32()
					objGlossary.CreatedDate = pbGlossary.Properties("CreatedDate").Value
					objGlossary.Title = pbGlossary.Properties("Title").Value
					objGlossary.Word = pbGlossary.Properties("Word").Value
					objGlossary.Define = pbGlossary.Properties("Define").Value
					objGlossary.AutoActive = pbGlossary.Properties("AutoActive").Value
					objGlossary.Release = pbGlossary.Properties("Release").Value
					objGlossary.LastUpdated = pbGlossary.Properties("LastUpdated").Value
					objGlossary.PortalID = pbGlossary.Properties("PortalID").rawvalue.ToInt32()
					objGlossary.AlsoSee = pbGlossary.Properties("AlsoSee").Value
					objGlossary.SuggestedFlag = pbGlossary.Properties("SuggestedFlag").Value
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				FromPropertyBag = False
			End Try
			Return FromPropertyBag
		End Function

		''' <summary>
		''' Creates a fresh bag, assigns it to the ByRef argument and returns it. It adds one spec
		''' per field, taking title, category and description from the Properties definitions
		''' registered in LoadProperties. CreatedByUsersID uses PropertyUserSpec, and the four text
		''' fields use PropertyTextSpec with an empty string and a per-field number: 150, 50, 4000
		''' and 1000. On exception, the argument is set to Nothing and Nothing is returned.
		''' </summary>
		Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty as String = nothing, Optional ByVal DisplayProperty as String = nothing) As PropertyBag
			Try
				pbBag = new PropertyBag()
				Dim pb as propertyspec
				pb = New PropertySpec("IDGlossary", Properties("IDGlossary").Title, GetType(Integer), Properties("IDGlossary").Category, Properties("IDGlossary").Description)
				' Only the id spec is marked read-only here; every other spec keeps its default.
				pb.IsReadOnly = true
				pbBag.DisplayProperty = DisplayProperty
				' DefaultProperty falls back to "IDGlossary" when none is given. DisplayProperty
				' is copied as passed, including Nothing.
				if defaultProperty is nothing then
					pbBag.DefaultProperty = "IDGlossary"
				else
					pbBag.DefaultProperty = defaultProperty
				end if
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("GlossaryTypeID", Properties("GlossaryTypeID").Title, GetType(Integer), Properties("GlossaryTypeID").Category, Properties("GlossaryTypeID").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
				pbbag.Properties.Add(pb)
				pb = New PropertyTextSpec("Word", Properties("Word").Title, GetType(String), Properties("Word").Category, Properties("Word").Description, "", 50)
				pbbag.Properties.Add(pb)
				pb = New PropertyTextSpec("Define", Properties("Define").Title, GetType(String), Properties("Define").Category, Properties("Define").Description, "", 4000)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("AutoActive", Properties("AutoActive").Title, GetType(Integer), Properties("AutoActive").Category, Properties("AutoActive").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertyTextSpec("AlsoSee", Properties("AlsoSee").Title, GetType(String), Properties("AlsoSee").Category, Properties("AlsoSee").Description, "", 1000)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("SuggestedFlag", Properties("SuggestedFlag").Title, GetType(Integer), Properties("SuggestedFlag").Category, Properties("SuggestedFlag").Description)
				pbbag.Properties.Add(pb)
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
		''' Builds the same thirteen specs as CreatePropertyBag, with two differences. The four text
		''' fields use PropertyRoleSpec with True instead of PropertyTextSpec. The bag's own
		''' IsReadOnly is set from the parameter, which defaults to True.
		''' </summary>
		Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly as Boolean = True, Optional ByVal DefaultProperty as String = nothing, Optional ByVal DisplayProperty as String = nothing) As PropertyBag
			Try
				pbBag = new PropertyBag()
				Dim pb as propertyspec
				pb = New PropertySpec("IDGlossary", Properties("IDGlossary").Title, GetType(Integer), Properties("IDGlossary").Category, Properties("IDGlossary").Description)
				pb.IsReadOnly = true
				pbBag.DisplayProperty = DisplayProperty
				if defaultProperty is nothing then
					pbBag.DefaultProperty = "IDGlossary"
				else
					pbBag.DefaultProperty = defaultProperty
				end if
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("GlossaryTypeID", Properties("GlossaryTypeID").Title, GetType(Integer), Properties("GlossaryTypeID").Category, Properties("GlossaryTypeID").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
				pbbag.Properties.Add(pb)
				pb = New PropertyRoleSpec("Word", Properties("Word").Title, GetType(String), Properties("Word").Category, Properties("Word").Description, True)
				pbbag.Properties.Add(pb)
				pb = New PropertyRoleSpec("Define", Properties("Define").Title, GetType(String), Properties("Define").Category, Properties("Define").Description, True)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("AutoActive", Properties("AutoActive").Title, GetType(Integer), Properties("AutoActive").Category, Properties("AutoActive").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
				pbbag.Properties.Add(pb)
				pb = New PropertyRoleSpec("AlsoSee", Properties("AlsoSee").Title, GetType(String), Properties("AlsoSee").Category, Properties("AlsoSee").Description, True)
				pbbag.Properties.Add(pb)
				pb = New PropertySpec("SuggestedFlag", Properties("SuggestedFlag").Title, GetType(Integer), Properties("SuggestedFlag").Category, Properties("SuggestedFlag").Description)
				pbbag.Properties.Add(pb)
				' Applied only after every spec has been added. CreatePropertyBag never sets this
				' flag on its bag.
				pbbag.IsReadOnly = IsReadOnly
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
		
		#End Region

		#Region " Overrides "

		''' <summary>
		''' Registers one PropertyDefinition per field under the names that the bag builders use to
		''' look up Title, Category and Description. A field added to the class needs an entry here
		''' as well as in the DataSet and bag methods.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDGlossary", New PropertyDefinition("IDGlossary"))
			Properties.Add("GlossaryTypeID", New PropertyDefinition("GlossaryTypeID"))
			Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
			Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
			Properties.Add("Title", New PropertyDefinition("Title"))
			Properties.Add("Word", New PropertyDefinition("Word"))
			Properties.Add("Define", New PropertyDefinition("Define"))
			Properties.Add("AutoActive", New PropertyDefinition("AutoActive"))
			Properties.Add("Release", New PropertyDefinition("Release"))
			Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
			Properties.Add("PortalID", New PropertyDefinition("PortalID"))
			Properties.Add("AlsoSee", New PropertyDefinition("AlsoSee"))
			Properties.Add("SuggestedFlag", New PropertyDefinition("SuggestedFlag"))
		End Sub

		#End Region

		#Region " IConvertible Implementation "

		''' <summary>
		''' Reports Object, not a numeric type code, even though nearly every To... member below
		''' converts the id.
		''' </summary>
		Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive id, so a new object with the default id 0, or any negative id,
		''' converts to False.
		''' </summary>
		Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
			If _IDGlossary > 0 Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Convert.ToByte throws OverflowException for ids outside 0 to 255, for example an id of
		''' 300.
		''' </summary>
		Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
			Return Convert.ToByte(_IDGlossary)
		End Function

		''' <summary>
		''' Convert.ToChar throws OverflowException for negative ids or ids above 65535; otherwise
		''' it returns the character with that code.
		''' </summary>
		Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
			Return Convert.ToChar(_IDGlossary)
		End Function

		''' <summary>
		''' The only conversion not based on the id: it returns the LastUpdated field.
		''' </summary>
		Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
		    Return _LastUpdated
		End Function

		Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDGlossary)
		End Function

		Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
			Return Convert.ToDouble(_IDGlossary)
		End Function

		''' <summary>
		''' Convert.ToInt16 throws OverflowException for ids outside -32768 to 32767.
		''' </summary>
		Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
			Return Convert.ToInt16(_IDGlossary)
		End Function

		''' <summary>
		''' Returns the id unchanged. The provider argument is ignored here, as it is in every
		''' member of this region.
		''' </summary>
		Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
			Return _IDGlossary
		End Function

		Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
			Return Convert.ToInt64(_IDGlossary)
		End Function

		''' <summary>
		''' Works only for ids from -128 to 127; any other id throws OverflowException.
		''' </summary>
		Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
			Return Convert.ToSByte(_IDGlossary)
		End Function

		Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
			Return Convert.ToSingle(_IDGlossary)
		End Function

		''' <summary>
		''' Gives the same text as the parameterless ToString overload.
		''' </summary>
		Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
			Return Convert.ToString(_IDGlossary)
		End Function

		''' <summary>
		''' Delegates to Convert.ChangeType on the boxed id, so the target must be a type an Integer
		''' can convert to. The provider argument is not forwarded.
		''' </summary>
		Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
			Return Convert.ChangeType(_IDGlossary, conversionType)
		End Function

		''' <summary>
		''' Any negative id throws OverflowException, as do ids above 65535.
		''' </summary>
		Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
			Return Convert.ToUInt16(_IDGlossary)
		End Function

		Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
			Return Convert.ToUInt32(_IDGlossary)
		End Function

		''' <summary>
		''' Any non-negative id fits; a negative id throws OverflowException, as in the other
		''' unsigned conversions.
		''' </summary>
		Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
			Return Convert.ToUInt64(_IDGlossary)
		End Function

		#End Region

	End Class
End Namespace
