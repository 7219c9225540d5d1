' Holds one configuration task link record and moves it between four shapes: its own fields, a
' one-table DataSet, property bags for grid-style editing or preview, and the IConvertible
' conversions. Property setters pass each real change through PropertyChange, which can veto it,
' then mark the record dirty and rerun Validate. The constructors, Fill and the single-record load
' paths of FromDataSet and FromPropertyBag write fields directly instead. CreateDataset and
' CreatePropertyBag define the schemas that the To and From methods fill, and the bag specs take
' their titles from the definitions LoadProperties registers. Every DataSet and property bag
' method catches its exceptions and either hands them to RaiseError or publishes them, depending
' on ThrowErrors.
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Transport

Namespace Transport

	''' <summary>
	''' Serializable and XML-rooted so that each field is written as an XML attribute of one
	''' ConfigTaskLink element; every constructor passes the name ConfigTaskLink to the base.
	''' </summary>
	<Serializable(), XmlRootAttribute("ConfigTaskLink")> Public Class ConfigTaskLink
		Inherits Base
		Implements IConvertible

#Region " ** CLASS VARIABLES ** "

		''' <summary>
		''' Backing store for the record key; it is the value behind ID, IDConfigTaskLink, ToString,
		''' Equals and every IConvertible conversion except ToDateTime and GetTypeCode.
		''' </summary>
		Private _IDConfigTaskLink As Integer = 0
		Private _PortalID As Integer = 0
		Private _ParentTaskID As Integer = 0
		Private _ConfigTasksID As Integer = 0
		Private _Title As String = ""
		''' <summary>
		''' Force and Enable are held as Integer, and nothing in this class restricts them to
		''' particular values.
		''' </summary>
		Private _Force As Integer = 0
		''' <summary>
		''' Defaults to a fixed date literal, so a new record carries that date until LastExecution
		''' is set or loaded.
		''' </summary>
		Private _LastExecution As Date = #1/1/1970#
		Private _Enable As Integer = 0
		''' <summary>
		''' Free text; no format is parsed or checked anywhere in this class.
		''' </summary>
		Private _TimeInterval As String = ""
		''' <summary>
		''' Set when the instance is constructed, so every new object, including the temporary ones
		''' FromDataSet creates before calling Fill, starts with its creation time until
		''' overwritten.
		''' </summary>
		Private _LastUpdated As Date = Now()

#End Region

		''' <summary>
		''' Sets _Valid to True unconditionally, so every record counts as valid whatever its field
		''' values; it runs after each constructor, Fill and every accepted setter change.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True
		End Sub

#Region " ** TRANSPORT CONSTRUCTERS ** "

		''' <summary>
		''' Parameterless constructor, which XmlSerializer needs and which FromDataSet and
		''' FromPropertyBag use to create fresh instances.
		''' </summary>
		Public Sub New()
			MyBase.New("ConfigTaskLink")
			Validate()
		End Sub

		''' <summary>
		''' Attaches the given cache manager to the base Cache property; the reference is only read
		''' here, so ByRef has no visible effect on the caller.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("ConfigTaskLink")
			Me.Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Assigns all ten fields directly, without PropertyChange notifications and without
		''' setting _IsDirty.
		''' </summary>
		Public Sub New(ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String, ByVal LastUpdated As Date)
			MyBase.New("ConfigTaskLink")

			_IDConfigTaskLink = IDConfigTaskLink
			_PortalID = PortalID
			_ParentTaskID = ParentTaskID
			_ConfigTasksID = ConfigTasksID
			_Title = Title
			_Force = Force
			_LastExecution = LastExecution
			_Enable = Enable
			_TimeInterval = TimeInterval
			_LastUpdated = LastUpdated

			Validate()

		End Sub

#End Region

#Region " ** NON PROPERTY METHODS ** "

		''' <summary>
		''' Same direct assignment as the full constructor, but on an existing instance; FromDataSet
		''' calls it for each row in array mode, so loaded records raise no PropertyChange and are
		''' not marked dirty by the load.
		''' </summary>
		Public Sub Fill(ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String, ByVal LastUpdated As Date)

			_IDConfigTaskLink = IDConfigTaskLink
			_PortalID = PortalID
			_ParentTaskID = ParentTaskID
			_ConfigTasksID = ConfigTasksID
			_Title = Title
			_Force = Force
			_LastExecution = LastExecution
			_Enable = Enable
			_TimeInterval = TimeInterval
			_LastUpdated = LastUpdated

			Validate()

		End Sub

		''' <summary>
		''' Returns the key as text, e.g. 42 gives "42". It is declared Overloads rather than
		''' Overrides, so this version is the one chosen when the call is made through a
		''' ConfigTaskLink-typed reference.
		''' </summary>
		Public Overloads Function ToString() As String
			Return _IDConfigTaskLink.ToString()

		End Function

		''' <summary>
		''' Two records are equal only when their runtime types are identical and their keys match;
		''' an instance of a derived type never equals a ConfigTaskLink, and two unsaved records
		''' that both have key 0 compare equal.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean

			If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
				Return False
			End If

			Return CType(obj, ConfigTaskLink).IDConfigTaskLink = Me.IDConfigTaskLink

		End Function

