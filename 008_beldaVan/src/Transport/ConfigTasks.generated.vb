Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Transport

	''' <summary>
	''' Auto-generated class for the ConfigTasks object.
	''' </summary>
	<Serializable(), XmlRoot("ConfigTasks")> _
	Public Class ConfigTasks
		Inherits Base
		Implements IConvertible

#Region " Private Members "
		''' <summary>
		''' Record key. It backs both ID and IDConfigTasks, is the primary-key column in
		''' CreateDataset, and is the only value that Equals, ToString and most IConvertible members
		''' look at. It is 0 on a freshly constructed record.
		''' </summary>
		Private _IDConfigTasks As Integer = 0
		Private _ConfigID As Integer = 0
		''' <summary>
		''' String fields start as "" rather than Nothing. VB string comparison treats Nothing and
		''' "" as equal anyway, so the setters below see no change between the two.
		''' </summary>
		Private _Title As String = ""
		Private _TaskID As Integer = 0
		Private _TimeInterval As String = ""
		Private _taskGUID As String = ""
		Private _Description As String = ""
		Private _AssemblyName As String = ""
		Private _taskVersion As String = ""
		Private _Culture As String = ""
		Private _PubKeyToken As String = ""
		Private _ClassName As String = ""
		Private _taskType As Integer = 0
		''' <summary>
		''' Now() is evaluated per instance at construction, so a record made with a parameterless
		''' constructor carries its creation time until a setter or loader replaces it.
		''' </summary>
		Private _LastUpdated As Date = Now()
		''' <summary>
		''' Without an initializer this is False until set.
		''' </summary>
		Private _IgnoreDB As Boolean
		Private _Enable As Integer = 0
		Private _ConfigFileID As Integer = 0
#End Region

#Region " Validation "
		''' <summary>
		''' Sets _Valid to True whatever the field contents. Every setter, constructor and Fill ends
		''' by calling it, so a record of this class always reports itself valid.
		''' </summary>
		Public Overrides Sub Validate()
			_Valid = True
		End Sub
#End Region

#Region " Constructors "
		''' <summary>
		''' A public parameterless constructor is what XmlSerializer needs to rebuild the
		''' XmlRoot("ConfigTasks") element. FromDataSet, FromPropertyBag and ToPreviewBags' callers
		''' also rely on it when they create new records.
		''' </summary>
		Public Sub New()
			MyBase.New("ConfigTasks")
			Validate()
		End Sub

		''' <summary>
		''' Same as the parameterless form, but attaches the supplied cache before Validate runs.
		''' The other constructors leave Cache at whatever Base gives it.
		''' </summary>
		Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("ConfigTasks")
			Cache = aCache
			Validate()
		End Sub

		''' <summary>
		''' Takes every column in the same order as Fill and CreateDataset. Values go straight into
		''' the fields, so PropertyChange is not raised and _IsDirty is untouched. LastUpdated is
		''' taken as passed instead of Now.
		''' </summary>
		Public Sub New( _
			ByVal IDConfigTasks As Integer, _
			ByVal ConfigID As Integer, _
			ByVal Title As String, _
			ByVal TaskID As Integer, _
			ByVal TimeInterval As String, _
			ByVal taskGUID As String, _
			ByVal Description As String, _
			ByVal AssemblyName As String, _
			ByVal taskVersion As String, _
			ByVal Culture As String, _
			ByVal PubKeyToken As String, _
			ByVal ClassName As String, _
			ByVal taskType As Integer, _
			ByVal LastUpdated As Date, _
			ByVal IgnoreDB As Boolean, _
			ByVal Enable As Integer, _
			ByVal ConfigFileID As Integer _
		)
			MyBase.New("ConfigTasks")
			_IDConfigTasks = IDConfigTasks
			_ConfigID = ConfigID
			_Title = Title
			_TaskID = TaskID
			_TimeInterval = TimeInterval
			_taskGUID = taskGUID
			_Description = Description
			_AssemblyName = AssemblyName
			_taskVersion = taskVersion
			_Culture = Culture
			_PubKeyToken = PubKeyToken
			_ClassName = ClassName
			_taskType = taskType
			_LastUpdated = LastUpdated
			_IgnoreDB = IgnoreDB
			_Enable = Enable
			_ConfigFileID = ConfigFileID
			' Runs once after all seventeen fields are assigned, not per field as the setters do.
			Validate()
		End Sub
#End Region

#Region " Public Functions "	
		''' <summary>
		''' Overwrites all fields in one call with the same parameter order as the full constructor.
		''' FromDataSet uses it to load array elements, which are therefore not marked dirty and
		''' raise no change notifications.
		''' </summary>
		Public Sub Fill( _
		  ByVal IDConfigTasks As Integer, _
		  ByVal ConfigID As Integer, _
		  ByVal Title As String, _
		  ByVal TaskID As Integer, _
		  ByVal TimeInterval As String, _
		  ByVal taskGUID As String, _
		  ByVal Description As String, _
		  ByVal AssemblyName As String, _
		  ByVal taskVersion As String, _
		  ByVal Culture As String, _
		  ByVal PubKeyToken As String, _
		  ByVal ClassName As String, _
		  ByVal taskType As Integer, _
		  ByVal LastUpdated As Date, _
		  ByVal IgnoreDB As Boolean, _
		  ByVal Enable As Integer, _
		  ByVal ConfigFileID As Integer _
		)	
			_IDConfigTasks = IDConfigTasks
			_ConfigID = ConfigID
			_Title = Title
			_TaskID = TaskID
			_TimeInterval = TimeInterval
			_taskGUID = taskGUID
			_Description = Description
			_AssemblyName = AssemblyName
			_taskVersion = taskVersion
			_Culture = Culture
			_PubKeyToken = PubKeyToken
			_ClassName = ClassName
			_taskType = taskType
			_LastUpdated = LastUpdated
			_IgnoreDB = IgnoreDB
			_Enable = Enable
			_ConfigFileID = ConfigFileID
			Validate()
		End Sub 

		''' <summary>
		''' Returns only the key as text. For example, ID 42 gives "42", and any record not yet
		''' given a key gives "0".
		''' </summary>
		Overloads Function ToString() As String
			Return _IDConfigTasks.ToString()
		End Function

		''' <summary>
		''' Equality is decided by exact runtime type plus key alone. An instance of a derived class
		''' never equals a ConfigTasks with the same ID, and two unsaved records that both still
		''' hold ID 0 compare equal whatever their other fields hold.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As [Boolean]
			If obj Is Nothing OrElse Not (Me.GetType() Is obj.GetType()) Then
				Return False
			End If

			' The cast cannot fail here because the type check above already matched.
			Return CType(obj, ConfigTasks).IDConfigTasks = Me.IDConfigTasks
		End Function

