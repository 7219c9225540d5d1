Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml
Imports System.Web
Imports ActiveUp.Mail.Header
Imports ActiveUp.Mail
Imports beldaVan
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
	''' <summary>
	''' Serializable and XmlRoot let the record be written by both binary and XML serialization.
	''' Each public field property carries XmlAttribute, so each value becomes an attribute named
	''' like the property. ID is excluded with XmlIgnore and hidden from property grids with
	''' Browsable(False), so the key is written once, as IDRSSFeeds.
	''' </summary>
	<Serializable()> _
	<System.Xml.Serialization.XmlRoot("RSSFeeds")> _
	Public Class RSSFeeds
		Inherits beldaVan.Transport.Base
		Implements IConvertible


		''' <summary>
		''' Validate the internal propertyvalues
		''' </summary>
		''' <remarks></remarks>
		Public Overrides Sub Validate()
			' No checks follow this assignment, so every instance reports valid. Each setter, Fill
			' and each constructor call Validate after writing, so a rule added here runs after
			' each accepted change. FromDataSet and the direct branch of FromPropertyBag never
			' call it.
			_Valid = True		' Initialy assume that item is valid
		End Sub

		''' <summary>
		''' Passes the name "RSSFeeds" to the base constructor and leaves every field at its
		''' declared default: zero, the empty string, 1/1/1970 for CreatedDate and the construction
		''' time for LastUpdated. FromDataSet and FromPropertyBag create their new instances this
		''' way before loading values into them.
		''' </summary>
		Public Sub New()
			MyBase.New("RSSFeeds")
			Validate()		' Set assume defautls in case none are provided
		End Sub
		''' <summary>
		''' Works like the parameterless form but first stores the supplied cache manager in the
		''' inherited Cache property. The argument is ByRef, but the constructor only reads it and
		''' never reassigns the caller's reference.
		''' </summary>
		Public Sub New(ByRef aCache As Cache.CacheManager)
			MyBase.New("RSSFeeds")
			Cache = aCache
			Validate()		' Set assume defautls in case none are provided
		End Sub

		''' <summary>
		''' Writes all 21 backing fields directly, so no PropertyChange notification fires and
		''' _IsDirty stays as the base left it. Validate runs once at the end rather than once per
		''' field.
		''' </summary>
		Public Sub New(ByVal IDRSSFeeds As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Title As String, ByVal numElements As Integer, ByVal Description As String, ByVal ListType As Integer, ByVal UseGUID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal SectionType As Integer, ByVal SyndicateURL As String, ByVal Copyright As String, ByVal ttlNumber As Integer, ByVal filterResponses As Integer, ByVal LanguageID As Integer, ByVal OwnerUsersID As Integer, ByVal rssImage As String, ByVal altTitle As String, ByVal SuggestedFlag As String)
			MyBase.New("RSSFeeds")
			_IDRSSFeeds = IDRSSFeeds
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_PortalID = PortalID
			_Title = Title
			_numElements = numElements
			_Description = Description
			_ListType = ListType
			_UseGUID = UseGUID
			_Release = Release
			_LastUpdated = LastUpdated
			_SectionType = SectionType
			_SyndicateURL = SyndicateURL
			_Copyright = Copyright
			_ttlNumber = ttlNumber
			_filterResponses = filterResponses
			_LanguageID = LanguageID
			_OwnerUsersID = OwnerUsersID
			_rssImage = rssImage
			_altTitle = altTitle
			_SuggestedFlag = SuggestedFlag
			Validate()
		End Sub

		''' <summary>
		''' Reloads an existing instance with the same 21 values, in the same order as the full
		''' constructor, and again bypasses PropertyChange and _IsDirty. FromDataSet fills each
		''' array element with one positional call per row. Reordering the parameters would
		''' therefore silently swap values of the same type, for example Title and Description.
		''' </summary>
		Public Sub Fill(ByVal IDRSSFeeds As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Title As String, ByVal numElements As Integer, ByVal Description As String, ByVal ListType As Integer, ByVal UseGUID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal SectionType As Integer, ByVal SyndicateURL As String, ByVal Copyright As String, ByVal ttlNumber As Integer, ByVal filterResponses As Integer, ByVal LanguageID As Integer, ByVal OwnerUsersID As Integer, ByVal rssImage As String, ByVal altTitle As String, ByVal SuggestedFlag As String)
			_IDRSSFeeds = IDRSSFeeds
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_PortalID = PortalID
			_Title = Title
			_numElements = numElements
			_Description = Description
			_ListType = ListType
			_UseGUID = UseGUID
			_Release = Release
			_LastUpdated = LastUpdated
			_SectionType = SectionType
			_SyndicateURL = SyndicateURL
			_Copyright = Copyright
			_ttlNumber = ttlNumber
			_filterResponses = filterResponses
			_LanguageID = LanguageID
			_OwnerUsersID = OwnerUsersID
			_rssImage = rssImage
			_altTitle = altTitle
			_SuggestedFlag = SuggestedFlag
			Validate()
		End Sub

		''' <summary>
		''' Shadows rather than overrides the inherited ToString, so the ID text is returned only
		''' when the call goes through an RSSFeeds-typed reference. Through Object, String.Format or
		''' data binding, the inherited ToString runs instead. Example: ID 42 gives "42".
		''' </summary>
		Public Shadows Function ToString() As String
			Return _IDRSSFeeds.ToString
		End Function

		''' <summary>
		''' Two records are equal when they have exactly the same runtime type and the same
		''' IDRSSFeeds, whatever their other fields hold. Two unsaved objects that both hold ID 0
		''' therefore compare equal.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
				Return False
			End If
			Return CType(obj, RSSFeeds).IDRSSFeeds = IDRSSFeeds
		End Function
		''' <summary>
		''' Overrides the base ID and is the single place where the key actually changes. The
		''' IDRSSFeeds setter forwards here, so a change made through either name is announced as
		''' "IDRSSFeeds".
		''' </summary>
		<System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
		Public Overrides Property ID() As Integer
			Get
				Return _IDRSSFeeds
			End Get
			Set(ByVal Value As Integer)
				' Assigning the current value does nothing: no notification and no dirty flag.
				' Otherwise PropertyChange receives the new and old values while the field still
				' holds the old one. If the call leaves cancel True, the field, _IsDirty and
				' Validate are all left untouched. Every other setter in the class follows this
				' same sequence.
				If Value <> _IDRSSFeeds Then
					Dim cancel As Boolean
					PropertyChange(Me, "IDRSSFeeds", Value, _IDRSSFeeds, cancel)
					If Not cancel Then
						_IsDirty = True
						_IDRSSFeeds = Value
						Validate()
					End If
				End If
			End Set
		End Property
		''' <summary>
		''' The XML-serialized form of the key. Its getter reads the field directly, and its setter
		''' delegates to ID so that the equality check and the notification live in one place.
		''' </summary>
		<System.Xml.Serialization.XmlAttribute("IDRSSFeeds")> _
		<System.ComponentModel.Description("The unique id assigned to the record")> _
		Public Property IDRSSFeeds() As Integer
			Get
				Return _IDRSSFeeds
			End Get
			Set(ByVal Value As Integer)
				ID = Value
			End Set
		End Property

		''' <summary>
		''' Zero is the key of a record that has not been loaded. ToBoolean reports False for it,
		''' and Equals treats all such objects of this type as equal.
		''' </summary>
		Private _IDRSSFeeds As Integer = 0
		Private _CreatedByUsersID As Integer = 0
		<System.Xml.Serialization.XmlAttribute("CreatedByUsersID")> _
		<System.ComponentModel.Description("")> _
		Public Property CreatedByUsersID() As Integer
			Get
				Return _CreatedByUsersID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _CreatedByUsersID Then
					Dim cancel As Boolean
					PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
					If Not cancel Then
						_IsDirty = True
						_CreatedByUsersID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' A new object holds 1/1/1970 until a date is assigned; the full constructor, Fill and
		''' both FromDataSet and FromPropertyBag overwrite it.
		''' </summary>
		Private _CreatedDate As Date = #1/1/1970#
		<System.Xml.Serialization.XmlAttribute("CreatedDate")> _
		<System.ComponentModel.Description("")> _
		Public Property CreatedDate() As Date
			Get
				Return _CreatedDate
			End Get
			Set(ByVal Value As Date)
				' Dates compare by value, so assigning the same date and time raises no change,
				' while a difference of a single tick does.
				If Value <> _CreatedDate Then
					Dim cancel As Boolean
					PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
					If Not cancel Then
						_IsDirty = True
						_CreatedDate = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _PortalID As Integer = 0
		<System.Xml.Serialization.XmlAttribute("PortalID")> _
		<System.ComponentModel.Description("")> _
		Public Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _PortalID Then
					Dim cancel As Boolean
					PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
					If Not cancel Then
						_IsDirty = True
						_PortalID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _Title As String = ""
		<System.Xml.Serialization.XmlAttribute("Title")> _
		<System.ComponentModel.Description("")> _
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				' The VB string comparison treats Nothing and the empty string as equal. Setting
				' Title to Nothing while it holds "" (or the reverse) therefore raises no change
				' and keeps the old value. The same holds for every string property below.
				If Value <> _Title Then
					Dim cancel As Boolean
					PropertyChange(Me, "Title", Value, _Title, cancel)
					If Not cancel Then
						_IsDirty = True
						_Title = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _numElements As Integer = 0
		<System.Xml.Serialization.XmlAttribute("numElements")> _
		<System.ComponentModel.Description("")> _
		Public Property numElements() As Integer
			Get
				Return _numElements
			End Get
			Set(ByVal Value As Integer)
				If Value <> _numElements Then
					Dim cancel As Boolean
					PropertyChange(Me, "numElements", Value, _numElements, cancel)
					If Not cancel Then
						_IsDirty = True
						_numElements = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _Description As String = ""
		<System.Xml.Serialization.XmlAttribute("Description")> _
		<System.ComponentModel.Description("")> _
		Public Property Description() As String
			Get
				Return _Description
			End Get
			Set(ByVal Value As String)
				If Value <> _Description Then
					Dim cancel As Boolean
					PropertyChange(Me, "Description", Value, _Description, cancel)
					If Not cancel Then
						_IsDirty = True
						_Description = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _ListType As Integer = 0
		<System.Xml.Serialization.XmlAttribute("ListType")> _
		<System.ComponentModel.Description("")> _
		Public Property ListType() As Integer
			Get
				Return _ListType
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ListType Then
					Dim cancel As Boolean
					PropertyChange(Me, "ListType", Value, _ListType, cancel)
					If Not cancel Then
						_IsDirty = True
						_ListType = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _UseGUID As Integer = 0
		<System.Xml.Serialization.XmlAttribute("UseGUID")> _
		<System.ComponentModel.Description("")> _
		Public Property UseGUID() As Integer
			Get
				Return _UseGUID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _UseGUID Then
					Dim cancel As Boolean
					PropertyChange(Me, "UseGUID", Value, _UseGUID, cancel)
					If Not cancel Then
						_IsDirty = True
						_UseGUID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _Release As Integer = 0
		<System.Xml.Serialization.XmlAttribute("Release")> _
		<System.ComponentModel.Description("")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
				If Value <> _Release Then
					Dim cancel As Boolean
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
		''' The initializer runs per instance at construction, so each object starts with its own
		''' creation time until a loader overwrites it. ToDateTime returns this field.
		''' </summary>
		Private _LastUpdated As Date = Now()
		<System.Xml.Serialization.XmlAttribute("LastUpdated")> _
		<System.ComponentModel.Description("The last time the record was updated")> _
		Public Property LastUpdated() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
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

		Private _SectionType As Integer = 0
		<System.Xml.Serialization.XmlAttribute("SectionType")> _
		<System.ComponentModel.Description("")> _
		Public Property SectionType() As Integer
			Get
				Return _SectionType
			End Get
			Set(ByVal Value As Integer)
				If Value <> _SectionType Then
					Dim cancel As Boolean
					PropertyChange(Me, "SectionType", Value, _SectionType, cancel)
					If Not cancel Then
						_IsDirty = True
						_SectionType = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _SyndicateURL As String = ""
		<System.Xml.Serialization.XmlAttribute("SyndicateURL")> _
		<System.ComponentModel.Description("")> _
		Public Property SyndicateURL() As String
			Get
				Return _SyndicateURL
			End Get
			Set(ByVal Value As String)
				If Value <> _SyndicateURL Then
					Dim cancel As Boolean
					PropertyChange(Me, "SyndicateURL", Value, _SyndicateURL, cancel)
					If Not cancel Then
						_IsDirty = True
						_SyndicateURL = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _Copyright As String = ""
		<System.Xml.Serialization.XmlAttribute("Copyright")> _
		<System.ComponentModel.Description("")> _
		Public Property Copyright() As String
			Get
				Return _Copyright
			End Get
			Set(ByVal Value As String)
				If Value <> _Copyright Then
					Dim cancel As Boolean
					PropertyChange(Me, "Copyright", Value, _Copyright, cancel)
					If Not cancel Then
						_IsDirty = True
						_Copyright = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _ttlNumber As Integer = 0
		<System.Xml.Serialization.XmlAttribute("ttlNumber")> _
		<System.ComponentModel.Description("")> _
		Public Property ttlNumber() As Integer
			Get
				Return _ttlNumber
			End Get
			Set(ByVal Value As Integer)
				If Value <> _ttlNumber Then
					Dim cancel As Boolean
					PropertyChange(Me, "ttlNumber", Value, _ttlNumber, cancel)
					If Not cancel Then
						_IsDirty = True
						_ttlNumber = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _filterResponses As Integer = 0
		<System.Xml.Serialization.XmlAttribute("filterResponses")> _
		<System.ComponentModel.Description("")> _
		Public Property filterResponses() As Integer
			Get
				Return _filterResponses
			End Get
			Set(ByVal Value As Integer)
				If Value <> _filterResponses Then
					Dim cancel As Boolean
					PropertyChange(Me, "filterResponses", Value, _filterResponses, cancel)
					If Not cancel Then
						_IsDirty = True
						_filterResponses = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _LanguageID As Integer = 0
		<System.Xml.Serialization.XmlAttribute("LanguageID")> _
		<System.ComponentModel.Description("")> _
		Public Property LanguageID() As Integer
			Get
				Return _LanguageID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _LanguageID Then
					Dim cancel As Boolean
					PropertyChange(Me, "LanguageID", Value, _LanguageID, cancel)
					If Not cancel Then
						_IsDirty = True
						_LanguageID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _OwnerUsersID As Integer = 0
		<System.Xml.Serialization.XmlAttribute("OwnerUsersID")> _
		<System.ComponentModel.Description("")> _
		Public Property OwnerUsersID() As Integer
			Get
				Return _OwnerUsersID
			End Get
			Set(ByVal Value As Integer)
				If Value <> _OwnerUsersID Then
					Dim cancel As Boolean
					PropertyChange(Me, "OwnerUsersID", Value, _OwnerUsersID, cancel)
					If Not cancel Then
						_IsDirty = True
						_OwnerUsersID = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _rssImage As String = ""
		<System.Xml.Serialization.XmlAttribute("rssImage")> _
		<System.ComponentModel.Description("")> _
		Public Property rssImage() As String
			Get
				Return _rssImage
			End Get
			Set(ByVal Value As String)
				If Value <> _rssImage Then
					Dim cancel As Boolean
					PropertyChange(Me, "rssImage", Value, _rssImage, cancel)
					If Not cancel Then
						_IsDirty = True
						_rssImage = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _altTitle As String = ""
		<System.Xml.Serialization.XmlAttribute("altTitle")> _
		<System.ComponentModel.Description("")> _
		Public Property altTitle() As String
			Get
				Return _altTitle
			End Get
			Set(ByVal Value As String)
				If Value <> _altTitle Then
					Dim cancel As Boolean
					PropertyChange(Me, "altTitle", Value, _altTitle, cancel)
					If Not cancel Then
						_IsDirty = True
						_altTitle = Value
						Validate()
					End If
				End If
			End Set
		End Property

		Private _SuggestedFlag As String = ""
		<System.Xml.Serialization.XmlAttribute("SuggestedFlag")> _
		<System.ComponentModel.Description("")> _
		Public Property SuggestedFlag() As String
			Get
				Return _SuggestedFlag
			End Get
			Set(ByVal Value As String)
				If Value <> _SuggestedFlag Then
					Dim cancel As Boolean
					PropertyChange(Me, "SuggestedFlag", Value, _SuggestedFlag, cancel)
					If Not cancel Then
						_IsDirty = True
						_SuggestedFlag = Value
						Validate()
					End If
				End If
			End Set
		End Property


		' Exports the business object (or collection of business objects) to a Dataset
		' The dataset and a datatable named RSSFeeds will be created
		Public Function ToDataSet(Optional ByRef objRSSFeeds() As RSSFeeds = Nothing) As DataSet
			' With no array, the result holds exactly one row built from this instance's fields.
			' With an array, it holds one row per element in array order, and this instance is
			' ignored. An empty array gives a RSSFeeds table with no rows. The array is declared
			' ByRef but is only read.
			Dim objDS As DataSet
			Dim drNew As DataRow
			Dim objRSS As RSSFeeds
			Try
				' CreateDataset supplies a fresh DataSet with the schema. If it reports False, the
				' function falls through and returns Nothing.
				If CreateDataset(objDS) Then
					If objRSSFeeds Is Nothing Then
						' Column names must match those added in CreateDataset exactly; an unknown
						' name throws, and the whole export returns Nothing through the Catch.
						drNew = objDS.Tables("RSSFeeds").NewRow
						drNew("IDRSSFeeds") = _IDRSSFeeds
						drNew("CreatedByUsersID") = _CreatedByUsersID
						drNew("CreatedDate") = _CreatedDate
						drNew("PortalID") = _PortalID
						drNew("Title") = _Title
						drNew("numElements") = _numElements
						drNew("Description") = _Description
						drNew("ListType") = _ListType
						drNew("UseGUID") = _UseGUID
						drNew("Release") = _Release
						drNew("LastUpdated") = _LastUpdated
						drNew("SectionType") = _SectionType
						drNew("SyndicateURL") = _SyndicateURL
						drNew("Copyright") = _Copyright
						drNew("ttlNumber") = _ttlNumber
						drNew("filterResponses") = _filterResponses
						drNew("LanguageID") = _LanguageID
						drNew("OwnerUsersID") = _OwnerUsersID
						drNew("rssImage") = _rssImage
						drNew("altTitle") = _altTitle
						drNew("SuggestedFlag") = _SuggestedFlag

						' Rows.Add enforces the primary key on IDRSSFeeds. In the array branch,
						' two elements with the same ID throw a ConstraintException on the second
						' Add; two new objects both at 0 are enough. The function then returns
						' Nothing rather than a partial dataset.
						objDS.Tables("RSSFeeds").Rows.Add(drNew)
					Else
						' A Nothing element throws on its first property read, and the export
						' again ends with Nothing.
						For Each objRSS In objRSSFeeds
							drNew = objDS.Tables("RSSFeeds").NewRow
							' ID is read here rather than IDRSSFeeds; both getters return the same
							' field.
							drNew("IDRSSFeeds") = objRSS.ID
							drNew("CreatedByUsersID") = objRSS.CreatedByUsersID
							drNew("CreatedDate") = objRSS.CreatedDate
							drNew("PortalID") = objRSS.PortalID
							drNew("Title") = objRSS.Title
							drNew("numElements") = objRSS.numElements
							drNew("Description") = objRSS.Description
							drNew("ListType") = objRSS.ListType
							drNew("UseGUID") = objRSS.UseGUID
							drNew("Release") = objRSS.Release
							drNew("LastUpdated") = objRSS.LastUpdated
							drNew("SectionType") = objRSS.SectionType
							drNew("SyndicateURL") = objRSS.SyndicateURL
							drNew("Copyright") = objRSS.Copyright
							drNew("ttlNumber") = objRSS.ttlNumber
							drNew("filterResponses") = objRSS.filterResponses
							drNew("LanguageID") = objRSS.LanguageID
							drNew("OwnerUsersID") = objRSS.OwnerUsersID
							drNew("rssImage") = objRSS.rssImage
							drNew("altTitle") = objRSS.altTitle
							drNew("SuggestedFlag") = objRSS.SuggestedFlag

							objDS.Tables("RSSFeeds").Rows.Add(drNew)
						Next
					End If
					Return objDS	' Return the dataset
				End If
			Catch ex As Exception
				' When ThrowErrors is off, the exception is only published and execution reaches
				' Return Nothing. Callers must check for Nothing rather than expect an exception.
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
			End Try
			Return Nothing
		End Function
		' Imports the business object from a Dataset
		' The dataset must have a datatable named RSSFeeds
		Public Function FromDataSet(ByRef dsRSSFeeds As DataSet, Optional ByRef objRSSFeeds() As RSSFeeds = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			' Returns True when at least one row was loaded. Without an array, it copies only the
			' first row of the view into this instance. With an array of any length, it replaces
			' the array with one new object per row; three rows give indices 0 to 2. Fields are
			' written without PropertyChange in both modes, so nothing is marked dirty.
			Dim objRow As DataRowView
			Dim iCtr As Integer
			' A Nothing dataset returns False before the Try, without touching the array and
			' without reporting an error.
			If dsRSSFeeds Is Nothing Then Return False
			Dim rc As Boolean = True
			Try
				' Wrapping the table in a DataView skips rows marked as deleted. An out-of-range
				' TableIndex throws and ends in the Catch with False.
				Dim objDV As New DataView(dsRSSFeeds.Tables(TableIndex))
				If objDV.Count > 0 Then
					iCtr = 0
					If objRSSFeeds Is Nothing Then
						' Each CType needs a non-null value that converts. A DBNull in any column
						' throws, leaving the fields assigned before it changed and the rest
						' untouched.
						objRow = objDV(0)
						_IDRSSFeeds = CType(objRow("IDRSSFeeds"), Integer)
						_CreatedByUsersID = CType(objRow("CreatedByUsersID"), Integer)
						_CreatedDate = CType(objRow("CreatedDate"), Date)
						_PortalID = CType(objRow("PortalID"), Integer)
						_Title = CType(objRow("Title"), String)
						_numElements = CType(objRow("numElements"), Integer)
						_Description = CType(objRow("Description"), String)
						_ListType = CType(objRow("ListType"), Integer)
						_UseGUID = CType(objRow("UseGUID"), Integer)
						_Release = CType(objRow("Release"), Integer)
						_LastUpdated = CType(objRow("LastUpdated"), Date)
						_SectionType = CType(objRow("SectionType"), Integer)
						_SyndicateURL = CType(objRow("SyndicateURL"), String)
						_Copyright = CType(objRow("Copyright"), String)
						_ttlNumber = CType(objRow("ttlNumber"), Integer)
						_filterResponses = CType(objRow("filterResponses"), Integer)
						_LanguageID = CType(objRow("LanguageID"), Integer)
						_OwnerUsersID = CType(objRow("OwnerUsersID"), Integer)
						_rssImage = CType(objRow("rssImage"), String)
						_altTitle = CType(objRow("altTitle"), String)
						_SuggestedFlag = CType(objRow("SuggestedFlag"), String)
					Else
						' ReDim without Preserve allocates Count elements, with an upper bound of
						' Count - 1, and drops whatever the caller passed in. The array argument
						' therefore serves only as a mode switch and as the output.
						ReDim objRSSFeeds(objDV.Count - 1)
						For Each objRow In objDV
							' iCtr follows view order, so element i holds the i-th visible row.
							objRSSFeeds(iCtr) = New RSSFeeds
							objRSSFeeds(iCtr).Fill(CType(objRow("IDRSSFeeds"), Integer), CType(objRow("CreatedByUsersID"), Integer), CType(objRow("CreatedDate"), Date), CType(objRow("PortalID"), Integer), CType(objRow("Title"), String), CType(objRow("numElements"), Integer), CType(objRow("Description"), String), CType(objRow("ListType"), Integer), CType(objRow("UseGUID"), Integer), CType(objRow("Release"), Integer), CType(objRow("LastUpdated"), Date), CType(objRow("SectionType"), Integer), CType(objRow("SyndicateURL"), String), CType(objRow("Copyright"), String), CType(objRow("ttlNumber"), Integer), CType(objRow("filterResponses"), Integer), CType(objRow("LanguageID"), Integer), CType(objRow("OwnerUsersID"), Integer), CType(objRow("rssImage"), String), CType(objRow("altTitle"), String), CType(objRow("SuggestedFlag"), String))
							iCtr = iCtr + 1
						Next
					End If
				Else	' No records found
					' With zero rows, the array output becomes Nothing rather than an empty array,
					' and the result is False even though nothing failed. Callers must read False
					' as either "no rows" or "error".
					objRSSFeeds = Nothing
					rc = False
				End If
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				' In array mode, the array has already been resized when an exception hits. The
				' element for the failing row, and every element after it, stays Nothing while the
				' earlier ones remain filled.
				rc = False
			End Try
			Return rc
		End Function

		' Creates a dataset with a table named RSSFeeds and columns that will match the public properties in this class
		Public Function CreateDataset(ByRef dsRSSFeeds As DataSet) As Boolean
			' Always builds a new DataSet into the ByRef argument, discarding any dataset the
			' caller passed in. The returned Boolean only says whether the schema was built.
			Dim rc As Boolean = True
			Try
				dsRSSFeeds = New DataSet
				' ToDataSet looks this table up by the name "RSSFeeds". FromDataSet and the bag
				' loaders take a table by index instead, so they accept any table whose column
				' names match.
				Dim objDT As DataTable = dsRSSFeeds.Tables.Add("RSSFeeds")
				' Column types mirror the property types: Int32 for the integer fields, DateTime
				' for CreatedDate and LastUpdated, and String for text. ToDataSet assigns field
				' values to these columns without converting them.
				Dim objID As DataColumn = objDT.Columns.Add("IDRSSFeeds", Type.GetType("System.Int32"))
				objDT.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
				objDT.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
				objDT.Columns.Add("PortalID", Type.GetType("System.Int32"))
				objDT.Columns.Add("Title", Type.GetType("System.String"))
				objDT.Columns.Add("numElements", Type.GetType("System.Int32"))
				objDT.Columns.Add("Description", Type.GetType("System.String"))
				objDT.Columns.Add("ListType", Type.GetType("System.Int32"))
				objDT.Columns.Add("UseGUID", Type.GetType("System.Int32"))
				objDT.Columns.Add("Release", Type.GetType("System.Int32"))
				objDT.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				objDT.Columns.Add("SectionType", Type.GetType("System.Int32"))
				objDT.Columns.Add("SyndicateURL", Type.GetType("System.String"))
				objDT.Columns.Add("Copyright", Type.GetType("System.String"))
				objDT.Columns.Add("ttlNumber", Type.GetType("System.Int32"))
				objDT.Columns.Add("filterResponses", Type.GetType("System.Int32"))
				objDT.Columns.Add("LanguageID", Type.GetType("System.Int32"))
				objDT.Columns.Add("OwnerUsersID", Type.GetType("System.Int32"))
				objDT.Columns.Add("rssImage", Type.GetType("System.String"))
				objDT.Columns.Add("altTitle", Type.GetType("System.String"))
				objDT.Columns.Add("SuggestedFlag", Type.GetType("System.String"))


				' Making IDRSSFeeds the primary key also makes the column unique and non-null,
				' which is what rejects duplicate IDs in ToDataSet.
				objDT.PrimaryKey = New DataColumn() {objID}

			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				rc = False
			End Try
			Return rc

		End Function
		' Exports the business object (or collection of business objects) to a PropertyBag
		' The DefaultProperty and Displayproperty is used to support the DataBinding feature of the Infragistics UltraWebGrid
		Public Function ToPropertyBag(Optional ByRef objRSSFeeds As RSSFeeds = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			' Builds the editing schema first, then loads values either from this instance (when
			' no argument is given) or from the given object. The argument is ByRef but is never
			' reassigned. Values come from backing fields for this instance and from the public
			' getters for the other object; both read the same fields.
			Dim pbBag As beldaVan.Core.Support.PropertyBag

			Try
				' CreatePropertyBag assigns pbBag through its ByRef parameter and returns that
				' same bag. The Is Nothing check therefore both detects failure and leaves pbBag
				' ready to fill.
				If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				If objRSSFeeds Is Nothing Then
					' Every key passed to Properties.Item must have been added by
					' CreatePropertyBag. InitializeValues is called once per field with that
					' field's current value.
					pbBag.Properties.Item("IDRSSFeeds").InitializeValues(_IDRSSFeeds)
					pbBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
					pbBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
					pbBag.Properties.Item("PortalID").InitializeValues(_PortalID)
					pbBag.Properties.Item("Title").InitializeValues(_Title)
					pbBag.Properties.Item("numElements").InitializeValues(_numElements)
					pbBag.Properties.Item("Description").InitializeValues(_Description)
					pbBag.Properties.Item("ListType").InitializeValues(_ListType)
					pbBag.Properties.Item("UseGUID").InitializeValues(_UseGUID)
					pbBag.Properties.Item("Release").InitializeValues(_Release)
					pbBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
					pbBag.Properties.Item("SectionType").InitializeValues(_SectionType)
					pbBag.Properties.Item("SyndicateURL").InitializeValues(_SyndicateURL)
					pbBag.Properties.Item("Copyright").InitializeValues(_Copyright)
					pbBag.Properties.Item("ttlNumber").InitializeValues(_ttlNumber)
					pbBag.Properties.Item("filterResponses").InitializeValues(_filterResponses)
					pbBag.Properties.Item("LanguageID").InitializeValues(_LanguageID)
					pbBag.Properties.Item("OwnerUsersID").InitializeValues(_OwnerUsersID)
					pbBag.Properties.Item("rssImage").InitializeValues(_rssImage)
					pbBag.Properties.Item("altTitle").InitializeValues(_altTitle)
					pbBag.Properties.Item("SuggestedFlag").InitializeValues(_SuggestedFlag)
				Else
					pbBag.Properties.Item("IDRSSFeeds").InitializeValues(objRSSFeeds.IDRSSFeeds)
					pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objRSSFeeds.CreatedByUsersID)
					pbBag.Properties.Item("CreatedDate").InitializeValues(objRSSFeeds.CreatedDate)
					pbBag.Properties.Item("PortalID").InitializeValues(objRSSFeeds.PortalID)
					pbBag.Properties.Item("Title").InitializeValues(objRSSFeeds.Title)
					pbBag.Properties.Item("numElements").InitializeValues(objRSSFeeds.numElements)
					pbBag.Properties.Item("Description").InitializeValues(objRSSFeeds.Description)
					pbBag.Properties.Item("ListType").InitializeValues(objRSSFeeds.ListType)
					pbBag.Properties.Item("UseGUID").InitializeValues(objRSSFeeds.UseGUID)
					pbBag.Properties.Item("Release").InitializeValues(objRSSFeeds.Release)
					pbBag.Properties.Item("LastUpdated").InitializeValues(objRSSFeeds.LastUpdated)
					pbBag.Properties.Item("SectionType").InitializeValues(objRSSFeeds.SectionType)
					pbBag.Properties.Item("SyndicateURL").InitializeValues(objRSSFeeds.SyndicateURL)
					pbBag.Properties.Item("Copyright").InitializeValues(objRSSFeeds.Copyright)
					pbBag.Properties.Item("ttlNumber").InitializeValues(objRSSFeeds.ttlNumber)
					pbBag.Properties.Item("filterResponses").InitializeValues(objRSSFeeds.filterResponses)
					pbBag.Properties.Item("LanguageID").InitializeValues(objRSSFeeds.LanguageID)
					pbBag.Properties.Item("OwnerUsersID").InitializeValues(objRSSFeeds.OwnerUsersID)
					pbBag.Properties.Item("rssImage").InitializeValues(objRSSFeeds.rssImage)
					pbBag.Properties.Item("altTitle").InitializeValues(objRSSFeeds.altTitle)
					pbBag.Properties.Item("SuggestedFlag").InitializeValues(objRSSFeeds.SuggestedFlag)
				End If
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				' On failure the bag is discarded and Nothing is returned, so a partly filled bag
				' never reaches the caller.
				pbBag = Nothing
			End Try
			Return pbBag

		End Function
		' Imports the business object (or collection of business objects) to a PropertyBag
		' The DefaultProperty and Displayproperty is used to support the DataBinding feature of the Infragistics UltraWebGrid
		Public Function ToPropertyBag(ByRef dsRSSFeeds As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			' Loads one row, chosen by RowIndex within the view of table TableIndex, into a fresh
			' editing bag. Nothing on this instance changes.
			Dim objRow As DataRowView
			Dim pbBag As beldaVan.Core.Support.PropertyBag

			' With no dataset, it still returns a schema-only bag built with default settings. The
			' caller's DefaultProperty and DisplayProperty are ignored here, and DefaultProperty
			' becomes IDRSSFeeds.
			If dsRSSFeeds Is Nothing Then Return CreatePropertyBag(pbBag, Nothing, Nothing)
			Dim rc As Boolean = True
			Try
				If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				Dim objDV As New DataView(dsRSSFeeds.Tables(TableIndex))
				' When RowIndex is past the last row, the schema-only bag comes back with no
				' values loaded; for example, RowIndex 2 with two rows fails 2 > 2. A negative
				' RowIndex passes this test, then throws on objDV(RowIndex), and the function
				' returns Nothing.
				If objDV.Count > RowIndex Then
					objRow = objDV(RowIndex)
					' Row values pass to the bag as they are, without the CType conversions that
					' FromDataSet applies.
					pbBag.Properties.Item("IDRSSFeeds").InitializeValues(objRow("IDRSSFeeds"))
					pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objRow("CreatedByUsersID"))
					pbBag.Properties.Item("CreatedDate").InitializeValues(objRow("CreatedDate"))
					pbBag.Properties.Item("PortalID").InitializeValues(objRow("PortalID"))
					pbBag.Properties.Item("Title").InitializeValues(objRow("Title"))
					pbBag.Properties.Item("numElements").InitializeValues(objRow("numElements"))
					pbBag.Properties.Item("Description").InitializeValues(objRow("Description"))
					pbBag.Properties.Item("ListType").InitializeValues(objRow("ListType"))
					pbBag.Properties.Item("UseGUID").InitializeValues(objRow("UseGUID"))
					pbBag.Properties.Item("Release").InitializeValues(objRow("Release"))
					pbBag.Properties.Item("LastUpdated").InitializeValues(objRow("LastUpdated"))
					pbBag.Properties.Item("SectionType").InitializeValues(objRow("SectionType"))
					pbBag.Properties.Item("SyndicateURL").InitializeValues(objRow("SyndicateURL"))
					pbBag.Properties.Item("Copyright").InitializeValues(objRow("Copyright"))
					pbBag.Properties.Item("ttlNumber").InitializeValues(objRow("ttlNumber"))
					pbBag.Properties.Item("filterResponses").InitializeValues(objRow("filterResponses"))
					pbBag.Properties.Item("LanguageID").InitializeValues(objRow("LanguageID"))
					pbBag.Properties.Item("OwnerUsersID").InitializeValues(objRow("OwnerUsersID"))
					pbBag.Properties.Item("rssImage").InitializeValues(objRow("rssImage"))
					pbBag.Properties.Item("altTitle").InitializeValues(objRow("altTitle"))
					pbBag.Properties.Item("SuggestedFlag").InitializeValues(objRow("SuggestedFlag"))
				End If
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				pbBag = Nothing
			End Try
			Return pbBag
		End Function
		' Exports the business object (or collection of business objects) to a PropertyBag
		' The DefaultProperty and Displayproperty is used to support the DataBinding feature of the Infragistics UltraWebGrid
		Public Function ToPreviewBag(ByRef dsRSSFeeds As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			' Selects the row the same way as the dataset overload of ToPropertyBag, but the bag
			' comes from CreatePreviewBag with IsReadOnly True. Its string fields therefore use
			' the role specs, and the whole bag is flagged read-only.
			Dim objRow As DataRowView
			Dim pbBag As beldaVan.Core.Support.PropertyBag

			' A Nothing dataset falls back to CreatePropertyBag. In this case the result is the
			' editing schema, not the read-only preview schema.
			If dsRSSFeeds Is Nothing Then Return CreatePropertyBag(pbBag, Nothing, Nothing)
			Dim rc As Boolean = True
			Try
				If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				Dim objDV As New DataView(dsRSSFeeds.Tables(TableIndex))
				' RowIndex behaves as in ToPropertyBag: past the end gives a read-only bag without
				' values, and a negative index ends in the Catch with Nothing.
				If objDV.Count > RowIndex Then
					objRow = objDV(RowIndex)
					pbBag.Properties.Item("IDRSSFeeds").InitializeValues(objRow("IDRSSFeeds"))
					pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objRow("CreatedByUsersID"))
					pbBag.Properties.Item("CreatedDate").InitializeValues(objRow("CreatedDate"))
					pbBag.Properties.Item("PortalID").InitializeValues(objRow("PortalID"))
					pbBag.Properties.Item("Title").InitializeValues(objRow("Title"))
					pbBag.Properties.Item("numElements").InitializeValues(objRow("numElements"))
					pbBag.Properties.Item("Description").InitializeValues(objRow("Description"))
					pbBag.Properties.Item("ListType").InitializeValues(objRow("ListType"))
					pbBag.Properties.Item("UseGUID").InitializeValues(objRow("UseGUID"))
					pbBag.Properties.Item("Release").InitializeValues(objRow("Release"))
					pbBag.Properties.Item("LastUpdated").InitializeValues(objRow("LastUpdated"))
					pbBag.Properties.Item("SectionType").InitializeValues(objRow("SectionType"))
					pbBag.Properties.Item("SyndicateURL").InitializeValues(objRow("SyndicateURL"))
					pbBag.Properties.Item("Copyright").InitializeValues(objRow("Copyright"))
					pbBag.Properties.Item("ttlNumber").InitializeValues(objRow("ttlNumber"))
					pbBag.Properties.Item("filterResponses").InitializeValues(objRow("filterResponses"))
					pbBag.Properties.Item("LanguageID").InitializeValues(objRow("LanguageID"))
					pbBag.Properties.Item("OwnerUsersID").InitializeValues(objRow("OwnerUsersID"))
					pbBag.Properties.Item("rssImage").InitializeValues(objRow("rssImage"))
					pbBag.Properties.Item("altTitle").InitializeValues(objRow("altTitle"))
					pbBag.Properties.Item("SuggestedFlag").InitializeValues(objRow("SuggestedFlag"))
				End If
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		' Exports the business object (or collection of business objects) to a Hashtable
		' the IDRSSFeeds is used as key
		Public Function ToPreviewBags(ByRef dsRSSFeeds As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			' Builds one read-only preview bag per row in the view. Each bag object itself is the
			' Hashtable key, and a display value is the entry's value. The row ID only selects
			' that display value.
			Dim reVal As New Hashtable
			Dim pbBag As beldaVan.Core.Support.PropertyBag
			' A Nothing dataset yields an empty Hashtable, not Nothing.
			If dsRSSFeeds Is Nothing Then Return reVal
			Try
				Dim objDV As New DataView(dsRSSFeeds.Tables(TableIndex))
				Dim objRow As DataRowView
				For Each objRow In objDV
					' Each row gets a fresh bag, so each entry holds its own values. If the schema
					' cannot be built, the function returns Nothing at once and discards the
					' entries already added.
					If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
					pbBag.Properties.Item("IDRSSFeeds").InitializeValues(objRow("IDRSSFeeds"))
					pbBag.Properties.Item("CreatedByUsersID").InitializeValues(objRow("CreatedByUsersID"))
					pbBag.Properties.Item("CreatedDate").InitializeValues(objRow("CreatedDate"))
					pbBag.Properties.Item("PortalID").InitializeValues(objRow("PortalID"))
					pbBag.Properties.Item("Title").InitializeValues(objRow("Title"))
					pbBag.Properties.Item("numElements").InitializeValues(objRow("numElements"))
					pbBag.Properties.Item("Description").InitializeValues(objRow("Description"))
					pbBag.Properties.Item("ListType").InitializeValues(objRow("ListType"))
					pbBag.Properties.Item("UseGUID").InitializeValues(objRow("UseGUID"))
					pbBag.Properties.Item("Release").InitializeValues(objRow("Release"))
					pbBag.Properties.Item("LastUpdated").InitializeValues(objRow("LastUpdated"))
					pbBag.Properties.Item("SectionType").InitializeValues(objRow("SectionType"))
					pbBag.Properties.Item("SyndicateURL").InitializeValues(objRow("SyndicateURL"))
					pbBag.Properties.Item("Copyright").InitializeValues(objRow("Copyright"))
					pbBag.Properties.Item("ttlNumber").InitializeValues(objRow("ttlNumber"))
					pbBag.Properties.Item("filterResponses").InitializeValues(objRow("filterResponses"))
					pbBag.Properties.Item("LanguageID").InitializeValues(objRow("LanguageID"))
					pbBag.Properties.Item("OwnerUsersID").InitializeValues(objRow("OwnerUsersID"))
					pbBag.Properties.Item("rssImage").InitializeValues(objRow("rssImage"))
					pbBag.Properties.Item("altTitle").InitializeValues(objRow("altTitle"))
					pbBag.Properties.Item("SuggestedFlag").InitializeValues(objRow("SuggestedFlag"))

					' When aHash has an entry for the row's ID as text, that entry's value becomes
					' the display value; ID 7 is looked up as "7". Otherwise the row's Title
					' column is used. AndAlso keeps ContainsKey from running when aHash is
					' Nothing.
					If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(objRow("IDRSSFeeds"))) Then
						reVal.Add(pbBag, aHash.Items(CStr(objRow("IDRSSFeeds"))).value)
					Else
						reVal.Add(pbBag, objRow("Title"))
					End If

				Next
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				' Any exception replaces the partial result with an empty Hashtable. Apart from
				' the early Nothing return above, callers get either every row or none.
				reVal = New Hashtable
			End Try
			Return reVal

		End Function

		''' <summary>
		''' Copies values from a bag back into a record. With no object given, it writes into this
		''' instance; otherwise it writes into the given object. When CreateIfNothing is True and no
		''' object is given, a new one is created first and returned to the caller through the ByRef
		''' argument. Returns False for a Nothing bag or on any exception.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbRSSFeeds As beldaVan.Core.Support.PropertyBag, Optional ByRef objRSSFeeds As RSSFeeds = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbRSSFeeds Is Nothing Then Return False
			Dim rc As Boolean = True
			Try
				' Uses And rather than AndAlso; with two plain Boolean operands the result is the
				' same. The new object replaces the Nothing argument, so the branch below writes
				' into it rather than into this instance.
				If CreateIfNothing And objRSSFeeds Is Nothing Then
					objRSSFeeds = New RSSFeeds
				End If
				If objRSSFeeds Is Nothing Then
					' This branch assigns backing fields directly: no PropertyChange, no _IsDirty
					' and no Validate. Each Value is cast with CType, so a value that cannot
					' convert throws and leaves the fields set before it already changed.
					_IDRSSFeeds = CType(pbRSSFeeds.Properties.Item("IDRSSFeeds").Value, Integer)
					' CreatedByUsersID, PortalID, UseGUID, LanguageID and OwnerUsersID are read
					' through RawValue.ToInt32 instead of casting Value. Both branches use the
					' same source for each field, so a change to one read must be mirrored in the
					' other branch.
					_CreatedByUsersID = pbRSSFeeds.Properties.Item("CreatedByUsersID").RawValue.ToInt32
					_CreatedDate = CType(pbRSSFeeds.Properties.Item("CreatedDate").Value, Date)
					_PortalID = pbRSSFeeds.Properties.Item("PortalID").RawValue.ToInt32
					_Title = CType(pbRSSFeeds.Properties.Item("Title").Value, String)
					_numElements = CType(pbRSSFeeds.Properties.Item("numElements").Value, Integer)
					_Description = CType(pbRSSFeeds.Properties.Item("Description").Value, String)
					_ListType = CType(pbRSSFeeds.Properties.Item("ListType").Value, Integer)
					_UseGUID = pbRSSFeeds.Properties.Item("UseGUID").RawValue.ToInt32
					_Release = CType(pbRSSFeeds.Properties.Item("Release").Value, Integer)
					_LastUpdated = CType(pbRSSFeeds.Properties.Item("LastUpdated").Value, Date)
					_SectionType = CType(pbRSSFeeds.Properties.Item("SectionType").Value, Integer)
					_SyndicateURL = CType(pbRSSFeeds.Properties.Item("SyndicateURL").Value, String)
					_Copyright = CType(pbRSSFeeds.Properties.Item("Copyright").Value, String)
					_ttlNumber = CType(pbRSSFeeds.Properties.Item("ttlNumber").Value, Integer)
					_filterResponses = CType(pbRSSFeeds.Properties.Item("filterResponses").Value, Integer)
					_LanguageID = pbRSSFeeds.Properties.Item("LanguageID").RawValue.ToInt32
					_OwnerUsersID = pbRSSFeeds.Properties.Item("OwnerUsersID").RawValue.ToInt32
					_rssImage = CType(pbRSSFeeds.Properties.Item("rssImage").Value, String)
					_altTitle = CType(pbRSSFeeds.Properties.Item("altTitle").Value, String)
					_SuggestedFlag = CType(pbRSSFeeds.Properties.Item("SuggestedFlag").Value, String)
				Else
					' Here the public setters run. Each differing value raises PropertyChange, can
					' be cancelled on its own, marks the object dirty and calls Validate; values
					' equal to the current ones are skipped. Setting IDRSSFeeds goes through ID.
					objRSSFeeds.IDRSSFeeds = CType(pbRSSFeeds.Properties.Item("IDRSSFeeds").Value, Integer)
					objRSSFeeds.CreatedByUsersID = pbRSSFeeds.Properties.Item("CreatedByUsersID").RawValue.ToInt32
					objRSSFeeds.CreatedDate = CType(pbRSSFeeds.Properties.Item("CreatedDate").Value, Date)
					objRSSFeeds.PortalID = pbRSSFeeds.Properties.Item("PortalID").RawValue.ToInt32
					objRSSFeeds.Title = CType(pbRSSFeeds.Properties.Item("Title").Value, String)
					objRSSFeeds.numElements = CType(pbRSSFeeds.Properties.Item("numElements").Value, Integer)
					objRSSFeeds.Description = CType(pbRSSFeeds.Properties.Item("Description").Value, String)
					objRSSFeeds.ListType = CType(pbRSSFeeds.Properties.Item("ListType").Value, Integer)
					objRSSFeeds.UseGUID = pbRSSFeeds.Properties.Item("UseGUID").RawValue.ToInt32
					objRSSFeeds.Release = CType(pbRSSFeeds.Properties.Item("Release").Value, Integer)
					objRSSFeeds.LastUpdated = CType(pbRSSFeeds.Properties.Item("LastUpdated").Value, Date)
					objRSSFeeds.SectionType = CType(pbRSSFeeds.Properties.Item("SectionType").Value, Integer)
					objRSSFeeds.SyndicateURL = CType(pbRSSFeeds.Properties.Item("SyndicateURL").Value, String)
					objRSSFeeds.Copyright = CType(pbRSSFeeds.Properties.Item("Copyright").Value, String)
					objRSSFeeds.ttlNumber = CType(pbRSSFeeds.Properties.Item("ttlNumber").Value, Integer)
					objRSSFeeds.filterResponses = CType(pbRSSFeeds.Properties.Item("filterResponses").Value, Integer)
					objRSSFeeds.LanguageID = pbRSSFeeds.Properties.Item("LanguageID").RawValue.ToInt32
					objRSSFeeds.OwnerUsersID = pbRSSFeeds.Properties.Item("OwnerUsersID").RawValue.ToInt32
					objRSSFeeds.rssImage = CType(pbRSSFeeds.Properties.Item("rssImage").Value, String)
					objRSSFeeds.altTitle = CType(pbRSSFeeds.Properties.Item("altTitle").Value, String)
					objRSSFeeds.SuggestedFlag = CType(pbRSSFeeds.Properties.Item("SuggestedFlag").Value, String)
				End If
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				rc = False
			End Try
			Return rc
		End Function

		Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			' Builds a new bag describing all 21 fields for editing, with no values loaded, and
			' hands it back both through the ByRef argument and as the result. Titles, categories
			' and descriptions come from the Properties entries registered by LoadProperties, so
			' every name used here must exist there.
			Dim ps As beldaVan.Core.Support.PropertySpec
			Try
				pbBag = New beldaVan.Core.Support.PropertyBag
				ps = New beldaVan.Core.Support.PropertySpec("IDRSSFeeds", Properties("IDRSSFeeds").Title, GetType(System.Int32), Properties("IDRSSFeeds").Category, Properties("IDRSSFeeds").Description)
				' Only the key spec is explicitly made read-only in this bag.
				ps.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				' Without a DefaultProperty, the key is used, so the bag always names a default
				' property. DisplayProperty is stored as given, including Nothing.
				If DefaultProperty Is Nothing Then ' Set the Default Property
					pbBag.DefaultProperty = "IDRSSFeeds"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(ps)
				' CreatedByUsersID and OwnerUsersID are the two fields built with PropertyUserSpec
				' instead of the plain spec, in this bag and in the preview bag.
				ps = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, "", 150)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(System.Int32), Properties("numElements").Category, Properties("numElements").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, "", 4000)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(System.Int32), Properties("ListType").Category, Properties("ListType").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("UseGUID", Properties("UseGUID").Title, GetType(System.Int32), Properties("UseGUID").Category, Properties("UseGUID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("SectionType", Properties("SectionType").Title, GetType(System.Int32), Properties("SectionType").Category, Properties("SectionType").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("SyndicateURL", Properties("SyndicateURL").Title, GetType(System.String), Properties("SyndicateURL").Category, Properties("SyndicateURL").Description, "", 400)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("Copyright", Properties("Copyright").Title, GetType(System.String), Properties("Copyright").Category, Properties("Copyright").Description, "", 150)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("ttlNumber", Properties("ttlNumber").Title, GetType(System.Int32), Properties("ttlNumber").Category, Properties("ttlNumber").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("filterResponses", Properties("filterResponses").Title, GetType(System.Int32), Properties("filterResponses").Category, Properties("filterResponses").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("LanguageID", Properties("LanguageID").Title, GetType(System.Int32), Properties("LanguageID").Category, Properties("LanguageID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyUserSpec("OwnerUsersID", Properties("OwnerUsersID").Title, GetType(System.Int32), Properties("OwnerUsersID").Category, Properties("OwnerUsersID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("rssImage", Properties("rssImage").Title, GetType(System.String), Properties("rssImage").Category, Properties("rssImage").Description, "", 400)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("altTitle", Properties("altTitle").Title, GetType(System.String), Properties("altTitle").Category, Properties("altTitle").Description, "", 50)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyTextSpec("SuggestedFlag", Properties("SuggestedFlag").Title, GetType(System.String), Properties("SuggestedFlag").Category, Properties("SuggestedFlag").Description, "", 50)
				pbBag.Properties.Add(ps)
			Catch ex As Exception
				' Any exception while adding specs yields Nothing rather than a bag with some
				' fields missing.
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
			' Uses the same field list, order and default-property handling as CreatePropertyBag.
			' Every string field uses PropertyRoleSpec with True in place of the text spec, and
			' the finished bag takes IsReadOnly from the argument, True by default.
			Dim ps As beldaVan.Core.Support.PropertySpec
			Try
				pbBag = New beldaVan.Core.Support.PropertyBag
				ps = New beldaVan.Core.Support.PropertySpec("IDRSSFeeds", Properties("IDRSSFeeds").Title, GetType(System.Int32), Properties("IDRSSFeeds").Category, Properties("IDRSSFeeds").Description)
				ps.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then ' Set the Default Property
					pbBag.DefaultProperty = "IDRSSFeeds"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(System.Int32), Properties("numElements").Category, Properties("numElements").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(System.Int32), Properties("ListType").Category, Properties("ListType").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("UseGUID", Properties("UseGUID").Title, GetType(System.Int32), Properties("UseGUID").Category, Properties("UseGUID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("SectionType", Properties("SectionType").Title, GetType(System.Int32), Properties("SectionType").Category, Properties("SectionType").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("SyndicateURL", Properties("SyndicateURL").Title, GetType(System.String), Properties("SyndicateURL").Category, Properties("SyndicateURL").Description, True)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("Copyright", Properties("Copyright").Title, GetType(System.String), Properties("Copyright").Category, Properties("Copyright").Description, True)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("ttlNumber", Properties("ttlNumber").Title, GetType(System.Int32), Properties("ttlNumber").Category, Properties("ttlNumber").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("filterResponses", Properties("filterResponses").Title, GetType(System.Int32), Properties("filterResponses").Category, Properties("filterResponses").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertySpec("LanguageID", Properties("LanguageID").Title, GetType(System.Int32), Properties("LanguageID").Category, Properties("LanguageID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyUserSpec("OwnerUsersID", Properties("OwnerUsersID").Title, GetType(System.Int32), Properties("OwnerUsersID").Category, Properties("OwnerUsersID").Description)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("rssImage", Properties("rssImage").Title, GetType(System.String), Properties("rssImage").Category, Properties("rssImage").Description, True)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("altTitle", Properties("altTitle").Title, GetType(System.String), Properties("altTitle").Category, Properties("altTitle").Description, True)
				pbBag.Properties.Add(ps)
				ps = New beldaVan.Core.Support.PropertyRoleSpec("SuggestedFlag", Properties("SuggestedFlag").Title, GetType(System.String), Properties("SuggestedFlag").Category, Properties("SuggestedFlag").Description, True)
				pbBag.Properties.Add(ps)

				' Set after all specs are added, so the flag covers the whole populated bag.
				' ToPreviewBag and ToPreviewBags both pass True.
				pbBag.IsReadOnly = IsReadOnly
			Catch ex As Exception
				If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Registers one PropertyDefinition per field under the same names used by the bag
		''' builders, the DataSet columns and the XML attributes. CreatePropertyBag and
		''' CreatePreviewBag read each entry's Title, Category and Description. A new field has to
		''' be added here as well as in each of those places.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDRSSFeeds", New beldaVan.Core.Support.PropertyDefinition("IDRSSFeeds"))
			Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
			Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
			Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
			Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
			Properties.Add("numElements", New beldaVan.Core.Support.PropertyDefinition("numElements"))
			Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description"))
			Properties.Add("ListType", New beldaVan.Core.Support.PropertyDefinition("ListType"))
			Properties.Add("UseGUID", New beldaVan.Core.Support.PropertyDefinition("UseGUID"))
			Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
			Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
			Properties.Add("SectionType", New beldaVan.Core.Support.PropertyDefinition("SectionType"))
			Properties.Add("SyndicateURL", New beldaVan.Core.Support.PropertyDefinition("SyndicateURL"))
			Properties.Add("Copyright", New beldaVan.Core.Support.PropertyDefinition("Copyright"))
			Properties.Add("ttlNumber", New beldaVan.Core.Support.PropertyDefinition("ttlNumber"))
			Properties.Add("filterResponses", New beldaVan.Core.Support.PropertyDefinition("filterResponses"))
			Properties.Add("LanguageID", New beldaVan.Core.Support.PropertyDefinition("LanguageID"))
			Properties.Add("OwnerUsersID", New beldaVan.Core.Support.PropertyDefinition("OwnerUsersID"))
			Properties.Add("rssImage", New beldaVan.Core.Support.PropertyDefinition("rssImage"))
			Properties.Add("altTitle", New beldaVan.Core.Support.PropertyDefinition("altTitle"))
			Properties.Add("SuggestedFlag", New beldaVan.Core.Support.PropertyDefinition("SuggestedFlag"))
		End Sub


		''' <summary>Returns the type code for this object. In most cases, the type code should 
		''' be the object's primitive type. For example, this function of a 
		''' String object should return TypeCode.String.  The default 
		''' method should return  typecode.Object. Value object should return 
		''' typecode.Class</summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			' Reports the record as TypeCode.Object, even though every To* conversion except
			' ToDateTime is based on the Int32 key.
			Return TypeCode.Object
		End Function

		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			' True only for a positive ID: 5 gives True, while 0 and any negative value give
			' False.
			If _IDRSSFeeds > 0 Then
				Return True
			End If
			Return False
		End Function

		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			' Convert.ToByte throws an OverflowException for IDs outside 0 to 255; for example,
			' 300 throws.
			Return Convert.ToByte(_IDRSSFeeds)
		End Function

		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			' IDs below 0 or above 65535 throw an OverflowException.
			Return Convert.ToChar(_IDRSSFeeds)
		End Function

		Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			' The only conversion not based on the ID: it returns LastUpdated.
			Return _LastUpdated
		End Function

		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDRSSFeeds)
		End Function

		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return Convert.ToDouble(_IDRSSFeeds)
		End Function

		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			' Throws an OverflowException for IDs outside -32768 to 32767.
			Return Convert.ToInt16(_IDRSSFeeds)
		End Function

		Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			' Returns the key unchanged, since it is already an Int32.
			Return _IDRSSFeeds
		End Function

		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return Convert.ToInt64(_IDRSSFeeds)
		End Function

		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			' Only IDs from -128 to 127 convert; any other value throws an OverflowException.
			Return Convert.ToSByte(_IDRSSFeeds)
		End Function

		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			' Single holds 24 bits of precision, so large IDs can round; for example, 16777217
			' becomes 16777216.
			Return Convert.ToSingle(_IDRSSFeeds)
		End Function

		Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			' The provider is ignored, so the result matches the parameterless ToString.
			Return Convert.ToString(_IDRSSFeeds)
		End Function

		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			' Converts the Int32 ID, not the record. Asking for a type that Int32 cannot convert
			' to, such as DateTime, throws an InvalidCastException. The provider is not passed on.
			Return Convert.ChangeType(_IDRSSFeeds, conversionType)
		End Function

		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
			' Negative IDs throw an OverflowException, as do IDs above 65535.
			Return Convert.ToUInt16(_IDRSSFeeds)
		End Function

		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
			' Negative IDs throw an OverflowException; every non-negative Int32 fits.
			Return Convert.ToUInt32(_IDRSSFeeds)
		End Function

		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
			' Negative IDs throw an OverflowException; every other ID converts exactly.
			Return Convert.ToUInt64(_IDRSSFeeds)
		End Function
	End Class
End Namespace