#End Region

#Region " ** PROPERTY METHODS ** "

		''' <summary>
		''' Hidden from property grids and from XML so the key is serialized once, through
		''' IDConfigTaskLink. Its setter reports the change under the name IDConfigTaskLink, so
		''' listeners see one name whichever property was used.
		''' </summary>
		<Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
			Get
				Return _IDConfigTaskLink
			End Get

			Set(ByVal value As Integer)
				' The equality check comes first, so assigning the current value raises no
				' PropertyChange and leaves _IsDirty untouched; every setter below follows the
				' same order.
				If value = _IDConfigTaskLink Then Exit Property
				Dim cancel As Boolean = False
				' New and old values go to PropertyChange before anything is stored, so a handler
				' still sees the old field value and can set cancel to keep it.
				PropertyChange(Me, "IDConfigTaskLink", value, _IDConfigTaskLink, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_IDConfigTaskLink = value
				Validate()
			End Set
		End Property

		<Description("The unique id assigned to the record"), XmlAttribute("IDConfigTaskLink")> Public Property IDConfigTaskLink() As Integer
			Get
				Return _IDConfigTaskLink
			End Get
			Set(Value As Integer)
				' Delegates to ID so both names share one notification, dirty-flag and validation
				' path.
				Me.ID = Value
			End Set
		End Property

		<Description(""), XmlAttribute("PortalID")> Public Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
				If Value = _PortalID Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_PortalID = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("ParentTaskID")> Public Property ParentTaskID() As Integer
			Get
				Return _ParentTaskID
			End Get
			Set(ByVal Value As Integer)
				If Value = _ParentTaskID Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "ParentTaskID", Value, _ParentTaskID, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_ParentTaskID = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("ConfigTasksID")> Public Property ConfigTasksID() As Integer
			Get
				Return _ConfigTasksID
			End Get
			Set(ByVal Value As Integer)
				If Value = _ConfigTasksID Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "ConfigTasksID", Value, _ConfigTasksID, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_ConfigTasksID = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("Title")> Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				' String = in Visual Basic treats Nothing and "" as equal, so assigning Nothing to
				' an empty Title exits here and the field keeps "" rather than becoming Nothing.
				If Value = _Title Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "Title", Value, _Title, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_Title = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("Force")> Public Property Force() As Integer
			Get
				Return _Force
			End Get
			Set(ByVal Value As Integer)
				If Value = _Force Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "Force", Value, _Force, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_Force = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("LastExecution")> Public Property LastExecution() As Date
			Get
				Return _LastExecution
			End Get
			Set(ByVal Value As Date)
				' Date equality compares the full tick value, so a value that differs only by
				' milliseconds still counts as a change.
				If Value = _LastExecution Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "LastExecution", Value, _LastExecution, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_LastExecution = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("Enable")> Public Property Enable() As Integer
			Get
				Return _Enable
			End Get
			Set(ByVal Value As Integer)
				If Value = _Enable Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "Enable", Value, _Enable, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_Enable = Value
				Validate()
			End Set
		End Property

		<Description(""), XmlAttribute("TimeInterval")> Public Property TimeInterval() As String
			Get
				Return _TimeInterval
			End Get
			Set(ByVal Value As String)
				If Value = _TimeInterval Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "TimeInterval", Value, _TimeInterval, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_TimeInterval = Value
				Validate()
			End Set
		End Property

		<Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
				' LastUpdated changes only when it is set or loaded; nothing in this class
				' refreshes it when other properties change.
				If Value = _LastUpdated Then Exit Property
				Dim cancel As Boolean = False
				PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
				If cancel Then Exit Property
				_IsDirty = True
				_LastUpdated = Value
				Validate()
			End Set
		End Property

#End Region

#Region " ** DATASET METHODS ** "

		''' <summary>
		''' Builds a fresh DataSet through CreateDataset and fills it either with this record alone,
		''' when no array is given, or with one row per array element read through the public
		''' properties. An empty array yields a table with no rows. Returns Nothing when
		''' CreateDataset fails or any step throws.
		''' </summary>
		Public Function ToDataSet(Optional ByRef objConfigTaskLink As ConfigTaskLink() = Nothing) As DataSet

			Try
				Dim dsConfigTaskLink As DataSet
				' CreateDataset assigns dsConfigTaskLink through its ByRef parameter; a False
				' result skips straight to Return Nothing.
				If CreateDataset(dsConfigTaskLink) Then

					If objConfigTaskLink Is Nothing Then

						Dim row As DataRow = dsConfigTaskLink.Tables("ConfigTaskLink").NewRow
						row.Item("IDConfigTaskLink") = _IDConfigTaskLink
						row.Item("PortalID") = _PortalID
						row.Item("ParentTaskID") = _ParentTaskID
						row.Item("ConfigTasksID") = _ConfigTasksID
						row.Item("Title") = _Title
						row.Item("Force") = _Force
						row.Item("LastExecution") = _LastExecution
						row.Item("Enable") = _Enable
						row.Item("TimeInterval") = _TimeInterval
						row.Item("LastUpdated") = _LastUpdated
						dsConfigTaskLink.Tables("ConfigTaskLink").Rows.Add(row)

					Else

						' A Nothing element throws as soon as its properties are read, which ends
						' in the same Nothing result as any other error.
						For Each itm as ConfigTaskLink In objConfigTaskLink
							Dim row As DataRow = dsConfigTaskLink.Tables("ConfigTaskLink").NewRow
							row.Item("IDConfigTaskLink") = itm.ID
							row.Item("PortalID") = itm.PortalID
							row.Item("ParentTaskID") = itm.ParentTaskID
							row.Item("ConfigTasksID") = itm.ConfigTasksID
							row.Item("Title") = itm.Title
							row.Item("Force") = itm.Force
							row.Item("LastExecution") = itm.LastExecution
							row.Item("Enable") = itm.Enable
							row.Item("TimeInterval") = itm.TimeInterval
							row.Item("LastUpdated") = itm.LastUpdated
							' IDConfigTaskLink is the table's primary key, so two elements sharing
							' a key, e.g. both 5, make Rows.Add throw a ConstraintException; the
							' catch then leads to Return Nothing and no partly filled DataSet is
							' returned.
							dsConfigTaskLink.Tables("ConfigTaskLink").Rows.Add(row)
						Next
					End If

					Return dsConfigTaskLink

				End If

			Catch ex As Exception
				If ThrowErrors Then
					' If RaiseError returns, control falls through to Return Nothing, the same
					' result as the publishing branch.
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
			End Try

			Return Nothing

		End Function

		''' <summary>
		''' Reads the table at TableIndex. With no array argument it loads only the first row into
		''' this instance; with any array, even an empty one, it replaces that array with a new one
		''' holding one filled record per row. Returns False for a Nothing DataSet, an empty table
		''' or any exception, and True otherwise.
		''' </summary>
		Public Function FromDataSet(ByRef dsConfigTaskLink As DataSet, Optional ByRef objConfigTaskLink As ConfigTaskLink() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

			If dsConfigTaskLink Is Nothing Then Return False

			Dim retVal As Boolean = True
			Dim dvConfigTaskLink As System.Data.DataView
			Dim dtrConfigTaskLink As System.Data.DataRowView

			Try

				' A DataView without a filter lists current rows only, so rows marked deleted are
				' neither counted nor loaded; a TableIndex past the last table throws, and the
				' catch returns False.
				dvConfigTaskLink = New System.Data.DataView(dsConfigTaskLink.Tables.Item(TableIndex))
				If Not dvConfigTaskLink.Count > 0 Then
					' The caller's array is cleared on an empty table, so after a False result the
					' array may be Nothing even though one was passed in.
					objConfigTaskLink = Nothing
					Return False
				End If

				Dim cnt As Integer = 0
				If objConfigTaskLink Is Nothing Then
					' Single mode uses row 0 only; any further rows are ignored.
					dtrConfigTaskLink = dvConfigTaskLink.Item(0)
					' Fields are assigned directly, so no PropertyChange, _IsDirty change or
					' Validate happens here. A DBNull column makes its CType throw; fields already
					' copied keep their new values, the rest keep their old ones, and the method
					' returns False.
					_IDConfigTaskLink = CType(dtrConfigTaskLink.Item("IDConfigTaskLink"), Integer)
					_PortalID = CType(dtrConfigTaskLink.Item("PortalID"), Integer)
					_ParentTaskID = CType(dtrConfigTaskLink.Item("ParentTaskID"), Integer)
					_ConfigTasksID = CType(dtrConfigTaskLink.Item("ConfigTasksID"), Integer)
					_Title = CType(dtrConfigTaskLink.Item("Title"), String)
					_Force = CType(dtrConfigTaskLink.Item("Force"), Integer)
					_LastExecution = CType(dtrConfigTaskLink.Item("LastExecution"), Date)
					_Enable = CType(dtrConfigTaskLink.Item("Enable"), Integer)
					_TimeInterval = CType(dtrConfigTaskLink.Item("TimeInterval"), String)
					_LastUpdated = CType(dtrConfigTaskLink.Item("LastUpdated"), Date)

				Else

					' ReDim without Preserve discards the caller's elements and sizes the array to
					' the row count, e.g. 3 rows give indices 0 to 2; because the parameter is
					' ByRef, the caller receives this new array.
					ReDim objConfigTaskLink(dvConfigTaskLink.Count - 1)
					
					For Each dtrConfigTaskLink In dvConfigTaskLink
						
						' Each row gets its own new instance filled by Fill; cnt supplies the
						' array slot because For Each gives no index.
						objConfigTaskLink(cnt) = New ConfigTaskLink
						objConfigTaskLink(cnt).Fill(CType(dtrConfigTaskLink.Item("IDConfigTaskLink"), Integer), CType(dtrConfigTaskLink.Item("PortalID"), Integer), CType(dtrConfigTaskLink.Item("ParentTaskID"), Integer), CType(dtrConfigTaskLink.Item("ConfigTasksID"), Integer), CType(dtrConfigTaskLink.Item("Title"), String), CType(dtrConfigTaskLink.Item("Force"), Integer), CType(dtrConfigTaskLink.Item("LastExecution"), Date), CType(dtrConfigTaskLink.Item("Enable"), Integer), CType(dtrConfigTaskLink.Item("TimeInterval"), String), CType(dtrConfigTaskLink.Item("LastUpdated"), Date))
						cnt = cnt + 1

					Next

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				retVal = False
			End Try

			Return retVal

		End Function

		''' <summary>
		''' Always replaces dsConfigTaskLink with a new DataSet holding one table named
		''' ConfigTaskLink, whose ten columns match the names and types that ToDataSet writes and
		''' FromDataSet reads. Returns True unless an exception occurs.
		''' </summary>
		Public Function CreateDataset(ByRef dsConfigTaskLink As DataSet) As Boolean
					
			Dim retVal As Boolean = True
			Dim _ConfigTaskLink As DataTable
			Dim pk(0) As DataColumn
			
			Try

				dsConfigTaskLink = New DataSet
				_ConfigTaskLink = dsConfigTaskLink.Tables.Add("ConfigTaskLink")
					
				' The key column is captured as it is added so that it can become the
				' single-column primary key, which keeps IDConfigTaskLink unique within the table.
				pk(0) = _ConfigTaskLink.Columns.Add("IDConfigTaskLink", System.Type.GetType("System.Int32"))
				_ConfigTaskLink.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
				_ConfigTaskLink.Columns.Add("ParentTaskID", System.Type.GetType("System.Int32"))
				_ConfigTaskLink.Columns.Add("ConfigTasksID", System.Type.GetType("System.Int32"))
				_ConfigTaskLink.Columns.Add("Title", System.Type.GetType("System.String"))
				_ConfigTaskLink.Columns.Add("Force", System.Type.GetType("System.Int32"))
				_ConfigTaskLink.Columns.Add("LastExecution", System.Type.GetType("System.DateTime"))
				_ConfigTaskLink.Columns.Add("Enable", System.Type.GetType("System.Int32"))
				_ConfigTaskLink.Columns.Add("TimeInterval", System.Type.GetType("System.String"))
				_ConfigTaskLink.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))

				_ConfigTaskLink.PrimaryKey = pk

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				retVal = False
			End Try

			Return retVal

		End Function

