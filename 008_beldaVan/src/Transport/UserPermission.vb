' Holds one user permission record and moves it between this object, an ADO.NET DataSet, XML
' serialization and PropertyBag editors. Each property setter follows the same steps: it compares
' the new and old values, calls PropertyChange with a Cancel flag, sets _IsDirty, assigns the
' field and calls Validate. The constructors, Fill and the From... methods write fields directly
' and skip those steps. The DataSet and bag methods all rely on the same fifteen column names, and
' the bag builders read their titles and categories from the definitions that LoadProperties
' registers. IConvertible exposes the record mostly as its numeric id.
Imports beldaVan.Cache
Imports System.Data
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Transport


''' <summary>
''' Serialized with the XML root element UserPermission, with each public field property written as
''' an attribute of the same name; ID is excluded so the id appears once, as IDUserPermission.
''' </summary>
<Serializable(), XmlRootAttribute("UserPermission")> _
Public Class UserPermission
	Inherits Base
	Implements IConvertible


	''' <summary>
	''' Identity of the record: Equals, both ToString forms, every IConvertible conversion except
	''' ToDateTime, and the DataSet primary key all use this value. It stays 0 until something
	''' assigns it.
	''' </summary>
	Private _IDUserPermission As Integer = 0
	Private _CreatedByUsersID As Integer = 0
	''' <summary>
	''' Date fields start at 1 January 1970, so an unfilled record still has a concrete date and
	''' ToDataSet writes that date rather than DBNull.
	''' </summary>
	Private _CreatedDate As Date = #1/1/1970#
	Private _UsersID As Integer = 0
	Private _ItemType As Integer = 0
	Private _ItemID As Integer = 0
	Private _expireDate As Date = #1/1/1970#
	''' <summary>
	''' Starts as an empty string, so a fresh record never exposes Nothing for Message unless it is
	''' assigned.
	''' </summary>
	Private _Message As String = ""
	Private _RequestCount As Integer = 0
	Private _AttemptCount As Integer = 0
	Private _NumRequests As Integer = 0
	''' <summary>
	''' No initializer, so a new record starts with Block False.
	''' </summary>
	Private _Block As Boolean
	Private _Release As Integer = 0
	''' <summary>
	''' Set to the current time when the instance is created, so two records built at different
	''' moments differ here even with every other field equal; ToDateTime returns this value.
	''' </summary>
	Private _LastUpdated As Date = Now
	Private _Manage As Integer = 0


	''' <summary>
	''' Marks the instance valid without inspecting any field. The constructors, Fill and every
	''' setter call it after changing state, so any check added here runs on all of those paths.
	''' </summary>
	Public Overloads Overrides Sub Validate()
		_Valid = True
	End Sub


	''' <summary>
	''' Passes the entity name to Base and leaves Cache unset; FromDataSet and FromPropertyBag
	''' create their new instances through this constructor.
	''' </summary>
	Public Sub New()
		MyBase.New("UserPermission")
		Validate()
	End Sub


	''' <summary>
	''' Stores the cache before Validate runs, so validation can use it. Instances built by the
	''' other constructors have no cache assigned here.
	''' </summary>
	Public Sub New(ByRef aCache As CacheManager)
		MyBase.New("UserPermission")
		Me.Cache = aCache
		Validate()
	End Sub


	''' <summary>
	''' Assigns all fields directly, so no PropertyChange calls are made and _IsDirty is not
	''' touched. A record built this way looks unchanged even though every value came from the
	''' caller.
	''' </summary>
	Public Sub New(ByVal IDUserPermission As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal Manage As Integer)
		MyBase.New("UserPermission")
		_IDUserPermission = IDUserPermission
		_CreatedByUsersID = CreatedByUsersID
		_CreatedDate = CreatedDate
		_UsersID = UsersID
		_ItemType = ItemType
		_ItemID = ItemID
		_expireDate = expireDate
		_Message = Message
		_RequestCount = RequestCount
		_AttemptCount = AttemptCount
		_NumRequests = NumRequests
		_Block = Block
		_Release = Release
		_LastUpdated = LastUpdated
		_Manage = Manage
		Validate()
	End Sub


	''' <summary>
	''' Loads every field at once on an existing instance, with the same direct assignments as the
	''' full constructor: no change notifications, no dirty flag. FromDataSet uses it to load each
	''' row into a freshly constructed object.
	''' </summary>
	Public Sub Fill(ByVal IDUserPermission As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal Manage As Integer)
		_IDUserPermission = IDUserPermission
		_CreatedByUsersID = CreatedByUsersID
		_CreatedDate = CreatedDate
		_UsersID = UsersID
		_ItemType = ItemType
		_ItemID = ItemID
		_expireDate = expireDate
		_Message = Message
		_RequestCount = RequestCount
		_AttemptCount = AttemptCount
		_NumRequests = NumRequests
		_Block = Block
		_Release = Release
		_LastUpdated = LastUpdated
		_Manage = Manage
		Validate()
	End Sub


	''' <summary>
	''' Returns only the id as text, for example "42", or "0" for a record that has not been given
	''' an id.
	''' </summary>
	Public Overloads Function ToString() As String
		Return _IDUserPermission.ToString
	End Function


	''' <summary>
	''' Requires exactly the same runtime type, so a subclass instance never equals a base instance.
	''' Then it compares ids alone: two new records both with id 0 compare equal even when every
	''' other field differs.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
			Return False
		Else
			Return CType(obj, UserPermission).IDUserPermission = IDUserPermission
		End If
	End Function


	''' <summary>
	''' Kept out of XML output and designer grids by its attributes; IDUserPermission is the visible
	''' form of the same value.
	''' </summary>
	<XmlIgnore(), Browsable(False)> _
	Overrides Property ID() As Integer
		Get
			Return _IDUserPermission
		End Get
		Set(ByVal Value As Integer)
			' The setter does nothing when the value is unchanged, so assigning the current id
			' raises no change and leaves _IsDirty as it was.
			If Value <> _IDUserPermission Then
				Dim Cancel As Boolean
				' Cancel starts False. If it comes back True after PropertyChange, the field, the
				' dirty flag and validation are all left as they were.
				PropertyChange(Me, "IDUserPermission", Value, _IDUserPermission, Cancel)
				If Not Cancel Then
					' The dirty flag is raised only when the change is accepted. The
					' direct-assignment paths (constructors, Fill, FromDataSet, FromPropertyBag
					' into this instance) never set it.
					_IsDirty = True
					_IDUserPermission = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description("The unique id assigned to the record"), XmlAttribute("IDUserPermission")> _
	Public Property IDUserPermission() As Integer
		Get
			Return _IDUserPermission
		End Get
		Set(ByVal Value As Integer)
			' Routes through ID, so both property names share one compare, notify, dirty and
			' validate path. The name passed to PropertyChange is always "IDUserPermission",
			' whichever property was used.
			ID = Value
		End Set
	End Property


	<Description(""), XmlAttribute("CreatedByUsersID")> _
	Public Property CreatedByUsersID() As Integer
		Get
			Return _CreatedByUsersID
		End Get
		Set(ByVal Value As Integer)
			' The remaining setters repeat the ID pattern. The string given to PropertyChange must
			' match the property name, because it is the only thing that identifies which field is
			' changing.
			If Value <> _CreatedByUsersID Then
				Dim Cancel As Boolean
				PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_CreatedByUsersID = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("CreatedDate")> _
	Public Property CreatedDate() As Date
		Get
			Return _CreatedDate
		End Get
		Set(ByVal Value As Date)
			' Date comparison is exact to the tick, so assigning the same calendar day with a
			' different time counts as a change.
			If Value <> _CreatedDate Then
				Dim Cancel As Boolean
				PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_CreatedDate = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("UsersID")> _
	Public Property UsersID() As Integer
		Get
			Return _UsersID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _UsersID Then
				Dim Cancel As Boolean
				PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_UsersID = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("ItemType")> _
	Public Property ItemType() As Integer
		Get
			Return _ItemType
		End Get
		Set(ByVal Value As Integer)
			If Value <> _ItemType Then
				Dim Cancel As Boolean
				PropertyChange(Me, "ItemType", Value, _ItemType, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_ItemType = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("ItemID")> _
	Public Property ItemID() As Integer
		Get
			Return _ItemID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _ItemID Then
				Dim Cancel As Boolean
				PropertyChange(Me, "ItemID", Value, _ItemID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_ItemID = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("expireDate")> _
	Public Property expireDate() As Date
		Get
			Return _expireDate
		End Get
		Set(ByVal Value As Date)
			If Value <> _expireDate Then
				Dim Cancel As Boolean
				PropertyChange(Me, "expireDate", Value, _expireDate, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_expireDate = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("Message")> _
	Public Property Message() As String
		Get
			Return _Message
		End Get
		Set(ByVal Value As String)
			' Visual Basic string inequality treats Nothing and "" as equal. Assigning Nothing
			' while Message is "" is therefore a no-op with no change raised, while assigning
			' Nothing over "abc" stores Nothing.
			If Value <> _Message Then
				Dim Cancel As Boolean
				PropertyChange(Me, "Message", Value, _Message, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Message = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("RequestCount")> _
	Public Property RequestCount() As Integer
		Get
			Return _RequestCount
		End Get
		Set(ByVal Value As Integer)
			If Value <> _RequestCount Then
				Dim Cancel As Boolean
				PropertyChange(Me, "RequestCount", Value, _RequestCount, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_RequestCount = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("AttemptCount")> _
	Public Property AttemptCount() As Integer
		Get
			Return _AttemptCount
		End Get
		Set(ByVal Value As Integer)
			If Value <> _AttemptCount Then
				Dim Cancel As Boolean
				PropertyChange(Me, "AttemptCount", Value, _AttemptCount, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_AttemptCount = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("NumRequests")> _
	Public Property NumRequests() As Integer
		Get
			Return _NumRequests
		End Get
		Set(ByVal Value As Integer)
			If Value <> _NumRequests Then
				Dim Cancel As Boolean
				PropertyChange(Me, "NumRequests", Value, _NumRequests, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_NumRequests = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("Block")> _
	Public Property Block() As Boolean
		Get
			Return _Block
		End Get
		Set(ByVal Value As Boolean)
			' Only a real flip of the flag, False to True or True to False, reaches
			' PropertyChange.
			If Value <> _Block Then
				Dim Cancel As Boolean
				PropertyChange(Me, "Block", Value, _Block, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Block = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("Release")> _
	Public Property Release() As Integer
		Get
			Return _Release
		End Get
		Set(ByVal Value As Integer)
			If Value <> _Release Then
				Dim Cancel As Boolean
				PropertyChange(Me, "Release", Value, _Release, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Release = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
	Public Property LastUpdated() As Date
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As Date)
			' No other setter touches _LastUpdated. It changes only when it is assigned here or
			' loaded through the constructor, Fill, FromDataSet or FromPropertyBag.
			If Value <> _LastUpdated Then
				Dim Cancel As Boolean
				PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_LastUpdated = Value
					Validate()
				End If
			End If
		End Set
	End Property


	<Description(""), XmlAttribute("Manage")> _
	Public Property Manage() As Integer
		Get
			Return _Manage
		End Get
		Set(ByVal Value As Integer)
			If Value <> _Manage Then
				Dim Cancel As Boolean
				PropertyChange(Me, "Manage", Value, _Manage, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Manage = Value
					Validate()
				End If
			End If
		End Set
	End Property


	''' <summary>
	''' Builds a one-table DataSet from CreateDataset. With no array it writes this instance as a
	''' single row; with an array it writes one row per element and ignores this instance's own
	''' fields.
	''' </summary>
	Public Function ToDataSet(Optional ByRef objUserPermission() As UserPermission = Nothing) As DataSet
		Try
			Dim objDs As DataSet
			' If CreateDataset fails, this block is skipped and the function ends without a
			' Return, so the caller receives Nothing.
			If CreateDataset(objDs) Then
				Dim objRow As DataRow
				If objUserPermission Is Nothing Then
					' Writes the private fields rather than the properties, so the row holds
					' exactly what is stored, including the 1970 default dates.
					objRow = objDs.Tables("UserPermission").NewRow
					objRow("IDUserPermission") = _IDUserPermission
					objRow("CreatedByUsersID") = _CreatedByUsersID
					objRow("CreatedDate") = _CreatedDate
					objRow("UsersID") = _UsersID
					objRow("ItemType") = _ItemType
					objRow("ItemID") = _ItemID
					objRow("expireDate") = _expireDate
					objRow("Message") = _Message
					objRow("RequestCount") = _RequestCount
					objRow("AttemptCount") = _AttemptCount
					objRow("NumRequests") = _NumRequests
					objRow("Block") = _Block
					objRow("Release") = _Release
					objRow("LastUpdated") = _LastUpdated
					objRow("Manage") = _Manage
					objDs.Tables("UserPermission").Rows.Add(objRow)
				Else
					Dim objItem As UserPermission
					' Each element is read through its public getters, with the id taken from ID.
					' Because IDUserPermission is the table's primary key, two elements with the
					' same id, such as two new records both at 0, make Rows.Add throw a
					' ConstraintException; the Catch handles it and the result is Nothing. An
					' empty array yields a table with no rows.
					For Each objItem In objUserPermission
						objRow = objDs.Tables("UserPermission").NewRow
						objRow("IDUserPermission") = objItem.ID
						objRow("CreatedByUsersID") = objItem.CreatedByUsersID
						objRow("CreatedDate") = objItem.CreatedDate
						objRow("UsersID") = objItem.UsersID
						objRow("ItemType") = objItem.ItemType
						objRow("ItemID") = objItem.ItemID
						objRow("expireDate") = objItem.expireDate
						objRow("Message") = objItem.Message
						objRow("RequestCount") = objItem.RequestCount
						objRow("AttemptCount") = objItem.AttemptCount
						objRow("NumRequests") = objItem.NumRequests
						objRow("Block") = objItem.Block
						objRow("Release") = objItem.Release
						objRow("LastUpdated") = objItem.LastUpdated
						objRow("Manage") = objItem.Manage
						objDs.Tables("UserPermission").Rows.Add(objRow)
					Next
				End If
				Return objDs
			End If
		Catch exp As Exception
			' Error handling used throughout the class: when ThrowErrors is set the exception goes
			' to RaiseError, otherwise it is published through the Exception Management
			' Application Block and execution continues with the method's failure result.
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
		End Try
	End Function


	''' <summary>
	''' Reads the table at TableIndex. It returns False for a Nothing DataSet, a table with no rows,
	''' or any exception, and True otherwise; the array argument chooses between loading this
	''' instance and building new instances.
	''' </summary>
	Public Function FromDataSet(ByRef dsUserPermission As DataSet, Optional ByRef objUserPermission() As UserPermission = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
		If dsUserPermission Is Nothing Then Return False
		FromDataSet = True
		Try
			' A DataView with no sort or filter presents the rows in table order and by default
			' leaves out rows marked deleted, so the count and indices used below exclude them.
			Dim objDataView As DataView = New DataView(dsUserPermission.Tables(TableIndex))
			If objDataView.Count > 0 Then
				Dim X As Integer = 0
				' An array passed by the caller, even an empty one, switches to array mode;
				' leaving the argument Nothing loads the first visible row into this instance and
				' ignores any further rows.
				If objUserPermission Is Nothing Then
					Dim objDataRow As DataRowView = objDataView(0)
					' Fields are overwritten directly, with no change events or dirty flag. CType
					' on a DBNull column throws InvalidCastException, which is caught and gives
					' False, but the fields assigned before the failing column keep their new
					' values.
					_IDUserPermission = CType(objDataRow("IDUserPermission"), Integer)
					_CreatedByUsersID = CType(objDataRow("CreatedByUsersID"), Integer)
					_CreatedDate = CType(objDataRow("CreatedDate"), Date)
					_UsersID = CType(objDataRow("UsersID"), Integer)
					_ItemType = CType(objDataRow("ItemType"), Integer)
					_ItemID = CType(objDataRow("ItemID"), Integer)
					_expireDate = CType(objDataRow("expireDate"), Date)
					_Message = CType(objDataRow("Message"), String)
					_RequestCount = CType(objDataRow("RequestCount"), Integer)
					_AttemptCount = CType(objDataRow("AttemptCount"), Integer)
					_NumRequests = CType(objDataRow("NumRequests"), Integer)
					_Block = CType(objDataRow("Block"), Boolean)
					_Release = CType(objDataRow("Release"), Integer)
					_LastUpdated = CType(objDataRow("LastUpdated"), Date)
					_Manage = CType(objDataRow("Manage"), Integer)
				Else
					' ReDim replaces the caller's array with one slot per row, discarding previous
					' contents; for example, three rows produce indices 0 to 2, filled in view
					' order.
					ReDim objUserPermission(objDataView.Count - 1)
					Dim objDataRow As DataRowView
					For Each objDataRow In objDataView
						' Each row gets a new instance from the parameterless constructor, so this
						' instance's cache is not carried over to the created records.
						objUserPermission(X) = New UserPermission()
						objUserPermission(X).Fill(CType(objDataRow("IDUserPermission"), Integer), CType(objDataRow("CreatedByUsersID"), Integer), CType(objDataRow("CreatedDate"), Date), CType(objDataRow("UsersID"), Integer), CType(objDataRow("ItemType"), Integer), CType(objDataRow("ItemID"), Integer), CType(objDataRow("expireDate"), Date), CType(objDataRow("Message"), String), CType(objDataRow("RequestCount"), Integer), CType(objDataRow("AttemptCount"), Integer), CType(objDataRow("NumRequests"), Integer), CType(objDataRow("Block"), Boolean), CType(objDataRow("Release"), Integer), CType(objDataRow("LastUpdated"), Date), CType(objDataRow("Manage"), Integer))
						X += 1
					Next
				End If
			Else
				' With no rows the caller's array is reset to Nothing even if one was passed in,
				' and the result is False.
				objUserPermission = Nothing
				FromDataSet = False
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			' A failure part way through array mode leaves the array sized to the row count with
			' only the earlier slots filled and the rest Nothing.
			FromDataSet = False
		End Try
		Return FromDataSet
	End Function


	''' <summary>
	''' Replaces whatever DataSet the caller passed with a new one holding a single table named
	''' UserPermission. Its column names and types are the schema that ToDataSet writes into and
	''' that the other DataSet readers expect.
	''' </summary>
	Public Function CreateDataset(ByRef dsUserPermission As DataSet) As Boolean
		Dim Success As Boolean = True
		Try
			dsUserPermission = New DataSet
			Dim objTable As DataTable = dsUserPermission.Tables.Add("UserPermission")
			' The first column is kept in a variable so it can become the primary key once all
			' columns exist.
			Dim objColumn As DataColumn = objTable.Columns.Add("IDUserPermission", Type.GetType("System.Int32"))
			objTable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
			objTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
			objTable.Columns.Add("UsersID", Type.GetType("System.Int32"))
			objTable.Columns.Add("ItemType", Type.GetType("System.Int32"))
			objTable.Columns.Add("ItemID", Type.GetType("System.Int32"))
			objTable.Columns.Add("expireDate", Type.GetType("System.DateTime"))
			objTable.Columns.Add("Message", Type.GetType("System.String"))
			objTable.Columns.Add("RequestCount", Type.GetType("System.Int32"))
			objTable.Columns.Add("AttemptCount", Type.GetType("System.Int32"))
			objTable.Columns.Add("NumRequests", Type.GetType("System.Int32"))
			objTable.Columns.Add("Block", Type.GetType("System.Boolean"))
			objTable.Columns.Add("Release", Type.GetType("System.Int32"))
			objTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
			objTable.Columns.Add("Manage", Type.GetType("System.Int32"))
			' With the id as primary key, the table rejects duplicate or null ids, which is what
			' makes ToDataSet fail on repeated ids.
			objTable.PrimaryKey = New DataColumn() {objColumn}
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			Success = False
		End Try
		Return Success
	End Function


	''' <summary>
	''' CreatePropertyBag receives the function's own return variable ByRef, so the bag it builds
	''' becomes the result, and a failed build makes this return Nothing. With no object given,
	''' values come from this instance's fields; otherwise they come from the object's public
	''' getters.
	''' </summary>
	Public Function ToPropertyBag(Optional ByRef objUserPermission As UserPermission = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			If objUserPermission Is Nothing Then
				' InitializeValues is called on properties fetched by name, so every name here
				' must match a spec that CreatePropertyBag added.
				ToPropertyBag.Properties("IDUserPermission").InitializeValues(_IDUserPermission)
				ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
				ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
				ToPropertyBag.Properties("UsersID").InitializeValues(_UsersID)
				ToPropertyBag.Properties("ItemType").InitializeValues(_ItemType)
				ToPropertyBag.Properties("ItemID").InitializeValues(_ItemID)
				ToPropertyBag.Properties("expireDate").InitializeValues(_expireDate)
				ToPropertyBag.Properties("Message").InitializeValues(_Message)
				ToPropertyBag.Properties("RequestCount").InitializeValues(_RequestCount)
				ToPropertyBag.Properties("AttemptCount").InitializeValues(_AttemptCount)
				ToPropertyBag.Properties("NumRequests").InitializeValues(_NumRequests)
				ToPropertyBag.Properties("Block").InitializeValues(_Block)
				ToPropertyBag.Properties("Release").InitializeValues(_Release)
				ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
				ToPropertyBag.Properties("Manage").InitializeValues(_Manage)
			Else
				ToPropertyBag.Properties("IDUserPermission").InitializeValues(objUserPermission.IDUserPermission)
				ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objUserPermission.CreatedByUsersID)
				ToPropertyBag.Properties("CreatedDate").InitializeValues(objUserPermission.CreatedDate)
				ToPropertyBag.Properties("UsersID").InitializeValues(objUserPermission.UsersID)
				ToPropertyBag.Properties("ItemType").InitializeValues(objUserPermission.ItemType)
				ToPropertyBag.Properties("ItemID").InitializeValues(objUserPermission.ItemID)
				ToPropertyBag.Properties("expireDate").InitializeValues(objUserPermission.expireDate)
				ToPropertyBag.Properties("Message").InitializeValues(objUserPermission.Message)
				ToPropertyBag.Properties("RequestCount").InitializeValues(objUserPermission.RequestCount)
				ToPropertyBag.Properties("AttemptCount").InitializeValues(objUserPermission.AttemptCount)
				ToPropertyBag.Properties("NumRequests").InitializeValues(objUserPermission.NumRequests)
				ToPropertyBag.Properties("Block").InitializeValues(objUserPermission.Block)
				ToPropertyBag.Properties("Release").InitializeValues(objUserPermission.Release)
				ToPropertyBag.Properties("LastUpdated").InitializeValues(objUserPermission.LastUpdated)
				ToPropertyBag.Properties("Manage").InitializeValues(objUserPermission.Manage)
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			ToPropertyBag = Nothing
		End Try
	End Function


	''' <summary>
	''' Fills a bag from the row at RowIndex of the table at TableIndex. A Nothing DataSet yields a
	''' bag with specs but no values and the default property left as IDUserPermission. A RowIndex
	''' past the end returns that unfilled bag: with two rows and RowIndex 2, 2 &gt; 2 is False and
	''' no values are set.
	''' </summary>
	Public Function ToPropertyBag(ByRef dsUserPermission As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		If dsUserPermission Is Nothing Then Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
		Try
			If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim objDataView As DataView = New DataView(dsUserPermission.Tables(TableIndex))
			If objDataView.Count > RowIndex Then
				Dim objDataRow As DataRowView = objDataView(RowIndex)
				' Column values are passed as read, without casts, so a DBNull in the row goes
				' into the bag unchanged rather than raising an error here.
				ToPropertyBag.Properties("IDUserPermission").InitializeValues(objDataRow("IDUserPermission"))
				ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objDataRow("CreatedByUsersID"))
				ToPropertyBag.Properties("CreatedDate").InitializeValues(objDataRow("CreatedDate"))
				ToPropertyBag.Properties("UsersID").InitializeValues(objDataRow("UsersID"))
				ToPropertyBag.Properties("ItemType").InitializeValues(objDataRow("ItemType"))
				ToPropertyBag.Properties("ItemID").InitializeValues(objDataRow("ItemID"))
				ToPropertyBag.Properties("expireDate").InitializeValues(objDataRow("expireDate"))
				ToPropertyBag.Properties("Message").InitializeValues(objDataRow("Message"))
				ToPropertyBag.Properties("RequestCount").InitializeValues(objDataRow("RequestCount"))
				ToPropertyBag.Properties("AttemptCount").InitializeValues(objDataRow("AttemptCount"))
				ToPropertyBag.Properties("NumRequests").InitializeValues(objDataRow("NumRequests"))
				ToPropertyBag.Properties("Block").InitializeValues(objDataRow("Block"))
				ToPropertyBag.Properties("Release").InitializeValues(objDataRow("Release"))
				ToPropertyBag.Properties("LastUpdated").InitializeValues(objDataRow("LastUpdated"))
				ToPropertyBag.Properties("Manage").InitializeValues(objDataRow("Manage"))
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			ToPropertyBag = Nothing
		End Try
		Return ToPropertyBag
	End Function


	''' <summary>
	''' Same row-to-bag mapping as the DataSet form of ToPropertyBag, but the bag comes from
	''' CreatePreviewBag and is read-only. With a Nothing DataSet the bag comes from
	''' CreatePropertyBag instead, so it is not marked read-only.
	''' </summary>
	Public Function ToPreviewBag(ByRef dsUserPermission As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		If dsUserPermission Is Nothing Then Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
		Try
			If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
			Dim objDataView As DataView = New DataView(dsUserPermission.Tables(TableIndex))
			If objDataView.Count > RowIndex Then
				Dim objDataRow As DataRowView = objDataView(RowIndex)
				ToPreviewBag.Properties("IDUserPermission").InitializeValues(objDataRow("IDUserPermission"))
				ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(objDataRow("CreatedByUsersID"))
				ToPreviewBag.Properties("CreatedDate").InitializeValues(objDataRow("CreatedDate"))
				ToPreviewBag.Properties("UsersID").InitializeValues(objDataRow("UsersID"))
				ToPreviewBag.Properties("ItemType").InitializeValues(objDataRow("ItemType"))
				ToPreviewBag.Properties("ItemID").InitializeValues(objDataRow("ItemID"))
				ToPreviewBag.Properties("expireDate").InitializeValues(objDataRow("expireDate"))
				ToPreviewBag.Properties("Message").InitializeValues(objDataRow("Message"))
				ToPreviewBag.Properties("RequestCount").InitializeValues(objDataRow("RequestCount"))
				ToPreviewBag.Properties("AttemptCount").InitializeValues(objDataRow("AttemptCount"))
				ToPreviewBag.Properties("NumRequests").InitializeValues(objDataRow("NumRequests"))
				ToPreviewBag.Properties("Block").InitializeValues(objDataRow("Block"))
				ToPreviewBag.Properties("Release").InitializeValues(objDataRow("Release"))
				ToPreviewBag.Properties("LastUpdated").InitializeValues(objDataRow("LastUpdated"))
				ToPreviewBag.Properties("Manage").InitializeValues(objDataRow("Manage"))
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			ToPreviewBag = Nothing
		End Try
		Return ToPreviewBag
	End Function


	''' <summary>
	''' Builds one read-only preview bag per visible row and returns them in a Hashtable whose keys
	''' are the bags themselves. Each value is either the row's id or a replacement looked up in
	''' aHash. A Nothing DataSet gives an empty table.
	''' </summary>
	Public Function ToPreviewBags(ByRef dsUserPermission As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		Dim objHash As Hashtable = New Hashtable
		If dsUserPermission Is Nothing Then Return objHash
		Try
			Dim objPropertyBag As PropertyBag
			Dim objDataView As DataView = New DataView(dsUserPermission.Tables(TableIndex))
			Dim objDataRow As DataRowView
			For Each objDataRow In objDataView
				' If any bag cannot be created, the method returns Nothing instead of the entries
				' gathered so far, which differs from the empty table returned on an exception.
				If CreatePreviewBag(objPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				objPropertyBag.Properties("IDUserPermission").InitializeValues(objDataRow("IDUserPermission"))
				objPropertyBag.Properties("CreatedByUsersID").InitializeValues(objDataRow("CreatedByUsersID"))
				objPropertyBag.Properties("CreatedDate").InitializeValues(objDataRow("CreatedDate"))
				objPropertyBag.Properties("UsersID").InitializeValues(objDataRow("UsersID"))
				objPropertyBag.Properties("ItemType").InitializeValues(objDataRow("ItemType"))
				objPropertyBag.Properties("ItemID").InitializeValues(objDataRow("ItemID"))
				objPropertyBag.Properties("expireDate").InitializeValues(objDataRow("expireDate"))
				objPropertyBag.Properties("Message").InitializeValues(objDataRow("Message"))
				objPropertyBag.Properties("RequestCount").InitializeValues(objDataRow("RequestCount"))
				objPropertyBag.Properties("AttemptCount").InitializeValues(objDataRow("AttemptCount"))
				objPropertyBag.Properties("NumRequests").InitializeValues(objDataRow("NumRequests"))
				objPropertyBag.Properties("Block").InitializeValues(objDataRow("Block"))
				objPropertyBag.Properties("Release").InitializeValues(objDataRow("Release"))
				objPropertyBag.Properties("LastUpdated").InitializeValues(objDataRow("LastUpdated"))
				objPropertyBag.Properties("Manage").InitializeValues(objDataRow("Manage"))
				' aHash is keyed by the id converted to text. For a row with id 42 and an aHash
				' entry "42", the stored value is that entry's value; otherwise it is the boxed id
				' 42.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(objDataRow("IDUserPermission"), String)) Then
					objHash.Add(objPropertyBag, aHash(CType(objDataRow("IDUserPermission"), String)).value)
				Else
					objHash.Add(objPropertyBag, objDataRow("IDUserPermission"))
				End If
			Next
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			' On any exception the partly filled table is discarded and an empty Hashtable is
			' returned.
			objHash = New Hashtable
		End Try
		Return objHash
	End Function


	''' <summary>
	''' Copies bag values either into this instance or into another record. It returns False for a
	''' Nothing bag or any exception and True otherwise. With CreateIfNothing set and no record
	''' passed, a new one is created and handed back through the ByRef argument.
	''' </summary>
	Public Function FromPropertyBag(ByRef pbUserPermission As PropertyBag, Optional ByRef objUserPermission As UserPermission = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
		If pbUserPermission Is Nothing Then Return False
		FromPropertyBag = True
		Try
			If CreateIfNothing And objUserPermission Is Nothing Then objUserPermission = New UserPermission()
			' The target decides the path. Loading this instance writes fields directly, with no
			' events or dirty flag. Loading another record goes through its setters, so each
			' differing value raises PropertyChange and marks it dirty, and a cancelled field
			' keeps its old value while the rest still change.
			If objUserPermission Is Nothing Then
				_IDUserPermission = CType(pbUserPermission.Properties("IDUserPermission").Value, Integer)
				' CreatedByUsersID, UsersID and ItemID are read through RawValue.ToInt32, while
				' every other field is read from Value.
				_CreatedByUsersID = CType(pbUserPermission.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
				_CreatedDate = CType(pbUserPermission.Properties("CreatedDate").Value, Date)
				_UsersID = CType(pbUserPermission.Properties("UsersID").RawValue.ToInt32, Integer)
				_ItemType = CType(pbUserPermission.Properties("ItemType").Value, Integer)
				_ItemID = CType(pbUserPermission.Properties("ItemID").RawValue.ToInt32, Integer)
				_expireDate = CType(pbUserPermission.Properties("expireDate").Value, Date)
				_Message = CType(pbUserPermission.Properties("Message").Value, String)
				_RequestCount = CType(pbUserPermission.Properties("RequestCount").Value, Integer)
				_AttemptCount = CType(pbUserPermission.Properties("AttemptCount").Value, Integer)
				_NumRequests = CType(pbUserPermission.Properties("NumRequests").Value, Integer)
				_Block = CType(pbUserPermission.Properties("Block").Value, Boolean)
				_Release = CType(pbUserPermission.Properties("Release").Value, Integer)
				_LastUpdated = CType(pbUserPermission.Properties("LastUpdated").Value, Date)
				_Manage = CType(pbUserPermission.Properties("Manage").Value, Integer)
			Else
				' Setting IDUserPermission on the target goes through its ID setter, so the id
				' change is reported under the name "IDUserPermission".
				objUserPermission.IDUserPermission = CType(pbUserPermission.Properties("IDUserPermission").Value, Integer)
				objUserPermission.CreatedByUsersID = CType(pbUserPermission.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
				objUserPermission.CreatedDate = CType(pbUserPermission.Properties("CreatedDate").Value, Date)
				objUserPermission.UsersID = CType(pbUserPermission.Properties("UsersID").RawValue.ToInt32, Integer)
				objUserPermission.ItemType = CType(pbUserPermission.Properties("ItemType").Value, Integer)
				objUserPermission.ItemID = CType(pbUserPermission.Properties("ItemID").RawValue.ToInt32, Integer)
				objUserPermission.expireDate = CType(pbUserPermission.Properties("expireDate").Value, Date)
				objUserPermission.Message = CType(pbUserPermission.Properties("Message").Value, String)
				objUserPermission.RequestCount = CType(pbUserPermission.Properties("RequestCount").Value, Integer)
				objUserPermission.AttemptCount = CType(pbUserPermission.Properties("AttemptCount").Value, Integer)
				objUserPermission.NumRequests = CType(pbUserPermission.Properties("NumRequests").Value, Integer)
				objUserPermission.Block = CType(pbUserPermission.Properties("Block").Value, Boolean)
				objUserPermission.Release = CType(pbUserPermission.Properties("Release").Value, Integer)
				objUserPermission.LastUpdated = CType(pbUserPermission.Properties("LastUpdated").Value, Date)
				objUserPermission.Manage = CType(pbUserPermission.Properties("Manage").Value, Integer)
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			FromPropertyBag = False
		End Try
		Return FromPropertyBag
	End Function


	''' <summary>
	''' Builds an editable bag with one spec per field. The title, category and description for each
	''' spec are looked up in Properties under the same names LoadProperties registers, so renaming
	''' a field means changing both places. DisplayProperty is copied as given, and DefaultProperty
	''' falls back to "IDUserPermission" when not supplied.
	''' </summary>
	Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag()
			Dim aPropertySpec As PropertySpec = New PropertySpec("IDUserPermission", Properties("IDUserPermission").Title, GetType(Integer), Properties("IDUserPermission").Category, Properties("IDUserPermission").Description)
			' Only the id spec is read-only in this bag; every other field can be edited.
			aPropertySpec.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDUserPermission"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(aPropertySpec)
			' CreatedByUsersID and UsersID use PropertyUserSpec rather than PropertySpec, and
			' Message below uses PropertyTextSpec with extra arguments; the remaining fields use
			' the plain spec.
			aPropertySpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("ItemType", Properties("ItemType").Title, GetType(Integer), Properties("ItemType").Category, Properties("ItemType").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("ItemID", Properties("ItemID").Title, GetType(Integer), Properties("ItemID").Category, Properties("ItemID").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("expireDate", Properties("expireDate").Title, GetType(Date), Properties("expireDate").Category, Properties("expireDate").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertyTextSpec("Message", Properties("Message").Title, GetType(String), Properties("Message").Category, Properties("Message").Description, "", 2000)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("RequestCount", Properties("RequestCount").Title, GetType(Integer), Properties("RequestCount").Category, Properties("RequestCount").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("AttemptCount", Properties("AttemptCount").Title, GetType(Integer), Properties("AttemptCount").Category, Properties("AttemptCount").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("NumRequests", Properties("NumRequests").Title, GetType(Integer), Properties("NumRequests").Category, Properties("NumRequests").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("Block", Properties("Block").Title, GetType(Boolean), Properties("Block").Category, Properties("Block").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("Manage", Properties("Manage").Title, GetType(Integer), Properties("Manage").Category, Properties("Manage").Description)
			pbBag.Properties.Add(aPropertySpec)
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			' On failure the ByRef bag is set to Nothing and Nothing is returned, which is the
			' condition the To...Bag callers test before filling values.
			pbBag = Nothing
		End Try
		Return pbBag
	End Function


	''' <summary>
	''' Builds the same spec list as CreatePropertyBag, except that Message uses PropertyRoleSpec.
	''' Afterwards it sets the whole bag's read-only flag from IsReadOnly, which defaults to True;
	''' every caller in this class passes True.
	''' </summary>
	Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag()
			Dim aPropertySpec As PropertySpec = New PropertySpec("IDUserPermission", Properties("IDUserPermission").Title, GetType(Integer), Properties("IDUserPermission").Category, Properties("IDUserPermission").Description)
			aPropertySpec.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDUserPermission"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("ItemType", Properties("ItemType").Title, GetType(Integer), Properties("ItemType").Category, Properties("ItemType").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("ItemID", Properties("ItemID").Title, GetType(Integer), Properties("ItemID").Category, Properties("ItemID").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("expireDate", Properties("expireDate").Title, GetType(Date), Properties("expireDate").Category, Properties("expireDate").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertyRoleSpec("Message", Properties("Message").Title, GetType(String), Properties("Message").Category, Properties("Message").Description, True)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("RequestCount", Properties("RequestCount").Title, GetType(Integer), Properties("RequestCount").Category, Properties("RequestCount").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("AttemptCount", Properties("AttemptCount").Title, GetType(Integer), Properties("AttemptCount").Category, Properties("AttemptCount").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("NumRequests", Properties("NumRequests").Title, GetType(Integer), Properties("NumRequests").Category, Properties("NumRequests").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("Block", Properties("Block").Title, GetType(Boolean), Properties("Block").Category, Properties("Block").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(aPropertySpec)
			aPropertySpec = New PropertySpec("Manage", Properties("Manage").Title, GetType(Integer), Properties("Manage").Category, Properties("Manage").Description)
			pbBag.Properties.Add(aPropertySpec)
			' The read-only flag is set only after every spec has been added; if an exception
			' occurs first, the bag is discarded anyway.
			pbBag.IsReadOnly = IsReadOnly
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			pbBag = Nothing
		End Try
		Return pbBag
	End Function


	''' <summary>
	''' Registers one PropertyDefinition per field name. These entries supply the Title, Category
	''' and Description read by CreatePropertyBag and CreatePreviewBag, so a new field needs an
	''' entry here as well as a spec there.
	''' </summary>
	Protected Overrides Sub LoadProperties()
		Me.Properties.Add("IDUserPermission", New PropertyDefinition("IDUserPermission"))
		Me.Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
		Me.Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
		Me.Properties.Add("UsersID", New PropertyDefinition("UsersID"))
		Me.Properties.Add("ItemType", New PropertyDefinition("ItemType"))
		Me.Properties.Add("ItemID", New PropertyDefinition("ItemID"))
		Me.Properties.Add("expireDate", New PropertyDefinition("expireDate"))
		Me.Properties.Add("Message", New PropertyDefinition("Message"))
		Me.Properties.Add("RequestCount", New PropertyDefinition("RequestCount"))
		Me.Properties.Add("AttemptCount", New PropertyDefinition("AttemptCount"))
		Me.Properties.Add("NumRequests", New PropertyDefinition("NumRequests"))
		Me.Properties.Add("Block", New PropertyDefinition("Block"))
		Me.Properties.Add("Release", New PropertyDefinition("Release"))
		Me.Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
		Me.Properties.Add("Manage", New PropertyDefinition("Manage"))
	End Sub


	''' <summary>
	''' Reporting TypeCode.Object makes System.Convert treat the record as a general object and call
	''' the To... methods below to convert it.
	''' </summary>
	Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
		Return TypeCode.Object
	End Function


	''' <summary>
	''' True only for a positive id: a new record with id 0, or any negative id, converts to False.
	''' </summary>
	Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
		If _IDUserPermission > 0 Then ToBoolean = True Else ToBoolean = False
	End Function


	''' <summary>
	''' Convert.ToByte throws OverflowException outside 0 to 255, so a record with id 300 cannot
	''' convert.
	''' </summary>
	Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
		Return System.Convert.ToByte(_IDUserPermission)
	End Function


	''' <summary>
	''' Produces the character whose code equals the id, for example 65 gives "A"; ids below 0 or
	''' above 65535 throw OverflowException.
	''' </summary>
	Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
		Return System.Convert.ToChar(_IDUserPermission)
	End Function


	''' <summary>
	''' The only conversion not based on the id: it returns the LastUpdated value and ignores the
	''' provider.
	''' </summary>
	Public Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements IConvertible.ToDateTime
		Return _LastUpdated
	End Function


	Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
		Return System.Convert.ToDecimal(_IDUserPermission)
	End Function


	Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
		Return System.Convert.ToDouble(_IDUserPermission)
	End Function


	''' <summary>
	''' Ids outside -32768 to 32767 throw OverflowException.
	''' </summary>
	Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
		Return System.Convert.ToInt16(_IDUserPermission)
	End Function


	''' <summary>
	''' Returns the id unchanged, so this conversion cannot overflow.
	''' </summary>
	Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
		Return _IDUserPermission
	End Function


	Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
		Return System.Convert.ToInt64(_IDUserPermission)
	End Function


	''' <summary>
	''' Ids outside -128 to 127 throw OverflowException.
	''' </summary>
	Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
		Return System.Convert.ToSByte(_IDUserPermission)
	End Function


	Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
		Return System.Convert.ToSingle(_IDUserPermission)
	End Function


	''' <summary>
	''' Ignores the provider and gives the same id text as the parameterless ToString.
	''' </summary>
	Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
		Return System.Convert.ToString(_IDUserPermission)
	End Function


	''' <summary>
	''' Converts the boxed id with Convert.ChangeType and ignores the provider. For example, id 42
	''' becomes "42" for String, while a target of Date throws InvalidCastException, because an
	''' integer has no date conversion.
	''' </summary>
	Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
		Return System.Convert.ChangeType(_IDUserPermission, conversionType)
	End Function


	''' <summary>
	''' Unsigned targets reject negative ids with OverflowException; this also holds for ToUInt32
	''' and ToUInt64 below.
	''' </summary>
	Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
		Return System.Convert.ToUInt16(_IDUserPermission)
	End Function


	Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
		Return System.Convert.ToUInt32(_IDUserPermission)
	End Function


	Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
		Return System.Convert.ToUInt64(_IDUserPermission)
	End Function


End Class
End Namespace
