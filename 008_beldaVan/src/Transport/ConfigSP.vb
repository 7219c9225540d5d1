Option Strict Off
Option Explicit On 

Imports System
Imports System.Xml.Serialization
Imports System.Data
Imports beldaVan.Core.Support
Imports beldaVan.Cache

Namespace Transport
	''' <summary>
	''' This is one stored-procedure entry. Equality, ToString and most IConvertible conversions
	''' depend only on IDConfigSP, and each public property is serialized as an XML attribute.
	''' </summary>
	<Serializable(), XmlRoot("ConfigSP")> Public Class ConfigSP
		Inherits Base
		Implements IConvertible

		Private _IDConfigSP As Integer = 0
		Private _ConfigID As Integer = 0
		Private _Title As String = ""
		Private _Name As String = ""
		Private _spType As Integer = 0
		Private _spMajor As Integer = 0
		Private _spMinor As Integer = 0
		''' <summary>
		''' A new instance carries the time it was created until it is filled.
		''' </summary>
		Private _LastUpdated As Date = Now
		Private _Description As String = ""
		Private _spBody As Byte()

        ''' <summary>
        ''' Validates the business constraints of the object
        ''' </summary>
        ''' <remarks></remarks>
        Overrides Sub Validate()
            ' No field is checked, so every combination of values counts as valid. Each
            ' constructor, Fill and every accepted setter change call this.
            _Valid = True
        End Sub

		''' <summary>
		''' Creates an instance of the ConfigSP class
		''' </summary>
		''' <remarks></remarks>
		Sub New()
			' The name given to the base matches the table name that CreateDataset builds.
			MyBase.New("ConfigSP")
			Validate()
		End Sub

		''' <summary>
		''' Creates an instance of the ConfigSP class with a cache manager
		''' </summary>
		''' <param name="aCache">The Cache Manager to use/param>
		''' <remarks></remarks>
		Sub New(ByRef aCache As CacheManager)
			MyBase.New("ConfigSP")
			' The cache is assigned before Validate runs.
			Cache = aCache
			Validate()
		End Sub


		''' <summary>
		''' Create an instance of the ConfigSP class filled with values
		''' </summary>
		''' <param name="IDConfigSP">The unique ID of the ConfigSP/param>
		''' <param name="ConfigID">The identifier of the configuration to which the SP is linked/param>
		''' <param name="Title">The Title of the item/param>
		''' <param name="Name">The SQL Name of the SP/param>
		''' <param name="spType">The type of SP this is/param>
		''' <param name="spMajor">Usually 1 for a dedicated SP, or the last major version for a versioned SP/param>
		''' <param name="spMinor">Usually 0 for dedicated SPs, or the last minor version for a versioned SP/param>
		''' <param name="LastUpdated">The last time the record was updated/param>
		''' <param name="Description">The Description to be displayed for certain lists/param>
		''' <param name="spBody">The environment that the stored procedure should run in (0-Production,1-Development,2-QA,3-Maintenance/param>
		''' <remarks></remarks>
		Public Sub New(ByVal [IDConfigSP] As Integer, ByVal [ConfigID] As Integer, ByVal [Title] As String, ByVal [Name] As String, ByVal [spType] As Integer, ByVal [spMajor] As Integer, ByVal [spMinor] As Integer, ByVal [LastUpdated] As Date, ByVal [Description] As String, ByVal [spBody] As Byte())
			MyBase.New("ConfigSP")

			_IDConfigSP = [IDConfigSP]
			_ConfigID = [ConfigID]
			_Title = [Title]
			_Name = [Name]
			_spType = [spType]
			_spMajor = [spMajor]
			_spMinor = [spMinor]
			_LastUpdated = [LastUpdated]
			_Description = [Description]
			_spBody = [spBody]
			Validate()
		End Sub

		''' <summary>
		''' Initializes the ConfigSP class initialized with values
		''' </summary>
		''' <param name="IDConfigSP">The unique ID of the ConfigSP/param>
		''' <param name="ConfigID">The identifier of the configuration to which the SP is linked/param>
		''' <param name="Title">The Title of the item/param>
		''' <param name="Name">The SQL Name of the SP/param>
		''' <param name="spType">The type of SP this is/param>
		''' <param name="spMajor">Usually 1 for a dedicated SP, or the last major version for a versioned SP/param>
		''' <param name="spMinor">Usually 0 for dedicated SPs, or the last minor version for a versioned SP/param>
		''' <param name="LastUpdated">The last time the record was updated/param>
		''' <param name="Description">The Description to be displayed for certain lists/param>
		''' <param name="spBody">The environment that the stored procedure should run in (0-Production,1-Development,2-QA,3-Maintenance/param>
		''' <remarks></remarks>
		Public Sub Fill(ByVal [IDConfigSP] As Integer, ByVal [ConfigID] As Integer, ByVal [Title] As String, ByVal [Name] As String, ByVal [spType] As Integer, ByVal [spMajor] As Integer, ByVal [spMinor] As Integer, ByVal [LastUpdated] As Date, ByVal [Description] As String, ByVal [spBody] As Byte())

			_IDConfigSP = [IDConfigSP]
			_ConfigID = [ConfigID]
			_Title = [Title]
			_Name = [Name]
			_spType = [spType]
			_spMajor = [spMajor]
			_spMinor = [spMinor]
			_LastUpdated = [LastUpdated]
			_Description = [Description]
			_spBody = [spBody]
			Validate()
		End Sub

		''' <summary>
		''' Retrieves a string representing the ConfigSP
		''' </summary>
		''' <returns>The string representation of the ConfigSP/returns>
		''' <remarks></remarks>
		Overloads Overrides Function ToString() As String
			' Only the ID is returned; for example, ID 42 gives "42".
			Return _IDConfigSP.ToString
		End Function

		''' <summary>
		''' Tests if the ConfigSP object is equal to another object
		''' </summary>
		''' <param name="obj">The object to test equality to/param>
		''' <returns>True if the objects are equal, false otherwise/returns>
		''' <remarks></remarks>
		Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
			' Types must match exactly, so a subclass instance never equals a ConfigSP even when
			' the IDs match. Only IDConfigSP is compared, so two unsaved instances that both have
			' ID 0 are equal.
			If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False

			Return (CType(obj, ConfigSP).IDConfigSP = IDConfigSP)
		End Function

		''' <summary>
		''' ID is hidden from the property grid and from XML. IDConfigSP is the serialized, visible
		''' alias for the same field.
		''' </summary>
		<System.ComponentModel.Browsable(False), XmlIgnore()> Overrides Property ID() As Integer
			Get
				Return _IDConfigSP
			End Get
			Set(ByVal Value As Integer)
				' Every setter follows the same pattern. Nothing happens when the value is
				' unchanged. A PropertyChange handler can set cancel to True to keep the old
				' value, and then the dirty flag stays as it was.
				If Not Value = _IDConfigSP Then
					Dim cancel As Boolean = False
					' The change is reported under the name "IDConfigSP" even when it arrives
					' through ID, so listeners see the public property name.
					PropertyChange(Me, "IDConfigSP", Value, _IDConfigSP, cancel)
					If Not cancel Then
						_IsDirty = True
						_IDConfigSP = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description("The unique id assigned to the record"), XmlAttribute("IDConfigSP")> Property IDConfigSP() As Integer
			Get
				Return _IDConfigSP
			End Get
			Set(ByVal Value As Integer)
				' This delegates to ID so that change notification, the dirty flag and validation
				' all run once, in one place.
				Me.ID = Value
			End Set
		End Property

		<System.ComponentModel.Description(""), XmlAttribute("ConfigID")> Property ConfigID() As Integer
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

		<System.ComponentModel.Description(""), XmlAttribute("Title")> Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				' With VB string comparison, Nothing equals "", so assigning Nothing to an empty
				' Title is treated as no change.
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

		<System.ComponentModel.Description(""), XmlAttribute("Name")> Property Name() As String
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

		<System.ComponentModel.Description(""), XmlAttribute("spType")> Property spType() As Integer
			Get
				Return _spType
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _spType Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "spType", Value, _spType, cancel)
					If Not cancel Then
						_IsDirty = True
						_spType = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description(""), XmlAttribute("spMajor")> Property spMajor() As Integer
			Get
				Return _spMajor
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _spMajor Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "spMajor", Value, _spMajor, cancel)
					If Not cancel Then
						_IsDirty = True
						_spMajor = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description(""), XmlAttribute("spMinor")> Property spMinor() As Integer
			Get
				Return _spMinor
			End Get
			Set(ByVal Value As Integer)
				If Not Value = _spMinor Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "spMinor", Value, _spMinor, cancel)
					If Not cancel Then
						_IsDirty = True
						_spMinor = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<System.ComponentModel.Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Property LastUpdated() As Date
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

		<System.ComponentModel.Description(""), XmlAttribute("Description")> Property Description() As String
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

		<System.ComponentModel.Description(""), XmlAttribute("spBody")> Property spBody() As Byte()
			Get
				Return _spBody
			End Get
			Set(ByVal Value As Byte())
				' Arrays are compared by reference, so assigning a new array with the same bytes
				' counts as a change and marks the object dirty. Changing bytes inside the current
				' array raises no change and leaves _IsDirty as it was.
				If Not Value Is _spBody Then
					Dim cancel As Boolean = False
					PropertyChange(Me, "spBody", Value, _spBody, cancel)
					If Not cancel Then
						_IsDirty = True
						_spBody = Value
						Validate()
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Converts this instance of a ConfigSP into a datset
		''' </summary>
		''' <param name="objConfigSP">An array of ConfigSP's to fill the data set with/param>
		''' <returns>A dataset based on the instance of the class/returns>
		''' <remarks>TO USE: Typically called by an inherited class to assist in filling the dataset.  To fill it use:
		''' Dim MyClass as New ConfigSP(...)
		''' Dim ds as DataSet = MyClass.ToDataSet
		''' or dim objConfigSPs() as New ConfigSP
		''' New ConfigSP(...), New ConfigSP(...)...
		''' Call objConfigSPs(0).ToDataSet(ds,objConfigSPs)
		''' </remarks>
		Function ToDataSet(Optional ByRef objConfigSP() As ConfigSP = Nothing) As DataSet
			Dim obj As ConfigSP
			Dim ds As DataSet
			Try
				If (CreateDataset(ds) = True) Then
					' Without an array, one row is built from this instance. With an array, one
					' row is built per element and this instance's own fields are ignored. An
					' empty array gives a table with no rows.
					If objConfigSP Is Nothing Then
						' Take the current instance
						Dim row As DataRow
						row = ds.Tables("ConfigSP").NewRow()

						row("IDConfigSP") = _IDConfigSP
						row("ConfigID") = _ConfigID
						row("Title") = _Title
						row("Name") = _Name
						row("spType") = _spType
						row("spMajor") = _spMajor
						row("spMinor") = _spMinor
						row("LastUpdated") = _LastUpdated
						row("Description") = _Description
						row("spBody") = _spBody

						ds.Tables("ConfigSP").Rows.Add(row)
					Else
						' Take the passed in value
						For Each obj In objConfigSP
							Dim row As DataRow
							row = ds.Tables("ConfigSP").NewRow()

							' obj.ID reads the same field as IDConfigSP.
							row("IDConfigSP") = obj.ID
							row("ConfigID") = obj.ConfigID
							row("Title") = obj.Title
							row("Name") = obj.Name
							row("spType") = obj.spType
							row("spMajor") = obj.spMajor
							row("spMinor") = obj.spMinor
							row("LastUpdated") = obj.LastUpdated
							row("Description") = obj.Description
							row("spBody") = obj.spBody

							' Duplicate IDs in the array violate the primary key. The exception is
							' caught, and the method then returns Nothing unless ThrowErrors is
							' set.
							ds.Tables("ConfigSP").Rows.Add(row)
						Next
					End If

					Return ds
				End If
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
			End Try
			' This is reached when CreateDataset fails or any row cannot be added.
			Return Nothing
		End Function

		''' <summary>
		''' Reads a dataset into the instance of the class
		''' </summary>
		''' <param name="dsConfigSP">The dataset to read into the class/param>
		''' <param name="objConfigSP">The array of ConfigSP classes to fill from the dataset/param>
		''' <param name="TableIndex">The table index of the table in the dataset/param>
		''' <returns>True if filled successfully/returns>
		''' <remarks>
		''' </remarks>
		Function FromDataSet(ByRef dsConfigSP As DataSet, Optional ByRef objConfigSP() As ConfigSP = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			If dsConfigSP Is Nothing Then Return False
			Dim tablerow As DataRowView
			Dim bSuccess As Boolean = True
			Try
				' A TableIndex outside the dataset's tables throws. The exception is caught and
				' the method returns False.
				Dim viewConfigSP As New DataView(dsConfigSP.Tables(TableIndex))

				If viewConfigSP.Count > 0 Then
                    Dim row As Integer = 0

					If objConfigSP Is Nothing Then
						' Only the first row is read when no array is given. Fields are assigned
						' directly, so no PropertyChange is raised and _IsDirty is not set. If a
						' column fails to convert, the fields assigned before it keep their new
						' values.
						tablerow = viewConfigSP(0)


						_IDConfigSP = tablerow("IDConfigSP")
						_ConfigID = tablerow("ConfigID")
						_Title = tablerow("Title")
						_Name = tablerow("Name")
						_spType = tablerow("spType")
						_spMajor = tablerow("spMajor")
						_spMinor = tablerow("spMinor")
						_LastUpdated = tablerow("LastUpdated")
						_Description = tablerow("Description")
						_spBody = tablerow("spBody")
					Else
						' ReDim replaces the caller's array through ByRef, with one element per
						' row. For example, three rows give indexes 0 to 2, whatever the array
						' held before.
						ReDim objConfigSP(viewConfigSP.Count - 1)

						For Each tablerow In viewConfigSP
							objConfigSP(row) = New ConfigSP()
							objConfigSP(row).Fill(tablerow("IDConfigSP"), tablerow("ConfigID"), tablerow("Title"), tablerow("Name"), tablerow("spType"), tablerow("spMajor"), tablerow("spMinor"), tablerow("LastUpdated"), tablerow("Description"), tablerow("spBody"))
							row = row + 1
						Next
					End If
				Else
					' An empty table sets the caller's array to Nothing and returns False. This
					' instance is left unchanged.
					objConfigSP = Nothing
					bSuccess = False
				End If
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				bSuccess = False
			End Try
			Return bSuccess
		End Function

		''' <summary>
		''' Creates a dataset that represents the instance of the class
		''' </summary>
		''' <param name="dsConfigSP">A reference to an initialized dataset or no value (creates automatically)/param>
		''' <returns>True if successful, false otherwise/returns>
		''' <remarks></remarks>
		Function CreateDataset(ByRef dsConfigSP As DataSet) As Boolean
			Dim bSuccess As Boolean = True
			Try
				' Any dataset passed in is discarded and replaced by a new one.
				dsConfigSP = New DataSet()

				'  Create Order Table
				Dim tbConfigSP As DataTable = dsConfigSP.Tables.Add("ConfigSP")

				'  Add Columns
				Dim pk As DataColumn = tbConfigSP.Columns.Add("IDConfigSP", Type.GetType("System.Int32"))
				tbConfigSP.Columns.Add("ConfigID", Type.GetType("System.Int32"))
				tbConfigSP.Columns.Add("Title", Type.GetType("System.String"))
				tbConfigSP.Columns.Add("Name", Type.GetType("System.String"))
				tbConfigSP.Columns.Add("spType", Type.GetType("System.Int32"))
				tbConfigSP.Columns.Add("spMajor", Type.GetType("System.Int32"))
				tbConfigSP.Columns.Add("spMinor", Type.GetType("System.Int32"))
				tbConfigSP.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				tbConfigSP.Columns.Add("Description", Type.GetType("System.String"))
				tbConfigSP.Columns.Add("spBody", Type.GetType("System.Byte[]"))

				'  Set primary key
				tbConfigSP.PrimaryKey = New DataColumn() {pk}
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				bSuccess = False
			End Try
			Return bSuccess
		End Function

		''' <summary>
		''' Converts an instance of a class to a property bag
		''' </summary>
		''' <param name="objConfigSP">The instance of the class to convert (or nothing to use this instance)/param>
		''' <param name="DefaultProperty">The default property name on the property bag (defaults to IDConfigSP)/param>
		''' <param name="DisplayProperty">The display property name (defaults to Title/Name)/param>
		''' <returns>A property bag representing the class/returns>
		''' <remarks>The Default Property returned is IDConfigSP</remarks>
		Function ToPropertyBag(Optional ByRef objConfigSP As ConfigSP = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				' Create the property bag
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

				If objConfigSP Is Nothing Then
					' Take the current instance
					ToPropertyBag.Properties("IDConfigSP").InitializeValues(_IDConfigSP)
					ToPropertyBag.Properties("ConfigID").InitializeValues(_ConfigID)
					ToPropertyBag.Properties("Title").InitializeValues(_Title)
					ToPropertyBag.Properties("Name").InitializeValues(_Name)
					ToPropertyBag.Properties("spType").InitializeValues(_spType)
					ToPropertyBag.Properties("spMajor").InitializeValues(_spMajor)
					ToPropertyBag.Properties("spMinor").InitializeValues(_spMinor)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
					ToPropertyBag.Properties("Description").InitializeValues(_Description)
					ToPropertyBag.Properties("spBody").InitializeValues(_spBody)
				Else
					' Take the passed in value
					ToPropertyBag.Properties("IDConfigSP").InitializeValues(objConfigSP.IDConfigSP)
					ToPropertyBag.Properties("ConfigID").InitializeValues(objConfigSP.ConfigID)
					ToPropertyBag.Properties("Title").InitializeValues(objConfigSP.Title)
					ToPropertyBag.Properties("Name").InitializeValues(objConfigSP.Name)
					ToPropertyBag.Properties("spType").InitializeValues(objConfigSP.spType)
					ToPropertyBag.Properties("spMajor").InitializeValues(objConfigSP.spMajor)
					ToPropertyBag.Properties("spMinor").InitializeValues(objConfigSP.spMinor)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(objConfigSP.LastUpdated)
					ToPropertyBag.Properties("Description").InitializeValues(objConfigSP.Description)
					ToPropertyBag.Properties("spBody").InitializeValues(objConfigSP.spBody)
				End If
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Converts a dataset into a property bag
		''' </summary>
		''' <param name="dsConfigSP">The dataset to fill from, or nothing to fill based on this instance/param>
		''' <param name="RowIndex">The row index of the row to fill from/param>
		''' <param name="TableIndex">The table index of the table to fill from/param>
		''' <param name="DefaultProperty">The default property name on the property bag (defaults to IDConfigSP)/param>
		''' <param name="DisplayProperty">The display property name (defaults to Title/Name)/param>
		''' <returns>The property bag represented by the dataset or nothing if error/returns>
		''' <remarks>The Default Property returned is IDConfigSP</remarks>
		Function ToPropertyBag(ByRef dsConfigSP As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			' A missing dataset gives an empty bag. DefaultProperty and DisplayProperty are not
			' passed on, so the default property is IDConfigSP and no display property is set.
			If dsConfigSP Is Nothing Then Return CreatePropertyBag(ToPropertyBag)
			Dim tablerow As DataRowView
			Dim bSuccess As Boolean = True
			Try
				' Create the property bag
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim viewConfigSP As New DataView(dsConfigSP.Tables(TableIndex))

				' A RowIndex at or past the row count returns the bag with no values initialized.
				' A negative index throws and returns Nothing.
				If viewConfigSP.Count > RowIndex Then
					tablerow = viewConfigSP(RowIndex)


					ToPropertyBag.Properties("IDConfigSP").InitializeValues(tablerow("IDConfigSP"))
					ToPropertyBag.Properties("ConfigID").InitializeValues(tablerow("ConfigID"))
					ToPropertyBag.Properties("Title").InitializeValues(tablerow("Title"))
					ToPropertyBag.Properties("Name").InitializeValues(tablerow("Name"))
					ToPropertyBag.Properties("spType").InitializeValues(tablerow("spType"))
					ToPropertyBag.Properties("spMajor").InitializeValues(tablerow("spMajor"))
					ToPropertyBag.Properties("spMinor").InitializeValues(tablerow("spMinor"))
					ToPropertyBag.Properties("LastUpdated").InitializeValues(tablerow("LastUpdated"))
					ToPropertyBag.Properties("Description").InitializeValues(tablerow("Description"))
					ToPropertyBag.Properties("spBody").InitializeValues(tablerow("spBody"))
				End If
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Converts a dataset into a preview bag
		''' </summary>
		''' <param name="dsConfigSP">The dataset to fill from, or nothing to fill based on this instance/param>
		''' <param name="RowIndex">The row index of the row to fill from/param>
		''' <param name="TableIndex">The table index of the table to fill from/param>
		''' <param name="DefaultProperty">The default property name on the property bag (defaults to IDConfigSP)/param>
		''' <param name="DisplayProperty">The display property name (defaults to Title/Name)/param>
		''' <returns>The property bag represented by the dataset or nothing if error/returns>
		''' <remarks>The Default Property returned is IDConfigSP</remarks>
		Function ToPreviewBag(ByRef dsConfigSP As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			' A missing dataset gives an empty read-only bag from CreatePreviewBag.
			If dsConfigSP Is Nothing Then Return CreatePreviewBag(ToPreviewBag)
			Dim tablerow As DataRowView
			Dim bSuccess As Boolean = True
			Try
				' Create the property bag
				If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
				Dim viewConfigSP As New DataView(dsConfigSP.Tables(TableIndex))

				' As in ToPropertyBag, a RowIndex past the end returns an uninitialized bag
				' instead of Nothing.
				If viewConfigSP.Count > RowIndex Then
					tablerow = viewConfigSP(RowIndex)


					ToPreviewBag.Properties("IDConfigSP").InitializeValues(tablerow("IDConfigSP"))
					ToPreviewBag.Properties("ConfigID").InitializeValues(tablerow("ConfigID"))
					ToPreviewBag.Properties("Title").InitializeValues(tablerow("Title"))
					ToPreviewBag.Properties("Name").InitializeValues(tablerow("Name"))
					ToPreviewBag.Properties("spType").InitializeValues(tablerow("spType"))
					ToPreviewBag.Properties("spMajor").InitializeValues(tablerow("spMajor"))
					ToPreviewBag.Properties("spMinor").InitializeValues(tablerow("spMinor"))
					ToPreviewBag.Properties("LastUpdated").InitializeValues(tablerow("LastUpdated"))
					ToPreviewBag.Properties("Description").InitializeValues(tablerow("Description"))
					ToPreviewBag.Properties("spBody").InitializeValues(tablerow("spBody"))
				End If
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Converts an entire dataset into a hashtable of preview bags
		''' </summary>
		''' <param name="dsConfigSP">The dataset to fill from, or nothing to fill based on this instance/param>
		''' <param name="aHash">A serializable hashtable to take the place of an existing hashtable (or nothing)/param>
		''' <param name="TableIndex">The table index of the table to fill from/param>
		''' <param name="DefaultProperty">The default property name on the property bag (defaults to IDConfigSP)/param>
		''' <param name="DisplayProperty">The display property name (defaults to Title/Name)/param>
		''' <returns>A hashtable of preview bags with keys of the IDConfigSP</returns>
		''' <remarks>The Default Property returned is IDConfigSP</remarks>
		Function ToPreviewBags(ByRef dsConfigSP As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim Bags As Hashtable = New Hashtable()
			' A missing dataset gives an empty table, not Nothing.
			If dsConfigSP Is Nothing Then Return Bags
			Try

				Dim viewConfigSP As New DataView(dsConfigSP.Tables(TableIndex))

				Dim tablerow As DataRowView
				For Each tablerow In viewConfigSP
					Dim bagthis As PropertyBag
					' If a bag cannot be built, the method returns Nothing, not the partly filled
					' table. An exception instead returns an empty Hashtable, so callers can get
					' either result on failure.
					If CreatePreviewBag(bagthis, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
					bagthis.Properties("IDConfigSP").InitializeValues(tablerow("IDConfigSP"))
					bagthis.Properties("ConfigID").InitializeValues(tablerow("ConfigID"))
					bagthis.Properties("Title").InitializeValues(tablerow("Title"))
					bagthis.Properties("Name").InitializeValues(tablerow("Name"))
					bagthis.Properties("spType").InitializeValues(tablerow("spType"))
					bagthis.Properties("spMajor").InitializeValues(tablerow("spMajor"))
					bagthis.Properties("spMinor").InitializeValues(tablerow("spMinor"))
					bagthis.Properties("LastUpdated").InitializeValues(tablerow("LastUpdated"))
					bagthis.Properties("Description").InitializeValues(tablerow("Description"))
					bagthis.Properties("spBody").InitializeValues(tablerow("spBody"))

					' Each preview bag is stored as the key. The value is the label: the entry in
					' aHash for the row's IDConfigSP when there is one, otherwise the row's Title.
					If Not aHash Is Nothing AndAlso aHash.ContainsKey(tablerow("IDConfigSP")) Then
						Bags.Add(bagthis, aHash(tablerow("IDConfigSP")).value)
					Else
						Bags.Add(bagthis, tablerow("Title"))
					End If
				Next
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return New Hashtable()
			End Try
			Return Bags
		End Function

		''' <summary>
		''' Fills the class from the property bag passed in
		''' </summary>
		''' <param name="pbConfigSP">The property bag containing the class representation/param>
		''' <param name="objConfigSP">The class to fill (or nothing to fill this instance)/param>
		''' <param name="CreateIfNothing">True if a new instance of the class should be created if objConfigSP is nothing/param>
		''' <returns>True of successful, false otherwise/returns>
		''' <remarks></remarks>
		Function FromPropertyBag(ByRef pbConfigSP As PropertyBag, Optional ByRef objConfigSP As ConfigSP = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbConfigSP Is Nothing Then Return False
			Dim bRet As Boolean = True
			Try
				' The new instance goes back to the caller through ByRef and is filled through its
				' property setters. This instance is not touched.
				If CreateIfNothing And objConfigSP Is Nothing Then objConfigSP = New ConfigSP()

				If objConfigSP Is Nothing Then
					' Fill this instance
					_IDConfigSP = pbConfigSP.Properties("IDConfigSP").Value
					' ConfigID is read through RawValue.ToInt32, while the other properties are
					' read through Value.
					_ConfigID = pbConfigSP.Properties("ConfigID").RawValue.ToInt32()
					_Title = pbConfigSP.Properties("Title").Value
					_Name = pbConfigSP.Properties("Name").Value
					_spType = pbConfigSP.Properties("spType").Value
					_spMajor = pbConfigSP.Properties("spMajor").Value
					_spMinor = pbConfigSP.Properties("spMinor").Value
					_LastUpdated = pbConfigSP.Properties("LastUpdated").Value
					_Description = pbConfigSP.Properties("Description").Value
					_spBody = pbConfigSP.Properties("spBody").Value
				Else
					' Fill the specified instance
					objConfigSP.IDConfigSP = pbConfigSP.Properties("IDConfigSP").Value
					objConfigSP.ConfigID = pbConfigSP.Properties("ConfigID").RawValue.ToInt32()
					objConfigSP.Title = pbConfigSP.Properties("Title").Value
					objConfigSP.Name = pbConfigSP.Properties("Name").Value
					objConfigSP.spType = pbConfigSP.Properties("spType").Value
					objConfigSP.spMajor = pbConfigSP.Properties("spMajor").Value
					objConfigSP.spMinor = pbConfigSP.Properties("spMinor").Value
					objConfigSP.LastUpdated = pbConfigSP.Properties("LastUpdated").Value
					objConfigSP.Description = pbConfigSP.Properties("Description").Value
					objConfigSP.spBody = pbConfigSP.Properties("spBody").Value
				End If
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				Return False
			End Try
			Return bRet
		End Function

		''' <summary>
		''' Creates an empty property bag that represents this class
		''' </summary>
		''' <param name="pbBag">A reference to an unitialized property bag (or nothing)/param>
		''' <param name="DefaultProperty">The name of the property that is default/param>
		''' <param name="DisplayProperty">The name of the display property (if different from the SortProperty)/param>
		''' <returns>The initialized property bag for use/returns>
		''' <remarks></remarks>
		Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag()

				Dim theProperty As PropertySpec

				' Each name used here must match a key added in LoadProperties. Only IDConfigSP is
				' read-only at the property level.
				theProperty = New PropertySpec("IDConfigSP", Properties("IDConfigSP").Title, GetType(Integer), Properties("IDConfigSP").Category, Properties("IDConfigSP").Description)
				theProperty.IsReadOnly = True
				' DisplayProperty is assigned even when it is Nothing. DefaultProperty falls back
				' to IDConfigSP.
				pbBag.DisplayProperty = DisplayProperty
				If (DefaultProperty Is Nothing) Then
					pbBag.DefaultProperty = "IDConfigSP"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("spType", Properties("spType").Title, GetType(Integer), Properties("spType").Category, Properties("spType").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("spMajor", Properties("spMajor").Title, GetType(Integer), Properties("spMajor").Category, Properties("spMajor").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("spMinor", Properties("spMinor").Title, GetType(Integer), Properties("spMinor").Category, Properties("spMinor").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(theProperty)

				' Description uses an HTML spec, while Title, Name and spBody use text specs.
				theProperty = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyTextSpec("spBody", Properties("spBody").Title, GetType(String), Properties("spBody").Category, Properties("spBody").Description, True)
				pbBag.Properties.Add(theProperty)

			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Creates a property bag that represents this class
		''' </summary>
		''' <param name="pbBag">A reference to an unitialized property bag (or nothing)/param>
		''' <param name="IsReadOnly">True if the property bag should be a view for readonly/param>
		''' <param name="DefaultProperty">The name of the property that is default/param>
		''' <param name="DisplayProperty">The name of the display property (if different from the SortProperty)/param>
		''' <returns>The initialized property bag for use showing just validity/returns>
		''' <remarks></remarks>
		Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag()

				Dim theProperty As PropertySpec

				' These specs repeat CreatePropertyBag one for one. A property added to one method
				' needs the same entry in the other.
				theProperty = New PropertySpec("IDConfigSP", Properties("IDConfigSP").Title, GetType(Integer), Properties("IDConfigSP").Category, Properties("IDConfigSP").Description)
				theProperty.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If (DefaultProperty Is Nothing) Then
					pbBag.DefaultProperty = "IDConfigSP"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("spType", Properties("spType").Title, GetType(Integer), Properties("spType").Category, Properties("spType").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("spMajor", Properties("spMajor").Title, GetType(Integer), Properties("spMajor").Category, Properties("spMajor").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("spMinor", Properties("spMinor").Title, GetType(Integer), Properties("spMinor").Category, Properties("spMinor").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(theProperty)

				theProperty = New PropertyTextSpec("spBody", Properties("spBody").Title, GetType(String), Properties("spBody").Category, Properties("spBody").Description, True)
				pbBag.Properties.Add(theProperty)

				' The read-only flag is set on the whole bag after all specs are added. It applies
				' on top of the per-property flag on IDConfigSP.
				pbBag.IsReadOnly = IsReadOnly
			Catch ex As Exception
				If (ThrowErrors) Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Loads all the properties of this class into the class properties
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub LoadProperties()
			' These keys are the ones CreatePropertyBag and CreatePreviewBag look up. Entries
			' given four arguments supply a title, a description and a category; the others give
			' only the name.
			Properties.Add("IDConfigSP", New PropertyDefinition("IDConfigSP"))
			Properties.Add("ConfigID", New PropertyDefinition("ConfigID"))
			Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
			Properties.Add("Name", New PropertyDefinition("Name"))
			Properties.Add("spType", New PropertyDefinition("spType"))
			Properties.Add("spMajor", New PropertyDefinition("spMajor"))
			Properties.Add("spMinor", New PropertyDefinition("spMinor"))
			Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
			Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
			Properties.Add("spBody", New PropertyDefinition("spBody"))
		End Sub

		Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
			' The object reports itself as Object, not as a numeric type, even though most
			' conversions use the integer ID.
			Return TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive ID, so 0 and negative IDs give False.
		''' </summary>
		Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
			If _IDConfigSP > 0 Then
				Return True
			Else
				Return False
			End If
		End Function

		Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
			' An ID above 255 or below 0 throws an OverflowException.
			Return Convert.ToByte(_IDConfigSP)
		End Function

		Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
			' The ID is taken as a character code; for example, 65 gives "A". Values outside 0 to
			' 65535 throw.
			Return Convert.ToChar(_IDConfigSP)
		End Function

		Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
			' This is the only conversion that does not use the ID.
			Return _LastUpdated
		End Function

		Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
			Return Convert.ToDecimal(_IDConfigSP)
		End Function

		Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
			Return Convert.ToDouble(_IDConfigSP)
		End Function

		Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
			' The ID must lie between -32768 and 32767, or an OverflowException is thrown.
			Return Convert.ToInt16(_IDConfigSP)
		End Function

		Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
			Return _IDConfigSP
		End Function

		Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
			Return Convert.ToInt64(_IDConfigSP)
		End Function

		Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
			' The ID must lie between -128 and 127, or an OverflowException is thrown.
			Return Convert.ToSByte(_IDConfigSP)
		End Function

		Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
			Return Convert.ToSingle(_IDConfigSP)
		End Function

		Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
			Return Convert.ToString(_IDConfigSP)
		End Function

		Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
			' The provider is not passed on; the ID is converted to the requested type.
			Return Convert.ChangeType(_IDConfigSP, conversionType)
		End Function

		Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
			' A negative ID, or one above 65535, throws an OverflowException.
			Return Convert.ToUInt16(_IDConfigSP)
		End Function

		Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
			' A negative ID throws an OverflowException.
			Return Convert.ToUInt32(_IDConfigSP)
		End Function

		Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
			' A negative ID throws an OverflowException.
			Return Convert.ToUInt64(_IDConfigSP)
		End Function
	End Class
End Namespace