#End Region

#Region "Public Properties"
		''' <summary>
		''' Overrides Base's key property. XmlIgnore keeps it out of the XML so the key is
		''' serialized once, as the IDConfigTasks attribute. Browsable(false) hides the duplicate
		''' from property grids.
		''' </summary>
		<XmlIgnore(), System.ComponentModel.Browsable(false)> _
		Public Overrides Property ID() As Integer
			Get
				Return _IDConfigTasks
			End Get
			Set(ByVal Value As Integer)
				' Every setter in this class follows this shape. It acts only when the value
				' really differs. It hands the property name, new value, old value and a Cancel
				' flag to PropertyChange, and applies the change only if Cancel is still False
				' afterwards. Applying means marking the record dirty, storing the value and
				' revalidating. Assigning the current value does nothing, raises no notification
				' and leaves _IsDirty as it was.
				If Value <> _IDConfigTasks Then
					Dim Cancel As Boolean = False
					' The change is reported under the name "IDConfigTasks" even when it arrives
					' through ID, so listeners see a single name for the key whichever property
					' was used.
					PropertyChange(Me, "IDConfigTasks", Value, _IDConfigTasks, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_IDConfigTasks = Value
						Validate()
					End If
				End If
			End Set
		End Property


		<System.ComponentModel.DescriptionAttribute("The unique id assigned to the record"), XmlAttribute("IDConfigTasks")> _
		Public Property IDConfigTasks() As Integer
			Get
				Return _IDConfigTasks
			End Get
			Set(ByVal Value As Integer)
				' Delegates to ID so both key properties share one change path and one
				' notification name.
				ID = Value
			End Set
		End Property


	''' <summary>
	''' When XmlSerializer reads a record it assigns through these public setters, so every
	''' attribute whose value differs from the field default raises PropertyChange and leaves the
	''' new object marked dirty.
	''' </summary>
	<XmlAttribute("ConfigID"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property ConfigID() As Integer
		Get
			Return _ConfigID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _ConfigID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "ConfigID", Value, _ConfigID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_ConfigID = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("Title"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property Title() As String
		Get
			Return _Title
		End Get
		Set(ByVal Value As String)
			' VB string inequality is used here. Switching between "" and Nothing counts as no
			' change, and under the default binary Option Compare a change that only alters letter
			' case, such as "abc" to "Abc", does count.
			If Value <> _Title Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "Title", Value, _Title, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Title = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("TaskID"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property TaskID() As Integer
		Get
			Return _TaskID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _TaskID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "TaskID", Value, _TaskID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_TaskID = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("TimeInterval"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property TimeInterval() As String
		Get
			Return _TimeInterval
		End Get
		Set(ByVal Value As String)
			' The interval is kept as free text; nothing in this class parses it or checks its
			' format before storing it.
			If Value <> _TimeInterval Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "TimeInterval", Value, _TimeInterval, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_TimeInterval = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("taskGUID"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property taskGUID() As String
		Get
			Return _taskGUID
		End Get
		Set(ByVal Value As String)
			' Any string is accepted, including one that is not in GUID format, because Validate
			' does not inspect fields.
			If Value <> _taskGUID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "taskGUID", Value, _taskGUID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_taskGUID = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("Description"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property Description() As String
		Get
			Return _Description
		End Get
		Set(ByVal Value As String)
			If Value <> _Description Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "Description", Value, _Description, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Description = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("AssemblyName"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property AssemblyName() As String
		Get
			Return _AssemblyName
		End Get
		Set(ByVal Value As String)
			' AssemblyName, taskVersion, Culture, PubKeyToken and ClassName are stored as
			' independent strings. This class never combines them or loads anything from them.
			If Value <> _AssemblyName Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "AssemblyName", Value, _AssemblyName, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_AssemblyName = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("taskVersion"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property taskVersion() As String
		Get
			Return _taskVersion
		End Get
		Set(ByVal Value As String)
			If Value <> _taskVersion Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "taskVersion", Value, _taskVersion, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_taskVersion = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("Culture"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property Culture() As String
		Get
			Return _Culture
		End Get
		Set(ByVal Value As String)
			If Value <> _Culture Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "Culture", Value, _Culture, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_Culture = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("PubKeyToken"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property PubKeyToken() As String
		Get
			Return _PubKeyToken
		End Get
		Set(ByVal Value As String)
			If Value <> _PubKeyToken Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "PubKeyToken", Value, _PubKeyToken, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_PubKeyToken = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("ClassName"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property ClassName() As String
		Get
			Return _ClassName
		End Get
		Set(ByVal Value As String)
			If Value <> _ClassName Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "ClassName", Value, _ClassName, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_ClassName = Value
					Validate()
				End If
			End If
		End Set
	End Property

	<XmlAttribute("taskType"), System.ComponentModel.DescriptionAttribute("")> _
	Public Property taskType() As Integer
		Get
			Return _taskType
		End Get
		Set(ByVal Value As Integer)
			' No range check applies, so any Integer is stored and serialized as given.
			If Value <> _taskType Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "taskType", Value, _taskType, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_taskType = Value
					Validate()
				End If
			End If
		End Set
	End Property

		<System.ComponentModel.DescriptionAttribute("The last time the record was updated"), XmlAttribute("LastUpdated")> _
		Public Property LastUpdated() As Date
			Get
				Return _LastUpdated
			End Get
			Set(ByVal Value As Date)
				' Date inequality compares to the tick, so reassigning the same moment raises
				' nothing. No code in this class refreshes LastUpdated when other properties
				' change.
				If Value <> _LastUpdated Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_LastUpdated = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("IgnoreDB"), System.ComponentModel.DescriptionAttribute("")> _
		Public Property IgnoreDB() As Boolean
			Get
				Return _IgnoreDB
			End Get
			Set(ByVal Value As Boolean)
				' Flipping the flag either way goes through the same cancelable notification as
				' every other property.
				If Value <> _IgnoreDB Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "IgnoreDB", Value, _IgnoreDB, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_IgnoreDB = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("Enable"), System.ComponentModel.DescriptionAttribute("")> _
		Public Property Enable() As Integer
			Get
				Return _Enable
			End Get
			Set(ByVal Value As Integer)
				' Enable is an Integer, so it round-trips through the Int32 column in
				' CreateDataset and the Int32 spec in the property bags.
				If Value <> _Enable Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "Enable", Value, _Enable, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_Enable = Value
						Validate()
					End If
				End If
			End Set
		End Property

		<XmlAttribute("ConfigFileID"), System.ComponentModel.DescriptionAttribute("")> _
		Public Property ConfigFileID() As Integer
			Get
				Return _ConfigFileID
			End Get
			Set(ByVal Value As Integer)
				' Last column in the schema order that Fill, the constructor and CreateDataset all
				' share.
				If Value <> _ConfigFileID Then
					Dim Cancel As Boolean = False
					PropertyChange(Me, "ConfigFileID", Value, _ConfigFileID, Cancel)
					If Not Cancel Then
						_IsDirty = True
						_ConfigFileID = Value
						Validate()
					End If
				End If
			End Set
		End Property

#End Region

#Region " DataSet Handlers "
		''' <summary>
		''' Builds a fresh DataSet on each call. With no array it holds one row taken from this
		''' instance's fields. With an array it holds one row per element, and this instance's own
		''' values are ignored. It returns Nothing if the schema could not be built or any row
		''' failed.
		''' </summary>
		Function ToDataSet(Optional ByRef objConfigTasks() As ConfigTasks = Nothing) As DataSet
			Try
				Dim dsConfigTasks As DataSet
				If CreateDataset(dsConfigTasks) Then
					Dim drNewRow As DataRow
					If objConfigTasks Is Nothing Then
						drNewRow = dsConfigTasks.Tables("ConfigTasks").NewRow
						drNewRow("IDConfigTasks") = _IDConfigTasks
						drNewRow("ConfigID") = _ConfigID
						drNewRow("Title") = _Title
						drNewRow("TaskID") = _TaskID
						drNewRow("TimeInterval") = _TimeInterval
						drNewRow("taskGUID") = _taskGUID
						drNewRow("Description") = _Description
						drNewRow("AssemblyName") = _AssemblyName
						drNewRow("taskVersion") = _taskVersion
						drNewRow("Culture") = _Culture
						drNewRow("PubKeyToken") = _PubKeyToken
						drNewRow("ClassName") = _ClassName
						drNewRow("taskType") = _taskType
						drNewRow("LastUpdated") = _LastUpdated
						drNewRow("IgnoreDB") = _IgnoreDB
						drNewRow("Enable") = _Enable
						drNewRow("ConfigFileID") = _ConfigFileID
						' Rows.Add enforces the IDConfigTasks primary key set in CreateDataset, so
						' a row whose key is already in the table fails here.
						dsConfigTasks.Tables("ConfigTasks").Rows.Add(drNewRow)
					Else
						Dim objCurConfigTasks As ConfigTasks
						' Elements are read through their public getters. An empty array yields a
						' table with no rows. A Nothing element raises NullReferenceException,
						' which the catch turns into a Nothing result.
						For Each objCurConfigTasks In objConfigTasks
							drNewRow = dsConfigTasks.Tables("ConfigTasks").NewRow
							drNewRow("IDConfigTasks") = objCurConfigTasks.ID
							drNewRow("ConfigID") = objCurConfigTasks.ConfigID
							drNewRow("Title") = objCurConfigTasks.Title
							drNewRow("TaskID") = objCurConfigTasks.TaskID
							drNewRow("TimeInterval") = objCurConfigTasks.TimeInterval
							drNewRow("taskGUID") = objCurConfigTasks.taskGUID
							drNewRow("Description") = objCurConfigTasks.Description
							drNewRow("AssemblyName") = objCurConfigTasks.AssemblyName
							drNewRow("taskVersion") = objCurConfigTasks.taskVersion
							drNewRow("Culture") = objCurConfigTasks.Culture
							drNewRow("PubKeyToken") = objCurConfigTasks.PubKeyToken
							drNewRow("ClassName") = objCurConfigTasks.ClassName
							drNewRow("taskType") = objCurConfigTasks.taskType
							drNewRow("LastUpdated") = objCurConfigTasks.LastUpdated
							drNewRow("IgnoreDB") = objCurConfigTasks.IgnoreDB
							drNewRow("Enable") = objCurConfigTasks.Enable
							drNewRow("ConfigFileID") = objCurConfigTasks.ConfigFileID
							' Duplicate keys abort the whole export. For example, two unsaved
							' elements that both hold ID 0 make the second Add throw
							' ConstraintException, and the caller receives Nothing instead of a
							' one-row table.
							dsConfigTasks.Tables("ConfigTasks").Rows.Add(drNewRow)
						Next
					End If
					Return dsConfigTasks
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
		''' Loads from the selected table of the DataSet. It returns False when the DataSet is
		''' Nothing, the table has no visible rows, or any conversion fails.
		''' </summary>
		Function FromDataSet(ByRef dsConfigTasks As DataSet, Optional ByRef objConfigTasks() As ConfigTasks = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
			If dsConfigTasks Is Nothing Then
				Return False
			Else
				Dim bLoaded As Boolean = True
				Try
					' A DataView with no filter lists current rows in table order, so rows marked
					' deleted are skipped. A TableIndex outside the Tables collection throws,
					' which is caught and reported as False.
					Dim dvConfigTasks As New DataView(dsConfigTasks.Tables(TableIndex))
					If dvConfigTasks.Count > 0 Then
						Dim drConfigTasksRow As DataRowView
						Dim dtmax As Integer = 0
						' The mode depends on whether the caller's array is Nothing. To receive
						' one object per row, pass an already allocated array, even an empty one.
						' A Nothing array variable makes the method load only the first row into
						' this instance.
						If objConfigTasks Is Nothing Then
							drConfigTasksRow = dvConfigTasks.Item(0)
							' These assignments rely on implicit conversion from Object. A DBNull
							' in any column throws part-way through, so fields assigned before it
							' keep the new values while the rest keep the old ones. Only row 0 is
							' read, and the fields are written without PropertyChange, dirty
							' marking or Validate.
							_IDConfigTasks = drConfigTasksRow("IDConfigTasks")
							_ConfigID = drConfigTasksRow("ConfigID")
							_Title = drConfigTasksRow("Title")
							_TaskID = drConfigTasksRow("TaskID")
							_TimeInterval = drConfigTasksRow("TimeInterval")
							_taskGUID = drConfigTasksRow("taskGUID")
							_Description = drConfigTasksRow("Description")
							_AssemblyName = drConfigTasksRow("AssemblyName")
							_taskVersion = drConfigTasksRow("taskVersion")
							_Culture = drConfigTasksRow("Culture")
							_PubKeyToken = drConfigTasksRow("PubKeyToken")
							_ClassName = drConfigTasksRow("ClassName")
							_taskType = drConfigTasksRow("taskType")
							_LastUpdated = drConfigTasksRow("LastUpdated")
							' IgnoreDB is the one field converted explicitly here; the rest depend
							' on the implicit conversions above.
							_IgnoreDB = CType(drConfigTasksRow("IgnoreDB"), Boolean)
							_Enable = drConfigTasksRow("Enable")
							_ConfigFileID = drConfigTasksRow("ConfigFileID")
						Else
							' ReDim without Preserve replaces whatever array the caller passed,
							' and ByRef hands the new array back. For example, 3 rows give an
							' upper bound of 2 and elements 0, 1 and 2.
							ReDim objConfigTasks(dvConfigTasks.Count - 1)
							For Each drConfigTasksRow In dvConfigTasks
								' Each element is a new record with no cache attached. Fill loads
								' it, and dtmax tracks the next free slot as For Each walks the
								' view.
								objConfigTasks(dtmax) = New ConfigTasks
								objConfigTasks(dtmax).Fill( _
								 CType(drConfigTasksRow.Item("IDConfigTasks"), Integer), _
								 CType(drConfigTasksRow.Item("ConfigID"), Integer), _
								 CType(drConfigTasksRow.Item("Title"), String), _
								 CType(drConfigTasksRow.Item("TaskID"), Integer), _
								 CType(drConfigTasksRow.Item("TimeInterval"), String), _
								 CType(drConfigTasksRow.Item("taskGUID"), String), _
								 CType(drConfigTasksRow.Item("Description"), String), _
								 CType(drConfigTasksRow.Item("AssemblyName"), String), _
								 CType(drConfigTasksRow.Item("taskVersion"), String), _
								 CType(drConfigTasksRow.Item("Culture"), String), _
								 CType(drConfigTasksRow.Item("PubKeyToken"), String), _
								 CType(drConfigTasksRow.Item("ClassName"), String), _
								 CType(drConfigTasksRow.Item("taskType"), Integer), _
								 CType(drConfigTasksRow.Item("LastUpdated"), Date), _
								 CType(drConfigTasksRow.Item("IgnoreDB"), Boolean), _
								 CType(drConfigTasksRow.Item("Enable"), Integer), _
								 CType(drConfigTasksRow.Item("ConfigFileID"), Integer) _
								)
								dtmax = dtmax + 1
							Next
						End If
					Else
						' A table with no rows clears the caller's array and reports False. In
						' single-record mode this instance is left unchanged.
						objConfigTasks = Nothing
						bLoaded = False
					End If
				Catch ex As Exception
					If ThrowErrors Then
						RaiseError(Me, ex)
					Else
						ExceptionManager.Publish(ex)
					End If
					' A failure in array mode leaves elements already filled in place and later
					' slots as Nothing, since the array was resized before the loop.
					bLoaded = False
				End Try
				Return bLoaded
			End If
		End Function

		''' <summary>
		''' Defines the single "ConfigTasks" table. Its column names must match the strings used in
		''' ToDataSet, FromDataSet and the ToPropertyBag/ToPreviewBag loaders, so renaming a column
		''' means renaming it everywhere.
		''' </summary>
		Function CreateDataset(ByRef dsConfigTasks As DataSet) As Boolean
			Dim bReturn As Boolean = True
			Try
				dsConfigTasks = New DataSet()
				Dim tbConfigTasks As DataTable = dsConfigTasks.Tables.Add("ConfigTasks")
				' Type.GetType with a System name resolves the core runtime types, so each column
				' gets a strongly typed DataType.
				Dim pkColumn As DataColumn = tbConfigTasks.Columns.Add("IDConfigTasks", Type.GetType("System.Int32"))
				tbConfigTasks.Columns.Add("ConfigID", Type.GetType("System.Int32"))
				tbConfigTasks.Columns.Add("Title", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("TaskID", Type.GetType("System.Int32"))
				tbConfigTasks.Columns.Add("TimeInterval", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("taskGUID", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("Description", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("AssemblyName", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("taskVersion", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("Culture", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("PubKeyToken", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("ClassName", Type.GetType("System.String"))
				tbConfigTasks.Columns.Add("taskType", Type.GetType("System.Int32"))
				tbConfigTasks.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				tbConfigTasks.Columns.Add("IgnoreDB", Type.GetType("System.Boolean"))
				tbConfigTasks.Columns.Add("Enable", Type.GetType("System.Int32"))
				tbConfigTasks.Columns.Add("ConfigFileID", Type.GetType("System.Int32"))
				' Making IDConfigTasks the primary key forces keys to be unique within the table.
				' This is what makes duplicate IDs fail in ToDataSet.
				tbConfigTasks.PrimaryKey = New DataColumn() {pkColumn}
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' On failure the caller's variable may still point at a partly built DataSet, so
				' the Boolean result, not the variable, tells whether the schema is usable.
				bReturn = False
			End Try
			Return bReturn
		End Function
#End Region

#Region " PropertyBag Handlers "
		''' <summary>
		''' The function's own return variable is passed ByRef to CreatePropertyBag, which builds
		''' the specs and assigns the bag in one step. A Nothing result from that call ends the
		''' method at once.
		''' </summary>
		Function ToPropertyBag(Optional ByRef objConfigTasks As ConfigTasks = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
					Return Nothing
				End If
				' Values come from this instance's fields when no record is passed, otherwise from
				' the given record's public getters.
				If objConfigTasks Is Nothing Then
					ToPropertyBag.Properties.Item("IDConfigTasks").InitializeValues(_IDConfigTasks)
					ToPropertyBag.Properties.Item("ConfigID").InitializeValues(_ConfigID)
					ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
					ToPropertyBag.Properties.Item("TaskID").InitializeValues(_TaskID)
					ToPropertyBag.Properties.Item("TimeInterval").InitializeValues(_TimeInterval)
					ToPropertyBag.Properties.Item("taskGUID").InitializeValues(_taskGUID)
					ToPropertyBag.Properties.Item("Description").InitializeValues(_Description)
					ToPropertyBag.Properties.Item("AssemblyName").InitializeValues(_AssemblyName)
					ToPropertyBag.Properties.Item("taskVersion").InitializeValues(_taskVersion)
					ToPropertyBag.Properties.Item("Culture").InitializeValues(_Culture)
					ToPropertyBag.Properties.Item("PubKeyToken").InitializeValues(_PubKeyToken)
					ToPropertyBag.Properties.Item("ClassName").InitializeValues(_ClassName)
					ToPropertyBag.Properties.Item("taskType").InitializeValues(_taskType)
					ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
					ToPropertyBag.Properties.Item("IgnoreDB").InitializeValues(_IgnoreDB)
					ToPropertyBag.Properties.Item("Enable").InitializeValues(_Enable)
					ToPropertyBag.Properties.Item("ConfigFileID").InitializeValues(_ConfigFileID)
				Else
					ToPropertyBag.Properties.Item("IDConfigTasks").InitializeValues(objConfigTasks.IDConfigTasks)
					ToPropertyBag.Properties.Item("ConfigID").InitializeValues(objConfigTasks.ConfigID)
					ToPropertyBag.Properties.Item("Title").InitializeValues(objConfigTasks.Title)
					ToPropertyBag.Properties.Item("TaskID").InitializeValues(objConfigTasks.TaskID)
					ToPropertyBag.Properties.Item("TimeInterval").InitializeValues(objConfigTasks.TimeInterval)
					ToPropertyBag.Properties.Item("taskGUID").InitializeValues(objConfigTasks.taskGUID)
					ToPropertyBag.Properties.Item("Description").InitializeValues(objConfigTasks.Description)
					ToPropertyBag.Properties.Item("AssemblyName").InitializeValues(objConfigTasks.AssemblyName)
					ToPropertyBag.Properties.Item("taskVersion").InitializeValues(objConfigTasks.taskVersion)
					ToPropertyBag.Properties.Item("Culture").InitializeValues(objConfigTasks.Culture)
					ToPropertyBag.Properties.Item("PubKeyToken").InitializeValues(objConfigTasks.PubKeyToken)
					ToPropertyBag.Properties.Item("ClassName").InitializeValues(objConfigTasks.ClassName)
					ToPropertyBag.Properties.Item("taskType").InitializeValues(objConfigTasks.taskType)
					ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objConfigTasks.LastUpdated)
					ToPropertyBag.Properties.Item("IgnoreDB").InitializeValues(objConfigTasks.IgnoreDB)
					ToPropertyBag.Properties.Item("Enable").InitializeValues(objConfigTasks.Enable)
					ToPropertyBag.Properties.Item("ConfigFileID").InitializeValues(objConfigTasks.ConfigFileID)
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' Any failure while filling values discards the bag, so callers get either a fully
				' initialized bag or Nothing.
				ToPropertyBag = Nothing
			End Try
		End Function

		''' <summary>
		''' Builds a bag from one row of a DataSet, selected by RowIndex within the table at
		''' TableIndex.
		''' </summary>
		Function ToPropertyBag(ByRef dsConfigTasks As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsConfigTasks Is Nothing Then
				' With no DataSet it returns an empty schema bag. DefaultProperty and
				' DisplayProperty are not forwarded here, so the default property falls back to
				' IDConfigTasks and no display property is set.
				Return CreatePropertyBag(ToPropertyBag)
			Else
				Dim bLoaded As Boolean = True
				Try
					If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
						Return Nothing
					End If
					Dim dvConfigTasks As New DataView(dsConfigTasks.Tables(TableIndex))
					' A RowIndex at or past the row count returns a bag with specs but no row
					' values. For example, with 2 rows RowIndex 2 skips loading. A negative index
					' passes this test and then throws on Item, and the catch turns that into
					' Nothing.
					If dvConfigTasks.Count > RowIndex Then
						Dim drConfigTasksRow As DataRowView = dvConfigTasks.Item(RowIndex)
						' Column values are passed through as stored, so a DBNull reaches
						' InitializeValues unconverted.
						ToPropertyBag.Properties.Item("IDConfigTasks").InitializeValues(drConfigTasksRow("IDConfigTasks"))
						ToPropertyBag.Properties.Item("ConfigID").InitializeValues(drConfigTasksRow("ConfigID"))
						ToPropertyBag.Properties.Item("Title").InitializeValues(drConfigTasksRow("Title"))
						ToPropertyBag.Properties.Item("TaskID").InitializeValues(drConfigTasksRow("TaskID"))
						ToPropertyBag.Properties.Item("TimeInterval").InitializeValues(drConfigTasksRow("TimeInterval"))
						ToPropertyBag.Properties.Item("taskGUID").InitializeValues(drConfigTasksRow("taskGUID"))
						ToPropertyBag.Properties.Item("Description").InitializeValues(drConfigTasksRow("Description"))
						ToPropertyBag.Properties.Item("AssemblyName").InitializeValues(drConfigTasksRow("AssemblyName"))
						ToPropertyBag.Properties.Item("taskVersion").InitializeValues(drConfigTasksRow("taskVersion"))
						ToPropertyBag.Properties.Item("Culture").InitializeValues(drConfigTasksRow("Culture"))
						ToPropertyBag.Properties.Item("PubKeyToken").InitializeValues(drConfigTasksRow("PubKeyToken"))
						ToPropertyBag.Properties.Item("ClassName").InitializeValues(drConfigTasksRow("ClassName"))
						ToPropertyBag.Properties.Item("taskType").InitializeValues(drConfigTasksRow("taskType"))
						ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(drConfigTasksRow("LastUpdated"))
						ToPropertyBag.Properties.Item("IgnoreDB").InitializeValues(drConfigTasksRow("IgnoreDB"))
						ToPropertyBag.Properties.Item("Enable").InitializeValues(drConfigTasksRow("Enable"))
						ToPropertyBag.Properties.Item("ConfigFileID").InitializeValues(drConfigTasksRow("ConfigFileID"))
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
		''' Works like the DataSet form of ToPropertyBag but builds the bag with CreatePreviewBag,
		''' always requesting a read-only bag.
		''' </summary>
		Function ToPreviewBag(ByRef dsConfigTasks As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			If dsConfigTasks Is Nothing Then
				' With no DataSet the bag comes from CreatePropertyBag. IsReadOnly is therefore
				' left at PropertyBag's own default rather than set to True as in the branch
				' below.
				Return CreatePropertyBag(ToPreviewBag)
			Else
				Dim bLoaded As Boolean = True
				Try
					If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
						Return Nothing
					End If
					Dim dvConfigTasks As New DataView(dsConfigTasks.Tables(TableIndex))
					If dvConfigTasks.Count > RowIndex Then
						Dim drConfigTasksRow As DataRowView = dvConfigTasks.Item(RowIndex)
						ToPreviewBag.Properties.Item("IDConfigTasks").InitializeValues(drConfigTasksRow("IDConfigTasks"))
						ToPreviewBag.Properties.Item("ConfigID").InitializeValues(drConfigTasksRow("ConfigID"))
						ToPreviewBag.Properties.Item("Title").InitializeValues(drConfigTasksRow("Title"))
						ToPreviewBag.Properties.Item("TaskID").InitializeValues(drConfigTasksRow("TaskID"))
						ToPreviewBag.Properties.Item("TimeInterval").InitializeValues(drConfigTasksRow("TimeInterval"))
						ToPreviewBag.Properties.Item("taskGUID").InitializeValues(drConfigTasksRow("taskGUID"))
						ToPreviewBag.Properties.Item("Description").InitializeValues(drConfigTasksRow("Description"))
						ToPreviewBag.Properties.Item("AssemblyName").InitializeValues(drConfigTasksRow("AssemblyName"))
						ToPreviewBag.Properties.Item("taskVersion").InitializeValues(drConfigTasksRow("taskVersion"))
						ToPreviewBag.Properties.Item("Culture").InitializeValues(drConfigTasksRow("Culture"))
						ToPreviewBag.Properties.Item("PubKeyToken").InitializeValues(drConfigTasksRow("PubKeyToken"))
						ToPreviewBag.Properties.Item("ClassName").InitializeValues(drConfigTasksRow("ClassName"))
						ToPreviewBag.Properties.Item("taskType").InitializeValues(drConfigTasksRow("taskType"))
						ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(drConfigTasksRow("LastUpdated"))
						ToPreviewBag.Properties.Item("IgnoreDB").InitializeValues(drConfigTasksRow("IgnoreDB"))
						ToPreviewBag.Properties.Item("Enable").InitializeValues(drConfigTasksRow("Enable"))
						ToPreviewBag.Properties.Item("ConfigFileID").InitializeValues(drConfigTasksRow("ConfigFileID"))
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
		''' Turns every visible row into its own read-only preview bag and returns a Hashtable. Each
		''' key is a bag and each value is the label to show for it.
		''' </summary>
		Function ToPreviewBags(ByRef dsConfigTasks As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
			Dim ahashConfigTaskss As New Hashtable
			If dsConfigTasks Is Nothing Then
				' A Nothing DataSet yields an empty Hashtable, not Nothing.
				Return ahashConfigTaskss
			Else
				Try
					Dim dvConfigTasks As New DataView(dsConfigTasks.Tables(TableIndex))
					Dim drConfigTasksRow As DataRowView
					Dim pbTemp As PropertyBag
					For Each drConfigTasksRow In dvConfigTasks
						' CreatePreviewBag assigns a new PropertyBag to pbTemp on every pass, so
						' entries never share a bag. If it fails, the whole call returns Nothing
						' and entries built so far are discarded.
						If CreatePreviewBag(pbTemp, True, DefaultProperty, DisplayProperty) Is Nothing Then
							Return Nothing
						End If
						pbTemp.Properties.Item("IDConfigTasks").InitializeValues(drConfigTasksRow("IDConfigTasks"))
						pbTemp.Properties.Item("ConfigID").InitializeValues(drConfigTasksRow("ConfigID"))
						pbTemp.Properties.Item("Title").InitializeValues(drConfigTasksRow("Title"))
						pbTemp.Properties.Item("TaskID").InitializeValues(drConfigTasksRow("TaskID"))
						pbTemp.Properties.Item("TimeInterval").InitializeValues(drConfigTasksRow("TimeInterval"))
						pbTemp.Properties.Item("taskGUID").InitializeValues(drConfigTasksRow("taskGUID"))
						pbTemp.Properties.Item("Description").InitializeValues(drConfigTasksRow("Description"))
						pbTemp.Properties.Item("AssemblyName").InitializeValues(drConfigTasksRow("AssemblyName"))
						pbTemp.Properties.Item("taskVersion").InitializeValues(drConfigTasksRow("taskVersion"))
						pbTemp.Properties.Item("Culture").InitializeValues(drConfigTasksRow("Culture"))
						pbTemp.Properties.Item("PubKeyToken").InitializeValues(drConfigTasksRow("PubKeyToken"))
						pbTemp.Properties.Item("ClassName").InitializeValues(drConfigTasksRow("ClassName"))
						pbTemp.Properties.Item("taskType").InitializeValues(drConfigTasksRow("taskType"))
						pbTemp.Properties.Item("LastUpdated").InitializeValues(drConfigTasksRow("LastUpdated"))
						pbTemp.Properties.Item("IgnoreDB").InitializeValues(drConfigTasksRow("IgnoreDB"))
						pbTemp.Properties.Item("Enable").InitializeValues(drConfigTasksRow("Enable"))
						pbTemp.Properties.Item("ConfigFileID").InitializeValues(drConfigTasksRow("ConfigFileID"))
						' The label comes from aHash when it has an entry under the row's key as
						' text, otherwise from the row's Title. For example, a row with ID 7 uses
						' aHash("7").value if that key exists, else its Title.
						If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drConfigTasksRow("IDConfigTasks"))) Then
							ahashConfigTaskss.Add(pbTemp, aHash(CStr(drConfigTasksRow("IDConfigTasks"))).value)
						Else
							ahashConfigTaskss.Add(pbTemp, drConfigTasksRow("Title"))
						End If
					Next
				Catch ex As Exception
					If ThrowErrors Then
						RaiseError(Me, ex)
					Else
						ExceptionManager.Publish(ex)
					End If
					' An exception replaces any partial result with an empty Hashtable, so callers
					' cannot tell a failure from an empty table by the result alone.
					ahashConfigTaskss = New Hashtable
				End Try
			End If
			Return ahashConfigTaskss
		End Function
	
		''' <summary>
		''' Copies a bag's values either into this instance or into a supplied record. It returns
		''' False only when the bag is Nothing or a copy step throws.
		''' </summary>
		Function FromPropertyBag(ByRef pbConfigTasks As PropertyBag, Optional ByRef objConfigTasks As ConfigTasks = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
			If pbConfigTasks Is Nothing Then
				Return False
			Else
				Dim bLoaded As Boolean = True
				Try
					' With CreateIfNothing set and no target given, a new record is created and
					' returned to the caller through the ByRef parameter, and it receives the
					' values instead of this instance.
					If CreateIfNothing And objConfigTasks Is Nothing Then 
						objConfigTasks = New ConfigTasks
					End If
					' Into this instance the values go straight to the fields: no PropertyChange,
					' no dirty flag and no Validate. Most values rely on implicit conversion of
					' Value, while ConfigID, TaskID and ConfigFileID are read through
					' RawValue.ToInt32.
					If objConfigTasks Is Nothing Then
						_IDConfigTasks = pbConfigTasks.Properties.Item("IDConfigTasks").Value
						_ConfigID = pbConfigTasks.Properties.Item("ConfigID").RawValue.ToInt32()
						_Title = pbConfigTasks.Properties.Item("Title").Value
						_TaskID = pbConfigTasks.Properties.Item("TaskID").RawValue.ToInt32()
						_TimeInterval = pbConfigTasks.Properties.Item("TimeInterval").Value
						_taskGUID = pbConfigTasks.Properties.Item("taskGUID").Value
						_Description = pbConfigTasks.Properties.Item("Description").Value
						_AssemblyName = pbConfigTasks.Properties.Item("AssemblyName").Value
						_taskVersion = pbConfigTasks.Properties.Item("taskVersion").Value
						_Culture = pbConfigTasks.Properties.Item("Culture").Value
						_PubKeyToken = pbConfigTasks.Properties.Item("PubKeyToken").Value
						_ClassName = pbConfigTasks.Properties.Item("ClassName").Value
						_taskType = pbConfigTasks.Properties.Item("taskType").Value
						_LastUpdated = pbConfigTasks.Properties.Item("LastUpdated").Value
						_IgnoreDB = pbConfigTasks.Properties.Item("IgnoreDB").Value
						_Enable = pbConfigTasks.Properties.Item("Enable").Value
						_ConfigFileID = pbConfigTasks.Properties.Item("ConfigFileID").RawValue.ToInt32()
					Else
						' Into a target record the values go through its public setters. Each
						' changed value raises PropertyChange and marks the target dirty. A change
						' cancelled there keeps the old value, yet the method still returns True.
						' IDConfigTasks is routed through the ID setter.
						objConfigTasks.IDConfigTasks = pbConfigTasks.Properties.Item("IDConfigTasks").Value
						objConfigTasks.ConfigID = pbConfigTasks.Properties.Item("ConfigID").RawValue.ToInt32()
						objConfigTasks.Title = pbConfigTasks.Properties.Item("Title").Value
						objConfigTasks.TaskID = pbConfigTasks.Properties.Item("TaskID").RawValue.ToInt32()
						objConfigTasks.TimeInterval = pbConfigTasks.Properties.Item("TimeInterval").Value
						objConfigTasks.taskGUID = pbConfigTasks.Properties.Item("taskGUID").Value
						objConfigTasks.Description = pbConfigTasks.Properties.Item("Description").Value
						objConfigTasks.AssemblyName = pbConfigTasks.Properties.Item("AssemblyName").Value
						objConfigTasks.taskVersion = pbConfigTasks.Properties.Item("taskVersion").Value
						objConfigTasks.Culture = pbConfigTasks.Properties.Item("Culture").Value
						objConfigTasks.PubKeyToken = pbConfigTasks.Properties.Item("PubKeyToken").Value
						objConfigTasks.ClassName = pbConfigTasks.Properties.Item("ClassName").Value
						objConfigTasks.taskType = pbConfigTasks.Properties.Item("taskType").Value
						objConfigTasks.LastUpdated = pbConfigTasks.Properties.Item("LastUpdated").Value
						objConfigTasks.IgnoreDB = pbConfigTasks.Properties.Item("IgnoreDB").Value
						objConfigTasks.Enable = pbConfigTasks.Properties.Item("Enable").Value
						objConfigTasks.ConfigFileID = pbConfigTasks.Properties.Item("ConfigFileID").RawValue.ToInt32()
					End If
				Catch ex As Exception
					If ThrowErrors Then
						RaiseError(Me, ex)
					Else
						ExceptionManager.Publish(ex)
					End If
					' Fields assigned before the failing one keep their new values; nothing is
					' rolled back.
					bLoaded = False
				End Try
				Return bLoaded
			End If
		End Function
		
	
		''' <summary>
		''' Builds the editable property bag schema without values. Each spec's title, category and
		''' description come from the Properties entry with the same key, so every key used here
		''' must have been added in LoadProperties.
		''' </summary>
		Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim psSpecial As PropertySpec
				psSpecial = New PropertySpec("IDConfigTasks", Properties("IDConfigTasks").Title, GetType(System.Int32), Properties("IDConfigTasks").Category, Properties("IDConfigTasks").Description)
				' Only the key spec is read-only; every other spec in this bag stays editable.
				psSpecial.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				' When no default property is requested, the key column becomes the bag's default
				' property.
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigTasks"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(psSpecial)
				' String fields use PropertyTextSpec with a trailing True, Description uses
				' PropertyHTMLSpec, and the Int32, DateTime and Boolean fields use a plain
				' PropertySpec typed with the matching CLR type.
				psSpecial = New PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("TaskID", Properties("TaskID").Title, GetType(System.Int32), Properties("TaskID").Category, Properties("TaskID").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("TimeInterval", Properties("TimeInterval").Title, GetType(System.String), Properties("TimeInterval").Category, Properties("TimeInterval").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("taskGUID", Properties("taskGUID").Title, GetType(System.String), Properties("taskGUID").Category, Properties("taskGUID").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("AssemblyName", Properties("AssemblyName").Title, GetType(System.String), Properties("AssemblyName").Category, Properties("AssemblyName").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("taskVersion", Properties("taskVersion").Title, GetType(System.String), Properties("taskVersion").Category, Properties("taskVersion").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("Culture", Properties("Culture").Title, GetType(System.String), Properties("Culture").Category, Properties("Culture").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("PubKeyToken", Properties("PubKeyToken").Title, GetType(System.String), Properties("PubKeyToken").Category, Properties("PubKeyToken").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("ClassName", Properties("ClassName").Title, GetType(System.String), Properties("ClassName").Category, Properties("ClassName").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("taskType", Properties("taskType").Title, GetType(System.Int32), Properties("taskType").Category, Properties("taskType").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("IgnoreDB", Properties("IgnoreDB").Title, GetType(System.Boolean), Properties("IgnoreDB").Category, Properties("IgnoreDB").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("Enable", Properties("Enable").Title, GetType(System.Int32), Properties("Enable").Category, Properties("Enable").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("ConfigFileID", Properties("ConfigFileID").Title, GetType(System.Int32), Properties("ConfigFileID").Category, Properties("ConfigFileID").Description)
				pbBag.Properties.Add(psSpecial)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' On failure both the ByRef bag and the return value become Nothing, which is the
				' signal the To* methods check for.
				pbBag = Nothing
			End Try
			Return pbBag
		End Function

		''' <summary>
		''' Builds the same specs as CreatePropertyBag, then also sets the bag-level IsReadOnly flag
		''' from the argument, which is True by default.
		''' </summary>
		Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
			Try
				pbBag = New PropertyBag
				Dim psSpecial As PropertySpec
				psSpecial = New PropertySpec("IDConfigTasks", Properties("IDConfigTasks").Title, GetType(System.Int32), Properties("IDConfigTasks").Category, Properties("IDConfigTasks").Description)
				psSpecial.IsReadOnly = True
				pbBag.DisplayProperty = DisplayProperty
				If DefaultProperty Is Nothing Then
					pbBag.DefaultProperty = "IDConfigTasks"
				Else
					pbBag.DefaultProperty = DefaultProperty
				End If
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(System.Int32), Properties("ConfigID").Category, Properties("ConfigID").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("TaskID", Properties("TaskID").Title, GetType(System.Int32), Properties("TaskID").Category, Properties("TaskID").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("TimeInterval", Properties("TimeInterval").Title, GetType(System.String), Properties("TimeInterval").Category, Properties("TimeInterval").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("taskGUID", Properties("taskGUID").Title, GetType(System.String), Properties("taskGUID").Category, Properties("taskGUID").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("AssemblyName", Properties("AssemblyName").Title, GetType(System.String), Properties("AssemblyName").Category, Properties("AssemblyName").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("taskVersion", Properties("taskVersion").Title, GetType(System.String), Properties("taskVersion").Category, Properties("taskVersion").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("Culture", Properties("Culture").Title, GetType(System.String), Properties("Culture").Category, Properties("Culture").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("PubKeyToken", Properties("PubKeyToken").Title, GetType(System.String), Properties("PubKeyToken").Category, Properties("PubKeyToken").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertyTextSpec("ClassName", Properties("ClassName").Title, GetType(System.String), Properties("ClassName").Category, Properties("ClassName").Description, True)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("taskType", Properties("taskType").Title, GetType(System.Int32), Properties("taskType").Category, Properties("taskType").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("IgnoreDB", Properties("IgnoreDB").Title, GetType(System.Boolean), Properties("IgnoreDB").Category, Properties("IgnoreDB").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("Enable", Properties("Enable").Title, GetType(System.Int32), Properties("Enable").Category, Properties("Enable").Description)
				pbBag.Properties.Add(psSpecial)
				psSpecial = New PropertySpec("ConfigFileID", Properties("ConfigFileID").Title, GetType(System.Int32), Properties("ConfigFileID").Category, Properties("ConfigFileID").Description)
				pbBag.Properties.Add(psSpecial)
				' The read-only flag is applied after all specs have been added.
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
#End Region

#Region "Custom Additions"				
		''' <summary>
		''' Registers the metadata that CreatePropertyBag and CreatePreviewBag look up by key. Only
		''' Title, Description and LastUpdated are given an explicit display title, description and
		''' category; the other entries get only their name.
		''' </summary>
		Protected Overrides Sub LoadProperties()
			Properties.Add("IDConfigTasks", New PropertyDefinition("IDConfigTasks"))
			Properties.Add("ConfigID", New PropertyDefinition("ConfigID"))
			Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
			Properties.Add("TaskID", New PropertyDefinition("TaskID"))
			Properties.Add("TimeInterval", New PropertyDefinition("TimeInterval"))
			Properties.Add("taskGUID", New PropertyDefinition("taskGUID"))
			Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
			Properties.Add("AssemblyName", New PropertyDefinition("AssemblyName"))
			Properties.Add("taskVersion", New PropertyDefinition("taskVersion"))
			Properties.Add("Culture", New PropertyDefinition("Culture"))
			Properties.Add("PubKeyToken", New PropertyDefinition("PubKeyToken"))
			Properties.Add("ClassName", New PropertyDefinition("ClassName"))
			Properties.Add("taskType", New PropertyDefinition("taskType"))
			Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
			Properties.Add("IgnoreDB", New PropertyDefinition("IgnoreDB"))
			Properties.Add("Enable", New PropertyDefinition("Enable"))
			Properties.Add("ConfigFileID", New PropertyDefinition("ConfigFileID"))
		End Sub
#End Region

#Region "IConvertible Members"

		''' <summary>
		''' Reporting TypeCode.Object tells Convert to treat the record as a custom type and call
		''' the To* members below.
		''' </summary>
		Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
			Return System.TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive key. For example, a record with ID 12 gives True, while a new
		''' record with ID 0 or any negative ID gives False. The provider is ignored.
		''' </summary>
		Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
			If _IDConfigTasks > 0 Then
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Byte holds 0 to 255. An ID such as 300 or any negative ID raises OverflowException
		''' unless integer overflow checks are turned off for the project.
		''' </summary>
		Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
			Return CType(_IDConfigTasks, Byte)
		End Function

		''' <summary>
		''' Convert.ToChar accepts 0 to 65535 and raises OverflowException for a negative key or one
		''' above that range.
		''' </summary>
		Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
			Return System.Convert.ToChar(_IDConfigTasks)
		End Function

		''' <summary>
		''' The only conversion not based on the key: the last-updated timestamp is returned
		''' unchanged and the provider is ignored.
		''' </summary>
		Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
			Return _LastUpdated
		End Function

		''' <summary>
		''' Every Integer fits exactly in Decimal and in Double, so these two conversions cannot
		''' fail or round.
		''' </summary>
		Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
			Return CType(_IDConfigTasks, Decimal)
		End Function

		Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
			Return CType(_IDConfigTasks, Double)
		End Function

		''' <summary>
		''' Short holds -32768 to 32767. An ID such as 40000 overflows under the default overflow
		''' checking.
		''' </summary>
		Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
			Return CType(_IDConfigTasks, Short)
		End Function

		''' <summary>
		''' The key itself is returned with no conversion.
		''' </summary>
		Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
			Return _IDConfigTasks
		End Function

		''' <summary>
		''' Widening to Long cannot fail for any Integer key.
		''' </summary>
		Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
			Return CType(_IDConfigTasks, Long)
		End Function

		''' <summary>
		''' SByte holds only -128 to 127, so most real keys overflow here under the default overflow
		''' checking.
		''' </summary>
		Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
			Return CType(_IDConfigTasks, SByte)
		End Function

		''' <summary>
		''' Single keeps 24 bits of precision, so large keys can round. For example, 16777217 comes
		''' back as 16777216.
		''' </summary>
		Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
			Return CType(_IDConfigTasks, Single)
		End Function

		''' <summary>
		''' Ignores the provider and yields the same key text as the parameterless ToString, for
		''' example "42" for ID 42.
		''' </summary>
		Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
			Return CType(_IDConfigTasks, String)
		End Function

		''' <summary>
		''' Convert.ChangeType on the Int32 key decides the outcome. A target of Int64 gives a boxed
		''' Long with the same value, and a target Int32 cannot convert to, such as DateTime, raises
		''' InvalidCastException.
		''' </summary>
		Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
			Return System.Convert.ChangeType(_IDConfigTasks, conversionType)
		End Function

		''' <summary>
		''' UShort holds 0 to 65535, so negative keys and keys above 65535 overflow under the
		''' default overflow checking.
		''' </summary>
		Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
			Return CType(_IDConfigTasks, UShort)
		End Function

		''' <summary>
		''' Any negative key overflows when converted to UInteger under the default overflow
		''' checking; non-negative keys always fit.
		''' </summary>
		Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
			Return CType(_IDConfigTasks, UInteger)
		End Function

		''' <summary>
		''' Any negative key overflows when converted to ULong under the default overflow checking;
		''' every non-negative Integer fits.
		''' </summary>
		Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
			Return CType(_IDConfigTasks, ULong)
		End Function
#End Region

	End Class

End Namespace