#End Region

#Region " ** PROPERTY BAG METHODS ** "

		''' <summary>
		''' Builds the editable bag schema with CreatePropertyBag, then initializes each spec from
		''' this instance's fields or, when objConfigTaskLink is given, from that object's
		''' properties. Returns Nothing if the bag cannot be built or a step throws.
		''' </summary>
		Public Function ToPropertyBag(Optional ByRef objConfigTaskLink As ConfigTaskLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
			Try
				Dim myPropertyBag As Core.Support.PropertyBag
				' CreatePropertyBag sets myPropertyBag through its ByRef parameter and returns
				' that same bag, or Nothing after a failure, which is what this test checks.
				If CreatePropertyBag(myPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				If objConfigTaskLink Is Nothing Then
					' Each spec is looked up by name, so these names must match the ones added in
					' CreatePropertyBag.
					myPropertyBag.Properties("IDConfigTaskLink").InitializeValues(_IDConfigTaskLink)
					myPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
					myPropertyBag.Properties("ParentTaskID").InitializeValues(_ParentTaskID)
					myPropertyBag.Properties("ConfigTasksID").InitializeValues(_ConfigTasksID)
					myPropertyBag.Properties("Title").InitializeValues(_Title)
					myPropertyBag.Properties("Force").InitializeValues(_Force)
					myPropertyBag.Properties("LastExecution").InitializeValues(_LastExecution)
					myPropertyBag.Properties("Enable").InitializeValues(_Enable)
					myPropertyBag.Properties("TimeInterval").InitializeValues(_TimeInterval)
					myPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)

				Else

					myPropertyBag.Properties("IDConfigTaskLink").InitializeValues(objConfigTaskLink.IDConfigTaskLink)
					myPropertyBag.Properties("PortalID").InitializeValues(objConfigTaskLink.PortalID)
					myPropertyBag.Properties("ParentTaskID").InitializeValues(objConfigTaskLink.ParentTaskID)
					myPropertyBag.Properties("ConfigTasksID").InitializeValues(objConfigTaskLink.ConfigTasksID)
					myPropertyBag.Properties("Title").InitializeValues(objConfigTaskLink.Title)
					myPropertyBag.Properties("Force").InitializeValues(objConfigTaskLink.Force)
					myPropertyBag.Properties("LastExecution").InitializeValues(objConfigTaskLink.LastExecution)
					myPropertyBag.Properties("Enable").InitializeValues(objConfigTaskLink.Enable)
					myPropertyBag.Properties("TimeInterval").InitializeValues(objConfigTaskLink.TimeInterval)
					myPropertyBag.Properties("LastUpdated").InitializeValues(objConfigTaskLink.LastUpdated)
					
				End If
				Return myPropertyBag

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Fills a fresh bag from one row of a DataSet table and leaves this instance's fields
		''' alone. A Nothing DataSet gives a bag built with the default DefaultProperty and
		''' DisplayProperty and no values set. A RowIndex at or beyond the row count also gives a
		''' bag with no values, e.g. RowIndex 2 on a two-row table.
		''' </summary>
		Public Function ToPropertyBag(ByRef dsConfigTaskLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

			' Passing the Nothing literal to the ByRef parameter hands CreatePropertyBag a
			' temporary variable, so only its return value carries the bag back.
			If dsConfigTaskLink Is Nothing Then Return CreatePropertyBag(Nothing)

			Dim retVal As Boolean = True
			Dim dvConfigTaskLink As DataView
			Dim dtrConfigTaskLink As DataRowView

			Try
				Dim myPropertyBag As Core.Support.PropertyBag
				If CreatePropertyBag(myPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				dvConfigTaskLink = New DataView(dsConfigTaskLink.Tables.Item(TableIndex))
				If Not dvConfigTaskLink.Count > RowIndex Then Return myPropertyBag

				' A negative RowIndex makes Item throw, which the catch turns into a Nothing
				' result.
				dtrConfigTaskLink = dvConfigTaskLink.Item(RowIndex)
				' Row values, DBNull included, go to InitializeValues as they are; FromDataSet, by
				' contrast, casts each one.
				myPropertyBag.Properties("IDConfigTaskLink").InitializeValues(dtrConfigTaskLink.Item("IDConfigTaskLink"))
				myPropertyBag.Properties("PortalID").InitializeValues(dtrConfigTaskLink.Item("PortalID"))
				myPropertyBag.Properties("ParentTaskID").InitializeValues(dtrConfigTaskLink.Item("ParentTaskID"))
				myPropertyBag.Properties("ConfigTasksID").InitializeValues(dtrConfigTaskLink.Item("ConfigTasksID"))
				myPropertyBag.Properties("Title").InitializeValues(dtrConfigTaskLink.Item("Title"))
				myPropertyBag.Properties("Force").InitializeValues(dtrConfigTaskLink.Item("Force"))
				myPropertyBag.Properties("LastExecution").InitializeValues(dtrConfigTaskLink.Item("LastExecution"))
				myPropertyBag.Properties("Enable").InitializeValues(dtrConfigTaskLink.Item("Enable"))
				myPropertyBag.Properties("TimeInterval").InitializeValues(dtrConfigTaskLink.Item("TimeInterval"))
				myPropertyBag.Properties("LastUpdated").InitializeValues(dtrConfigTaskLink.Item("LastUpdated"))
				Return myPropertyBag

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
			
		End Function

		''' <summary>
		''' Same row-to-bag copy as the DataSet overload of ToPropertyBag, but the bag comes from
		''' CreatePreviewBag with IsReadOnly True; the Nothing-DataSet path still builds its bag
		''' with CreatePropertyBag.
		''' </summary>
		Public Function ToPreviewBag(ByRef dsConfigTaskLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

			If dsConfigTaskLink Is Nothing Then Return CreatePropertyBag(Nothing)

			Dim retVal As Boolean = True
			Dim dvConfigTaskLink As DataView
			Dim dtrConfigTaskLink As DataRowView

			Try
				Dim myPropertyBag As Core.Support.PropertyBag
				If CreatePreviewBag(myPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				dvConfigTaskLink = New DataView(dsConfigTaskLink.Tables.Item(TableIndex))
				If Not dvConfigTaskLink.Count > RowIndex Then Return myPropertyBag

				dtrConfigTaskLink = dvConfigTaskLink.Item(RowIndex)
				myPropertyBag.Properties("IDConfigTaskLink").InitializeValues(dtrConfigTaskLink.Item("IDConfigTaskLink"))
				myPropertyBag.Properties("PortalID").InitializeValues(dtrConfigTaskLink.Item("PortalID"))
				myPropertyBag.Properties("ParentTaskID").InitializeValues(dtrConfigTaskLink.Item("ParentTaskID"))
				myPropertyBag.Properties("ConfigTasksID").InitializeValues(dtrConfigTaskLink.Item("ConfigTasksID"))
				myPropertyBag.Properties("Title").InitializeValues(dtrConfigTaskLink.Item("Title"))
				myPropertyBag.Properties("Force").InitializeValues(dtrConfigTaskLink.Item("Force"))
				myPropertyBag.Properties("LastExecution").InitializeValues(dtrConfigTaskLink.Item("LastExecution"))
				myPropertyBag.Properties("Enable").InitializeValues(dtrConfigTaskLink.Item("Enable"))
				myPropertyBag.Properties("TimeInterval").InitializeValues(dtrConfigTaskLink.Item("TimeInterval"))
				myPropertyBag.Properties("LastUpdated").InitializeValues(dtrConfigTaskLink.Item("LastUpdated"))
				Return myPropertyBag

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
			
		End Function

		''' <summary>
		''' Builds one read-only preview bag per current row and returns them as Hashtable keys,
		''' each mapped to a display value. That value is the value member of the aHash entry whose
		''' key is the row's ID as text, or the row's Title when aHash is Nothing or lacks that key.
		''' A Nothing DataSet or an exception gives an empty Hashtable.
		''' </summary>
		Public Function ToPreviewBags(ByRef dsConfigTaskLink As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As System.Collections.Hashtable

			Dim retVal As New Hashtable
			If dsConfigTaskLink Is Nothing Then Return retVal

			Dim dvConfigTaskLink As DataView
			Dim dtrConfigTaskLink As DataRowView

			Try
				dvConfigTaskLink = New DataView(dsConfigTaskLink.Tables.Item(TableIndex))
				For Each dtrConfigTaskLink In dvConfigTaskLink

					Dim myPropertyBag As Core.Support.PropertyBag
					' A failed bag build returns Nothing at once, discarding any entries already
					' added, instead of returning an empty Hashtable.
					If CreatePreviewBag(myPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

					myPropertyBag.Properties("IDConfigTaskLink").InitializeValues(dtrConfigTaskLink.Item("IDConfigTaskLink"))
					myPropertyBag.Properties("PortalID").InitializeValues(dtrConfigTaskLink.Item("PortalID"))
					myPropertyBag.Properties("ParentTaskID").InitializeValues(dtrConfigTaskLink.Item("ParentTaskID"))
					myPropertyBag.Properties("ConfigTasksID").InitializeValues(dtrConfigTaskLink.Item("ConfigTasksID"))
					myPropertyBag.Properties("Title").InitializeValues(dtrConfigTaskLink.Item("Title"))
					myPropertyBag.Properties("Force").InitializeValues(dtrConfigTaskLink.Item("Force"))
					myPropertyBag.Properties("LastExecution").InitializeValues(dtrConfigTaskLink.Item("LastExecution"))
					myPropertyBag.Properties("Enable").InitializeValues(dtrConfigTaskLink.Item("Enable"))
					myPropertyBag.Properties("TimeInterval").InitializeValues(dtrConfigTaskLink.Item("TimeInterval"))
					myPropertyBag.Properties("LastUpdated").InitializeValues(dtrConfigTaskLink.Item("LastUpdated"))
					' The ID is converted to a string for the lookup, so aHash must be keyed by
					' text such as "42", not by the integer.
					If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(dtrConfigTaskLink.Item("IDConfigTaskLink"), String)) Then
						retVal.Add(myPropertyBag, aHash.Item(CType(dtrConfigTaskLink.Item("IDConfigTaskLink"), String)).value)

					Else
						retVal.Add(myPropertyBag, dtrConfigTaskLink.Item("Title"))

					End If

				Next

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				retVal = New Hashtable
			End Try

			Return retVal

		End Function

		''' <summary>
		''' Copies bag values back into a record. With no target and CreateIfNothing False, it
		''' writes this instance's fields directly. With a target, or with CreateIfNothing True, it
		''' assigns through the target's property setters. Returns False for a Nothing bag or any
		''' exception, and True otherwise.
		''' </summary>
		Public Function FromPropertyBag(ByRef pbConfigTaskLink As Core.Support.PropertyBag, Optional ByRef objConfigTaskLink As ConfigTaskLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbConfigTaskLink Is Nothing Then Return False
			Dim retVal As Boolean = True

			Try

				' A record created here reaches the caller's variable because the parameter is
				' ByRef, and the branch below then writes into that new record rather than into
				' this one.
				If CreateIfNothing And objConfigTaskLink Is Nothing Then
					objConfigTaskLink = New ConfigTaskLink
				End If

				If objConfigTaskLink Is Nothing Then
					' PortalID, ParentTaskID and ConfigTasksID are read from RawValue through
					' ToInt32, the others from Value with CType; a value that cannot be converted
					' throws, and the fields assigned before it stay changed.
					_IDConfigTaskLink = CType(pbConfigTaskLink.Properties("IDConfigTaskLink").Value, Integer)
					_PortalID = CType(pbConfigTaskLink.Properties("PortalID").RawValue.ToInt32, Integer)
					_ParentTaskID = CType(pbConfigTaskLink.Properties("ParentTaskID").RawValue.ToInt32, Integer)
					_ConfigTasksID = CType(pbConfigTaskLink.Properties("ConfigTasksID").RawValue.ToInt32, Integer)
					_Title = CType(pbConfigTaskLink.Properties("Title").Value, String)
					_Force = CType(pbConfigTaskLink.Properties("Force").Value, Integer)
					_LastExecution = CType(pbConfigTaskLink.Properties("LastExecution").Value, Date)
					_Enable = CType(pbConfigTaskLink.Properties("Enable").Value, Integer)
					_TimeInterval = CType(pbConfigTaskLink.Properties("TimeInterval").Value, String)
					_LastUpdated = CType(pbConfigTaskLink.Properties("LastUpdated").Value, Date)

				Else
					' The key is assigned first. Each setter raises PropertyChange for a differing
					' value and sets the target's _IsDirty; a handler that cancels keeps only that
					' one field unchanged, while the later assignments still apply.
					objConfigTaskLink.IDConfigTaskLink = CType(pbConfigTaskLink.Properties("IDConfigTaskLink").Value, Integer)
					objConfigTaskLink.PortalID = CType(pbConfigTaskLink.Properties("PortalID").RawValue.ToInt32, Integer)
					objConfigTaskLink.ParentTaskID = CType(pbConfigTaskLink.Properties("ParentTaskID").RawValue.ToInt32, Integer)
					objConfigTaskLink.ConfigTasksID = CType(pbConfigTaskLink.Properties("ConfigTasksID").RawValue.ToInt32, Integer)
					objConfigTaskLink.Title = CType(pbConfigTaskLink.Properties("Title").Value, String)
					objConfigTaskLink.Force = CType(pbConfigTaskLink.Properties("Force").Value, Integer)
					objConfigTaskLink.LastExecution = CType(pbConfigTaskLink.Properties("LastExecution").Value, Date)
					objConfigTaskLink.Enable = CType(pbConfigTaskLink.Properties("Enable").Value, Integer)
					objConfigTaskLink.TimeInterval = CType(pbConfigTaskLink.Properties("TimeInterval").Value, String)
					objConfigTaskLink.LastUpdated = CType(pbConfigTaskLink.Properties("LastUpdated").Value, Date)

				End If

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				retVal = False
			End Try

			Return retVal

		End Function

		''' <summary>
		''' Creates a new bag with one spec per field, in field order, taking each title, category
		''' and description from the definitions LoadProperties registers. The key spec is
		''' read-only, and DefaultProperty falls back to IDConfigTaskLink when none is given. On
		''' failure pbBag is set to Nothing and Nothing is returned, which the callers test for.
		''' </summary>
		Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

			Try
				pbBag = New beldaVan.Core.Support.PropertyBag

				Dim sp As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDConfigTaskLink", Me.Properties("IDConfigTaskLink").Title, GetType(System.Int32), Me.Properties("IDConfigTaskLink").Category, Me.Properties("IDConfigTaskLink").Description)
				sp.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigTaskLink"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("ParentTaskID", Me.Properties("ParentTaskID").Title, GetType(System.Int32), Me.Properties("ParentTaskID").Category, Me.Properties("ParentTaskID").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("ConfigTasksID", Me.Properties("ConfigTasksID").Title, GetType(System.Int32), Me.Properties("ConfigTasksID").Category, Me.Properties("ConfigTasksID").Description)
				pbBag.Properties.Add(sp)

				' Title and TimeInterval use PropertyTextSpec, which takes one more argument than
				' PropertySpec; every other field uses a plain PropertySpec typed like its column.
				sp = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("Force", Me.Properties("Force").Title, GetType(System.Int32), Me.Properties("Force").Category, Me.Properties("Force").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("LastExecution", Me.Properties("LastExecution").Title, GetType(System.DateTime), Me.Properties("LastExecution").Category, Me.Properties("LastExecution").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("Enable", Me.Properties("Enable").Title, GetType(System.Int32), Me.Properties("Enable").Category, Me.Properties("Enable").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertyTextSpec("TimeInterval", Me.Properties("TimeInterval").Title, GetType(System.String), Me.Properties("TimeInterval").Category, Me.Properties("TimeInterval").Description, True)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
				pbBag.Properties.Add(sp)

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
		''' Builds the same specs, defaults and read-only key as CreatePropertyBag, then applies
		''' IsReadOnly to the whole bag, True unless the caller says otherwise.
		''' </summary>
		Public Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

			Try
				pbBag = New beldaVan.Core.Support.PropertyBag

				Dim sp As beldaVan.Core.Support.PropertySpec = New beldaVan.Core.Support.PropertySpec("IDConfigTaskLink", Me.Properties("IDConfigTaskLink").Title, GetType(System.Int32), Me.Properties("IDConfigTaskLink").Category, Me.Properties("IDConfigTaskLink").Description)
				sp.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigTaskLink"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("ParentTaskID", Me.Properties("ParentTaskID").Title, GetType(System.Int32), Me.Properties("ParentTaskID").Category, Me.Properties("ParentTaskID").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("ConfigTasksID", Me.Properties("ConfigTasksID").Title, GetType(System.Int32), Me.Properties("ConfigTasksID").Category, Me.Properties("ConfigTasksID").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("Force", Me.Properties("Force").Title, GetType(System.Int32), Me.Properties("Force").Category, Me.Properties("Force").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("LastExecution", Me.Properties("LastExecution").Title, GetType(System.DateTime), Me.Properties("LastExecution").Category, Me.Properties("LastExecution").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("Enable", Me.Properties("Enable").Title, GetType(System.Int32), Me.Properties("Enable").Category, Me.Properties("Enable").Description)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertyTextSpec("TimeInterval", Me.Properties("TimeInterval").Title, GetType(System.String), Me.Properties("TimeInterval").Category, Me.Properties("TimeInterval").Description, True)
				pbBag.Properties.Add(sp)

				sp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
				pbBag.Properties.Add(sp)

				' Applied only after every spec is added, as the last change to the bag.
				pbBag.IsReadOnly = IsReadOnly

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
		''' Registers one definition per field under the exact names that CreatePropertyBag and
		''' CreatePreviewBag look up. PortalID, Title and LastUpdated get a title, description and
		''' category; the other fields get only their name.
		''' </summary>
		Protected Overrides Sub LoadProperties()

			Properties.Add("IDConfigTaskLink", New Core.Support.PropertyDefinition("IDConfigTaskLink"))
			Properties.Add("PortalID", New Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
			Properties.Add("ParentTaskID", New Core.Support.PropertyDefinition("ParentTaskID"))
			Properties.Add("ConfigTasksID", New Core.Support.PropertyDefinition("ConfigTasksID"))
			Properties.Add("Title", New Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
			Properties.Add("Force", New Core.Support.PropertyDefinition("Force"))
			Properties.Add("LastExecution", New Core.Support.PropertyDefinition("LastExecution"))
			Properties.Add("Enable", New Core.Support.PropertyDefinition("Enable"))
			Properties.Add("TimeInterval", New Core.Support.PropertyDefinition("TimeInterval"))
			Properties.Add("LastUpdated", New Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))

		End Sub

#End Region

		''' <summary>
		''' Reports Object, so callers treat the record as a composite value; none of the
		''' conversions below use provider.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive key, e.g. 7 gives True while 0 or -3 give False.
		''' </summary>
		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			If _IDConfigTaskLink > 0 Then
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Convert.ToByte throws OverflowException outside 0 to 255, e.g. for a key of 300.
		''' </summary>
		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			Return System.Convert.ToByte(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Maps the key to the character with that code and throws OverflowException for negative
		''' keys or keys above 65535.
		''' </summary>
		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			Return System.Convert.ToChar(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' The only conversion not based on the key: it returns LastUpdated.
		''' </summary>
		Public Overloads Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			Return _LastUpdated
		End Function

		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return System.Convert.ToDecimal(_IDConfigTaskLink)
		End Function

		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return System.Convert.ToDouble(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Throws OverflowException for keys outside -32768 to 32767.
		''' </summary>
		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			Return System.Convert.ToInt16(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Returns the key itself with no range check, since it is already an Integer.
		''' </summary>
		Public Overloads Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			Return _IDConfigTaskLink
		End Function

		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return System.Convert.ToInt64(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Throws OverflowException for keys outside -128 to 127.
		''' </summary>
		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			Return System.Convert.ToSByte(_IDConfigTaskLink)
		End Function

		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return System.Convert.ToSingle(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Gives the same text as the parameterless ToString, e.g. "42".
		''' </summary>
		Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			Return System.Convert.ToString(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Converts the key, not the record, so asking for String gives e.g. "42"; a target type
		''' the key cannot be turned into makes ChangeType throw.
		''' </summary>
		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			Return System.Convert.ChangeType(_IDConfigTaskLink, conversionType)
		End Function

		''' <summary>
		''' Throws OverflowException for negative keys and for keys above 65535.
		''' </summary>
		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			Return System.Convert.ToUInt16(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Throws OverflowException for negative keys.
		''' </summary>
		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			Return System.Convert.ToUInt32(_IDConfigTaskLink)
		End Function

		''' <summary>
		''' Throws OverflowException for negative keys.
		''' </summary>
		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			Return System.Convert.ToUInt64(_IDConfigTaskLink)
		End Function
	End Class
End Namespace
