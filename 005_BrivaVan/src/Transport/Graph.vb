' Holds one record of 23 values keyed by an integer ID and moves it between private fields, XML
' attributes, an ADO.NET DataSet table named Graph, and PropertyBag objects used for editing or
' preview. CreateDataset defines the table schema that ToDataSet fills and FromDataSet reads back
' by the same column names. LoadProperties registers the definitions that CreatePropertyBag and
' CreatePreviewBag turn into specs; ToPropertyBag, ToPreviewBag and ToPreviewBags then seed
' values, and FromPropertyBag reads them back. Public setters go through PropertyChange, the dirty
' flag and Validate, but the full constructor, Fill and the loaders that target Me write fields
' directly. Every conversion method catches its own exceptions and, depending on ThrowErrors,
' raises or publishes them, then reports failure through its return value; equality, ToString and
' nearly all IConvertible members reduce the record to its ID.
Imports System
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic

Namespace Transport
	''' <summary>
	''' Serializable plus XmlRoot makes XmlSerializer write the record as a Graph element; each
	''' public property carrying XmlAttribute becomes an attribute on it, while ID is excluded by
	''' XmlIgnore so the key appears once, as IDGraph.
	''' </summary>
	<Serializable(),  _
	 XmlRoot("Graph")>  _
	Public Class Graph	
		Inherits beldaVan.Transport.Base
		Implements IConvertible

#Region "Private Variables"
		''' <summary>
		''' The record's key: Equals, both ToString overloads, the numeric IConvertible conversions
		''' and the DataSet primary key all read this field, so two instances with the same value
		''' compare equal even when every other field differs.
		''' </summary>
		Private _IDGraph As Integer = 0
		Private _CreatedByUsersID As Integer = 0
		''' <summary>
		''' Defaults stand until a constructor, Fill, a loader or a setter replaces them, so a graph
		''' built with the parameterless constructor and saved straight to a DataSet carries this
		''' creation date and empty strings rather than Nothing.
		''' </summary>
		Private _CreatedDate As Date = #1/1/1970#
		Private _Title As String = ""
		Private _DisplayTitle As String = ""
		Private _PortalID As Integer = 0
		Private _numElements As Integer = 0
		''' <summary>
		''' No initializer, so it starts as False, the Boolean default.
		''' </summary>
		Private _ShowPaging As Boolean
		Private _ShowGraph As Integer = 0
		Private _ShowData As Integer = 0
		Private _cssHighlight As String = ""
		Private _Release As Integer = 0
		''' <summary>
		''' Now is evaluated per instance when the object is constructed, so two graphs created a
		''' second apart get different stamps; ToDateTime returns this value rather than anything
		''' derived from the ID.
		''' </summary>
		Private _LastUpdated As Date = Now
		Private _GraphWidth As Integer = 0
		Private _GraphHeight As Integer = 0
		Private _GraphType As Integer = 0
		Private _LegendMode As Integer = 0
		Private _LegendFormat As String = ""
		Private _GraphScroll As Integer = 0
		Private _GraphColor As String = ""
		Private _ChartPeriod As Integer = 0
		Private _OutputType As Integer = 0
		Private _Footer As String = ""
#End Region		

		''' <summary>
		''' Sets _Valid to True with no checks; the constructors, Fill and each accepted setter
		''' change call it, so no combination of field values leaves _Valid False through this
		''' class's own Validate.
		''' </summary>
		Public Overrides Sub Validate()		
			_Valid = True
		End Sub

		''' <summary>
		''' Starts from the field defaults and passes the name Graph to the base constructor,
		''' matching the DataSet table and XML root names used in this class.
		''' </summary>
		Sub New()
			MyBase.New("Graph")
			Me.Validate()
		End Sub

		''' <summary>
		''' The cache manager is taken ByRef but only its reference is stored in the base Cache
		''' property; the caller's variable is not reassigned.
		''' </summary>
		Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
			MyBase.New("Graph")
			Cache = aCache
			Me.Validate()
		End Sub

		''' <summary>
		''' Assigns the fields directly, so construction makes no PropertyChange calls and does not
		''' set _isDirty; the 23 parameters share one order with Fill and CreateDataset's columns,
		''' and several neighbours share a type, so swapping two Integer arguments compiles without
		''' warning.
		''' </summary>
		Sub New( _
				ByVal IDGraph As Integer, _
				ByVal CreatedByUsersID As Integer, _
				ByVal CreatedDate As Date, _
				ByVal Title As String, _
				ByVal DisplayTitle As String, _
				ByVal PortalID As Integer, _
				ByVal numElements As Integer, _
				ByVal ShowPaging As Boolean, _
				ByVal ShowGraph As Integer, _
				ByVal ShowData As Integer, _
				ByVal cssHighlight As String, _
				ByVal Release As Integer, _
				ByVal LastUpdated As Date, _
				ByVal GraphWidth As Integer, _
				ByVal GraphHeight As Integer, _
				ByVal GraphType As Integer, _
				ByVal LegendMode As Integer, _
				ByVal LegendFormat As String, _
				ByVal GraphScroll As Integer, _
				ByVal GraphColor As String, _
				ByVal ChartPeriod As Integer, _
				ByVal OutputType As Integer, _
				ByVal Footer As String)

			MyBase.New("Graph")
			_IDGraph = IDGraph
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_Title = Title
			_DisplayTitle = DisplayTitle
			_PortalID = PortalID
			_numElements = numElements
			_ShowPaging = ShowPaging
			_ShowGraph = ShowGraph
			_ShowData = ShowData
			_cssHighlight = cssHighlight
			_Release = Release
			_LastUpdated = LastUpdated
			_GraphWidth = GraphWidth
			_GraphHeight = GraphHeight
			_GraphType = GraphType
			_LegendMode = LegendMode
			_LegendFormat = LegendFormat
			_GraphScroll = GraphScroll
			_GraphColor = GraphColor
			_ChartPeriod = ChartPeriod
			_OutputType = OutputType
			_Footer = Footer
			Me.Validate()

		End Sub

		''' <summary>
		''' Reloads an existing instance with the same direct field writes as the full constructor,
		''' leaving its cache and dirty flag as they were; FromDataSet uses it to populate each
		''' array element from one DataRowView.
		''' </summary>
		Public Sub Fill( _
				ByVal IDGraph As Integer, _
				ByVal CreatedByUsersID As Integer, _
				ByVal CreatedDate As Date, _
				ByVal Title As String, _
				ByVal DisplayTitle As String, _
				ByVal PortalID As Integer, _
				ByVal numElements As Integer, _
				ByVal ShowPaging As Boolean, _
				ByVal ShowGraph As Integer, _
				ByVal ShowData As Integer, _
				ByVal cssHighlight As String, _
				ByVal Release As Integer, _
				ByVal LastUpdated As Date, _
				ByVal GraphWidth As Integer, _
				ByVal GraphHeight As Integer, _
				ByVal GraphType As Integer, _
				ByVal LegendMode As Integer, _
				ByVal LegendFormat As String, _
				ByVal GraphScroll As Integer, _
				ByVal GraphColor As String, _
				ByVal ChartPeriod As Integer, _
				ByVal OutputType As Integer, _
				ByVal Footer As String)

			_IDGraph = IDGraph
			_CreatedByUsersID = CreatedByUsersID
			_CreatedDate = CreatedDate
			_Title = Title
			_DisplayTitle = DisplayTitle
			_PortalID = PortalID
			_numElements = numElements
			_ShowPaging = ShowPaging
			_ShowGraph = ShowGraph
			_ShowData = ShowData
			_cssHighlight = cssHighlight
			_Release = Release
			_LastUpdated = LastUpdated
			_GraphWidth = GraphWidth
			_GraphHeight = GraphHeight
			_GraphType = GraphType
			_LegendMode = LegendMode
			_LegendFormat = LegendFormat
			_GraphScroll = GraphScroll
			_GraphColor = GraphColor
			_ChartPeriod = ChartPeriod
			_OutputType = OutputType
			_Footer = Footer
			' Validate runs once after all 23 fields are written, not after each one.
			Me.Validate()

		End Sub

		''' <summary>
		''' Returns only the ID as text, for example "42" for IDGraph 42, so anything that shows the
		''' object through ToString shows the number, not the Title.
		''' </summary>
		Public Overrides Function ToString() As String
			Return _IDGraph.ToString
		End Function

		''' <summary>
		''' Equality needs the exact same runtime type and equal IDs: a Graph with ID 5 equals
		''' another Graph with ID 5 whatever their titles, but not an instance of a class derived
		''' from Graph with ID 5, and Nothing gives False.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
				Return False
			Else
				return CType(obj, Graph).IDGraph = IDGraph
			End If
		End Function

		''' <summary>
		''' Overrides the base key property and is hidden from XML serialization and property
		''' browsers; IDGraph exposes the same value under its serialized name and forwards writes
		''' here.
		''' </summary>
		<XmlIgnore()>  _
		<System.ComponentModel.Browsable(false)>  _
		Public Overrides Property ID() As Integer
		Get 
			Return _IDGraph
		End Get
		Set
			' Writing the current value again is a no-op: no PropertyChange call, the dirty flag
			' stays as it was and Validate does not run.
			If value <> _IDGraph Then
				Dim Cancel As Boolean = false
				' Reports the change under the name IDGraph, new value before old; Cancel is read
				' back afterwards, so PropertyChange can refuse the change by setting it True.
				PropertyChange(me, "IDGraph", value, _IDGraph, Cancel)
				If Not cancel Then
					_isDirty = True
					' The dirty flag and the field are written only after the change has not been
					' cancelled, dirty flag first.
					_IDGraph = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		''' <summary>
		''' Serialized as the IDGraph attribute; its setter goes through ID so that XML
		''' deserialization and FromPropertyBag produce the same PropertyChange notification, under
		''' the same name, as direct ID writes.
		''' </summary>
		<XmlAttribute("IDGraph"),  _
		System.ComponentModel.Description("The unique id assigned to the record")>  _
		Public Property IDGraph() As Integer
		Get 
			Return _IDGraph
		End Get
		Set
			ID = value
		End Set
		End Property

		''' <summary>
		''' Each public property below follows the ID pattern: compare, call PropertyChange under
		''' the property's own name, and only when not cancelled set _isDirty, write the field and
		''' call Validate.
		''' </summary>
		<XmlAttribute("CreatedByUsersID"),  _
		System.ComponentModel.Description("")>  _
		Public Property CreatedByUsersID() As Integer
		Get 
			Return _CreatedByUsersID
		End Get
		Set
			' For Integer properties like this one, setting 7 when the field already holds 7
			' produces no notification and no dirty flag.
			If value <>_CreatedByUsersID Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "CreatedByUsersID", value, _CreatedByUsersID, Cancel)
				If Not cancel Then
					_isDirty = True
					_CreatedByUsersID = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("CreatedDate"),  _
		System.ComponentModel.Description("")>  _
		Public Property CreatedDate() As Date
		Get 
			Return _CreatedDate
		End Get
		Set
			' Dates compare by their full value including time, so a Date differing only by a
			' second still counts as a change and marks the record dirty.
			If value <>_CreatedDate Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "CreatedDate", value, _CreatedDate, Cancel)
				If Not cancel Then
					_isDirty = True
					_CreatedDate = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("Title"),  _
		System.ComponentModel.Description("")>  _
		Public Property Title() As String
		Get 
			Return _Title
		End Get
		Set
			' VB's string <> treats Nothing and "" as equal, so assigning Nothing to a Title that
			' holds "" is skipped and the field keeps "" instead of becoming Nothing.
			If value <>_Title Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "Title", value, _Title, Cancel)
				If Not cancel Then
					_isDirty = True
					_Title = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("DisplayTitle"),  _
		System.ComponentModel.Description("")>  _
		Public Property DisplayTitle() As String
		Get 
			Return _DisplayTitle
		End Get
		Set
			' With Option Compare Binary, a change of letter case only, such as "sales" to
			' "Sales", still counts as a change, so it notifies and marks the record dirty.
			If value <>_DisplayTitle Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "DisplayTitle", value, _DisplayTitle, Cancel)
				If Not cancel Then
					_isDirty = True
					_DisplayTitle = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("PortalID"),  _
		System.ComponentModel.Description("")>  _
		Public Property PortalID() As Integer
		Get 
			Return _PortalID
		End Get
		Set
			If value <>_PortalID Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "PortalID", value, _PortalID, Cancel)
				If Not cancel Then
					_isDirty = True
					_PortalID = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("numElements"),  _
		System.ComponentModel.Description("")>  _
		Public Property numElements() As Integer
		Get 
			Return _numElements
		End Get
		Set
			If value <>_numElements Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "numElements", value, _numElements, Cancel)
				If Not cancel Then
					_isDirty = True
					_numElements = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("ShowPaging"),  _
		System.ComponentModel.Description("")>  _
		Public Property ShowPaging() As Boolean
		Get 
			Return _ShowPaging
		End Get
		Set
			If value <>_ShowPaging Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "ShowPaging", value, _ShowPaging, Cancel)
				If Not cancel Then
					_isDirty = True
					_ShowPaging = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("ShowGraph"),  _
		System.ComponentModel.Description("")>  _
		Public Property ShowGraph() As Integer
		Get 
			Return _ShowGraph
		End Get
		Set
			If value <>_ShowGraph Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "ShowGraph", value, _ShowGraph, Cancel)
				If Not cancel Then
					_isDirty = True
					_ShowGraph = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("ShowData"),  _
		System.ComponentModel.Description("")>  _
		Public Property ShowData() As Integer
		Get 
			Return _ShowData
		End Get
		Set
			If value <>_ShowData Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "ShowData", value, _ShowData, Cancel)
				If Not cancel Then
					_isDirty = True
					_ShowData = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("cssHighlight"),  _
		System.ComponentModel.Description("")>  _
		Public Property cssHighlight() As String
		Get 
			Return _cssHighlight
		End Get
		Set
			If value <>_cssHighlight Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "cssHighlight", value, _cssHighlight, Cancel)
				If Not cancel Then
					_isDirty = True
					_cssHighlight = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("Release"),  _
		System.ComponentModel.Description("")>  _
		Public Property Release() As Integer
		Get 
			Return _Release
		End Get
		Set
			If value <>_Release Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "Release", value, _Release, Cancel)
				If Not cancel Then
					_isDirty = True
					_Release = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		''' <summary>
		''' Setting other properties does not refresh this one, so it keeps its construction-time
		''' Now or its loaded value until assigned here.
		''' </summary>
		<XmlAttribute("LastUpdated"),  _
		System.ComponentModel.Description("The last time the record was updated")>  _
		Public Property LastUpdated() As Date
		Get 
			Return _LastUpdated
		End Get
		Set
			If value <>_LastUpdated Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "LastUpdated", value, _LastUpdated, Cancel)
				If Not cancel Then
					_isDirty = True
					_LastUpdated = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("GraphWidth"),  _
		System.ComponentModel.Description("")>  _
		Public Property GraphWidth() As Integer
		Get 
			Return _GraphWidth
		End Get
		Set
			If value <>_GraphWidth Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "GraphWidth", value, _GraphWidth, Cancel)
				If Not cancel Then
					_isDirty = True
					_GraphWidth = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("GraphHeight"),  _
		System.ComponentModel.Description("")>  _
		Public Property GraphHeight() As Integer
		Get 
			Return _GraphHeight
		End Get
		Set
			If value <>_GraphHeight Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "GraphHeight", value, _GraphHeight, Cancel)
				If Not cancel Then
					_isDirty = True
					_GraphHeight = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("GraphType"),  _
		System.ComponentModel.Description("")>  _
		Public Property GraphType() As Integer
		Get 
			Return _GraphType
		End Get
		Set
			If value <>_GraphType Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "GraphType", value, _GraphType, Cancel)
				If Not cancel Then
					_isDirty = True
					_GraphType = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("LegendMode"),  _
		System.ComponentModel.Description("")>  _
		Public Property LegendMode() As Integer
		Get 
			Return _LegendMode
		End Get
		Set
			If value <>_LegendMode Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "LegendMode", value, _LegendMode, Cancel)
				If Not cancel Then
					_isDirty = True
					_LegendMode = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("LegendFormat"),  _
		System.ComponentModel.Description("")>  _
		Public Property LegendFormat() As String
		Get 
			Return _LegendFormat
		End Get
		Set
			If value <>_LegendFormat Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "LegendFormat", value, _LegendFormat, Cancel)
				If Not cancel Then
					_isDirty = True
					_LegendFormat = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("GraphScroll"),  _
		System.ComponentModel.Description("")>  _
		Public Property GraphScroll() As Integer
		Get 
			Return _GraphScroll
		End Get
		Set
			If value <>_GraphScroll Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "GraphScroll", value, _GraphScroll, Cancel)
				If Not cancel Then
					_isDirty = True
					_GraphScroll = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("GraphColor"),  _
		System.ComponentModel.Description("")>  _
		Public Property GraphColor() As String
		Get 
			Return _GraphColor
		End Get
		Set
			If value <>_GraphColor Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "GraphColor", value, _GraphColor, Cancel)
				If Not cancel Then
					_isDirty = True
					_GraphColor = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("ChartPeriod"),  _
		System.ComponentModel.Description("")>  _
		Public Property ChartPeriod() As Integer
		Get 
			Return _ChartPeriod
		End Get
		Set
			If value <>_ChartPeriod Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "ChartPeriod", value, _ChartPeriod, Cancel)
				If Not cancel Then
					_isDirty = True
					_ChartPeriod = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		<XmlAttribute("OutputType"),  _
		System.ComponentModel.Description("")>  _
		Public Property OutputType() As Integer
		Get 
			Return _OutputType
		End Get
		Set
			If value <>_OutputType Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "OutputType", value, _OutputType, Cancel)
				If Not cancel Then
					_isDirty = True
					_OutputType = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		''' <summary>
		''' Footer is the last of the 23 fields; adding a field means matching entries in the
		''' constructor, Fill, ToDataSet, FromDataSet, CreateDataset, every bag method and
		''' LoadProperties, because each lists the names as string literals.
		''' </summary>
		<XmlAttribute("Footer"),  _
		System.ComponentModel.Description("")>  _
		Public Property Footer() As String
		Get 
			Return _Footer
		End Get
		Set
			If value <>_Footer Then
				Dim Cancel As Boolean = false
				PropertyChange(me, "Footer", value, _Footer, Cancel)
				If Not cancel Then
					_isDirty = True
					_Footer = value
					Me.Validate()
				End If
			End If
		End Set
		End Property

		''' <summary>
		''' Returns a new DataSet with one Graph table: with no array it holds a single row built
		''' from this instance's fields, with an array it holds one row per element read through its
		''' public getters and this instance is ignored; on failure it returns Nothing.
		''' </summary>
		Public Function ToDataSet( _
				Optional ByRef objGraph As Graph() = nothing) As System.Data.DataSet
			
			Dim obj as Graph
			Try
				Dim dsGraph As System.Data.DataSet
				' CreateDataset assigns the new DataSet through its ByRef parameter and returns
				' False on failure, in which case no rows are built and the method ends with
				' Nothing.
				If me.CreateDataset(dsGraph) Then
					' An array that is present but empty takes the Else branch and yields a Graph
					' table with no rows, not a row for this instance.
					if objGraph Is Nothing then
						Dim newrow As System.Data.DataRow
						newrow = dsGraph.Tables("Graph").NewRow
						newrow("IDGraph") = _IDGraph
						newrow("CreatedByUsersID") = _CreatedByUsersID
						newrow("CreatedDate") = _CreatedDate
						newrow("Title") = _Title
						newrow("DisplayTitle") = _DisplayTitle
						newrow("PortalID") = _PortalID
						newrow("numElements") = _numElements
						newrow("ShowPaging") = _ShowPaging
						newrow("ShowGraph") = _ShowGraph
						newrow("ShowData") = _ShowData
						newrow("cssHighlight") = _cssHighlight
						newrow("Release") = _Release
						newrow("LastUpdated") = _LastUpdated
						newrow("GraphWidth") = _GraphWidth
						newrow("GraphHeight") = _GraphHeight
						newrow("GraphType") = _GraphType
						newrow("LegendMode") = _LegendMode
						newrow("LegendFormat") = _LegendFormat
						newrow("GraphScroll") = _GraphScroll
						newrow("GraphColor") = _GraphColor
						newrow("ChartPeriod") = _ChartPeriod
						newrow("OutputType") = _OutputType
						newrow("Footer") = _Footer

						' IDGraph is the table's primary key, so adding a second row with an ID
						' already present throws a ConstraintException; an array holding two
						' graphs with ID 3 fails on the second Add and the method returns Nothing.
						dsGraph.Tables("Graph").Rows.Add(newrow)
					Else
						Dim newrow As System.Data.DataRow
						' A Nothing element raises a NullReferenceException on its first property
						' read, which the Catch handles, so one missing entry discards the whole
						' DataSet.
						For Each obj in objGraph
							newrow = dsGraph.Tables("Graph").NewRow
							newrow("IDGraph") = obj.ID
							newrow("CreatedByUsersID") = obj.CreatedByUsersID
							newrow("CreatedDate") = obj.CreatedDate
							newrow("Title") = obj.Title
							newrow("DisplayTitle") = obj.DisplayTitle
							newrow("PortalID") = obj.PortalID
							newrow("numElements") = obj.numElements
							newrow("ShowPaging") = obj.ShowPaging
							newrow("ShowGraph") = obj.ShowGraph
							newrow("ShowData") = obj.ShowData
							newrow("cssHighlight") = obj.cssHighlight
							newrow("Release") = obj.Release
							newrow("LastUpdated") = obj.LastUpdated
							newrow("GraphWidth") = obj.GraphWidth
							newrow("GraphHeight") = obj.GraphHeight
							newrow("GraphType") = obj.GraphType
							newrow("LegendMode") = obj.LegendMode
							newrow("LegendFormat") = obj.LegendFormat
							newrow("GraphScroll") = obj.GraphScroll
							newrow("GraphColor") = obj.GraphColor
							newrow("ChartPeriod") = obj.ChartPeriod
							newrow("OutputType") = obj.OutputType
							newrow("Footer") = obj.Footer

							dsGraph.Tables("Graph").Rows.Add(newrow)
					
						Next
					End If
					
					return dsGraph
				End If
			Catch ex as System.Exception
				' Errors go to RaiseError when ThrowErrors is set, otherwise to
				' ExceptionManager.Publish; if control comes back from either, execution falls
				' through to Return Nothing.
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
			End Try
			return nothing
		End Function

		''' <summary>
		''' Loads from the table at TableIndex: with no array it copies the first row into this
		''' instance's fields, with an array argument it replaces that array with one new Graph per
		''' row; it returns False for a missing DataSet, an empty table or any exception.
		''' </summary>
		Public Function FromDataSet( _
				ByRef dsGraph As System.Data.DataSet, _
				Optional ByRef objGraph As Graph() = nothing, _
				Optional TableIndex As Integer = 0) As Boolean
			' Checked before the Try, so a missing DataSet returns False without going through the
			' error handlers and leaves objGraph untouched.
			if dsGraph Is Nothing then
				return false
			end if
			Dim ReturnValue As Boolean = true
			Try
			Dim dvData As System.Data.DataView
			' TableIndex is positional; an index past the last table throws inside the Try and
			' ends as False.
			dvData = New System.Data.DataView(dsGraph.Tables(TableIndex))
			if dvData.Count > 0 then
				Dim dataCounter As Integer = 0
				' The array path is chosen whenever the caller passed any array, even an empty
				' one, since ReDim below discards its previous contents and length.
				if objGraph is Nothing then
					' Only the first row in view order is read; further rows are ignored in this
					' branch.
					Dim drvData As System.Data.DataRowView = dvData.Item(0)

					' Each cell is converted with CType straight into the field, bypassing
					' setters, so no PropertyChange, no dirty flag and no Validate; a DBNull cell
					' throws InvalidCastException, leaving earlier fields already overwritten and
					' the method returning False.
					_IDGraph = CType(drvData.Item("IDGraph"),Integer)
					_CreatedByUsersID = CType(drvData.Item("CreatedByUsersID"),Integer)
					_CreatedDate = CType(drvData.Item("CreatedDate"),Date)
					_Title = CType(drvData.Item("Title"),String)
					_DisplayTitle = CType(drvData.Item("DisplayTitle"),String)
					_PortalID = CType(drvData.Item("PortalID"),Integer)
					_numElements = CType(drvData.Item("numElements"),Integer)
					_ShowPaging = CType(drvData.Item("ShowPaging"),Boolean)
					_ShowGraph = CType(drvData.Item("ShowGraph"),Integer)
					_ShowData = CType(drvData.Item("ShowData"),Integer)
					_cssHighlight = CType(drvData.Item("cssHighlight"),String)
					_Release = CType(drvData.Item("Release"),Integer)
					_LastUpdated = CType(drvData.Item("LastUpdated"),Date)
					_GraphWidth = CType(drvData.Item("GraphWidth"),Integer)
					_GraphHeight = CType(drvData.Item("GraphHeight"),Integer)
					_GraphType = CType(drvData.Item("GraphType"),Integer)
					_LegendMode = CType(drvData.Item("LegendMode"),Integer)
					_LegendFormat = CType(drvData.Item("LegendFormat"),String)
					_GraphScroll = CType(drvData.Item("GraphScroll"),Integer)
					_GraphColor = CType(drvData.Item("GraphColor"),String)
					_ChartPeriod = CType(drvData.Item("ChartPeriod"),Integer)
					_OutputType = CType(drvData.Item("OutputType"),Integer)
					_Footer = CType(drvData.Item("Footer"),String)
				else
					' Sizes the array to the row count: three rows give ReDim objGraph(2), indexes
					' 0 to 2, and the caller sees the new array because the parameter is ByRef.
					Redim objGraph(dvData.Count-1)
					Dim newrow As System.Data.DataRowView
					For Each newrow In dvData
						' Each element is a fresh Graph from the parameterless constructor, so it
						' carries no cache from this instance; Fill then sets its fields without
						' marking it dirty.
						objGraph(dataCounter) = New Graph
						objGraph(dataCounter).Fill(CType(newrow.Item("IDGraph"),Integer),CType(newrow.Item("CreatedByUsersID"),Integer),CType(newrow.Item("CreatedDate"),Date),CType(newrow.Item("Title"),String),CType(newrow.Item("DisplayTitle"),String),CType(newrow.Item("PortalID"),Integer),CType(newrow.Item("numElements"),Integer),CType(newrow.Item("ShowPaging"),Boolean),CType(newrow.Item("ShowGraph"),Integer),CType(newrow.Item("ShowData"),Integer),CType(newrow.Item("cssHighlight"),String),CType(newrow.Item("Release"),Integer),CType(newrow.Item("LastUpdated"),Date),CType(newrow.Item("GraphWidth"),Integer),CType(newrow.Item("GraphHeight"),Integer),CType(newrow.Item("GraphType"),Integer),CType(newrow.Item("LegendMode"),Integer),CType(newrow.Item("LegendFormat"),String),CType(newrow.Item("GraphScroll"),Integer),CType(newrow.Item("GraphColor"),String),CType(newrow.Item("ChartPeriod"),Integer),CType(newrow.Item("OutputType"),Integer),CType(newrow.Item("Footer"),String))
						' Adds 1; the unary plus does not change the step.
						dataCounter += +1
					Next
				End If
				
			Else
				' An empty table clears the caller's array variable as well as returning False, so
				' callers must test the result before indexing objGraph.
				objGraph = nothing
				ReturnValue = False
			End If
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				' Failure sets False whichever branch was running; in the array path the caller
				' may already hold a partly filled array whose later slots are Nothing.
				ReturnValue = False
			End Try

			return ReturnValue

		End Function

		''' <summary>
		''' Builds a fresh DataSet with an empty Graph table of 23 typed columns, in the same order
		''' as the constructor parameters, and hands it back through the ByRef argument; the Boolean
		''' result reports success.
		''' </summary>
		Public Function CreateDataset( _
				ByRef dsGraph As System.Data.DataSet) As Boolean

			Dim ReturnValue As Boolean = true
			Try
				' A new DataSet replaces whatever the caller's variable referenced, so passing an
				' existing DataSet does not add a table to it.
				dsGraph = new System.Data.DataSet
				Dim newtable As System.Data.DataTable = dsGraph.Tables.Add("Graph")
				Dim newcolumn As System.Data.DataColumn
				' Only the IDGraph column is kept in a variable because it becomes the primary key
				' below.
				newcolumn = newtable.Columns.Add("IDGraph", Type.GetType("System.Int32"))
				newtable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
				newtable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
				newtable.Columns.Add("Title", Type.GetType("System.String"))
				newtable.Columns.Add("DisplayTitle", Type.GetType("System.String"))
				newtable.Columns.Add("PortalID", Type.GetType("System.Int32"))
				newtable.Columns.Add("numElements", Type.GetType("System.Int32"))
				newtable.Columns.Add("ShowPaging", Type.GetType("System.Boolean"))
				newtable.Columns.Add("ShowGraph", Type.GetType("System.Int32"))
				newtable.Columns.Add("ShowData", Type.GetType("System.Int32"))
				newtable.Columns.Add("cssHighlight", Type.GetType("System.String"))
				newtable.Columns.Add("Release", Type.GetType("System.Int32"))
				newtable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
				newtable.Columns.Add("GraphWidth", Type.GetType("System.Int32"))
				newtable.Columns.Add("GraphHeight", Type.GetType("System.Int32"))
				newtable.Columns.Add("GraphType", Type.GetType("System.Int32"))
				newtable.Columns.Add("LegendMode", Type.GetType("System.Int32"))
				newtable.Columns.Add("LegendFormat", Type.GetType("System.String"))
				newtable.Columns.Add("GraphScroll", Type.GetType("System.Int32"))
				newtable.Columns.Add("GraphColor", Type.GetType("System.String"))
				newtable.Columns.Add("ChartPeriod", Type.GetType("System.Int32"))
				newtable.Columns.Add("OutputType", Type.GetType("System.Int32"))
				newtable.Columns.Add("Footer", Type.GetType("System.String"))
				' Setting the key makes the DataTable require unique, non-null IDGraph values,
				' which is what makes ToDataSet fail on duplicate IDs.
				newtable.PrimaryKey = New System.Data.DataColumn () {newcolumn}
				Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				ReturnValue = False
			End Try

			return ReturnValue

		End Function

		''' <summary>
		''' Builds an editing bag with CreatePropertyBag and seeds each spec, from objGraph's public
		''' getters when one is passed and from this instance's fields otherwise; it returns Nothing
		''' if the bag cannot be created or seeding fails.
		''' </summary>
		Public Function ToPropertyBag( _
				Optional ByRef objGraph As Graph = nothing, _
				Optional DefaultProperty As String = nothing, _
				Optional DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag

			Try
				' The function name doubles as its result variable: CreatePropertyBag assigns the
				' new bag to it through the ByRef parameter and also returns it, so testing the
				' return for Nothing detects a failed build.
				If me.CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is nothing then
					return nothing
				end if
				' Lookups use the property names as strings, so each name here must match one
				' added in CreatePropertyBag; a name that does not match fails at run time and the
				' bag comes back as Nothing.
				if objGraph Is Nothing then
					ToPropertyBag.Properties("IDGraph").InitializeValues(_IDGraph)
					ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
					ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
					ToPropertyBag.Properties("Title").InitializeValues(_Title)
					ToPropertyBag.Properties("DisplayTitle").InitializeValues(_DisplayTitle)
					ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
					ToPropertyBag.Properties("numElements").InitializeValues(_numElements)
					ToPropertyBag.Properties("ShowPaging").InitializeValues(_ShowPaging)
					ToPropertyBag.Properties("ShowGraph").InitializeValues(_ShowGraph)
					ToPropertyBag.Properties("ShowData").InitializeValues(_ShowData)
					ToPropertyBag.Properties("cssHighlight").InitializeValues(_cssHighlight)
					ToPropertyBag.Properties("Release").InitializeValues(_Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
					ToPropertyBag.Properties("GraphWidth").InitializeValues(_GraphWidth)
					ToPropertyBag.Properties("GraphHeight").InitializeValues(_GraphHeight)
					ToPropertyBag.Properties("GraphType").InitializeValues(_GraphType)
					ToPropertyBag.Properties("LegendMode").InitializeValues(_LegendMode)
					ToPropertyBag.Properties("LegendFormat").InitializeValues(_LegendFormat)
					ToPropertyBag.Properties("GraphScroll").InitializeValues(_GraphScroll)
					ToPropertyBag.Properties("GraphColor").InitializeValues(_GraphColor)
					ToPropertyBag.Properties("ChartPeriod").InitializeValues(_ChartPeriod)
					ToPropertyBag.Properties("OutputType").InitializeValues(_OutputType)
					ToPropertyBag.Properties("Footer").InitializeValues(_Footer)
				else
					ToPropertyBag.Properties("IDGraph").InitializeValues(objGraph.IDGraph)
					ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objGraph.CreatedByUsersID)
					ToPropertyBag.Properties("CreatedDate").InitializeValues(objGraph.CreatedDate)
					ToPropertyBag.Properties("Title").InitializeValues(objGraph.Title)
					ToPropertyBag.Properties("DisplayTitle").InitializeValues(objGraph.DisplayTitle)
					ToPropertyBag.Properties("PortalID").InitializeValues(objGraph.PortalID)
					ToPropertyBag.Properties("numElements").InitializeValues(objGraph.numElements)
					ToPropertyBag.Properties("ShowPaging").InitializeValues(objGraph.ShowPaging)
					ToPropertyBag.Properties("ShowGraph").InitializeValues(objGraph.ShowGraph)
					ToPropertyBag.Properties("ShowData").InitializeValues(objGraph.ShowData)
					ToPropertyBag.Properties("cssHighlight").InitializeValues(objGraph.cssHighlight)
					ToPropertyBag.Properties("Release").InitializeValues(objGraph.Release)
					ToPropertyBag.Properties("LastUpdated").InitializeValues(objGraph.LastUpdated)
					ToPropertyBag.Properties("GraphWidth").InitializeValues(objGraph.GraphWidth)
					ToPropertyBag.Properties("GraphHeight").InitializeValues(objGraph.GraphHeight)
					ToPropertyBag.Properties("GraphType").InitializeValues(objGraph.GraphType)
					ToPropertyBag.Properties("LegendMode").InitializeValues(objGraph.LegendMode)
					ToPropertyBag.Properties("LegendFormat").InitializeValues(objGraph.LegendFormat)
					ToPropertyBag.Properties("GraphScroll").InitializeValues(objGraph.GraphScroll)
					ToPropertyBag.Properties("GraphColor").InitializeValues(objGraph.GraphColor)
					ToPropertyBag.Properties("ChartPeriod").InitializeValues(objGraph.ChartPeriod)
					ToPropertyBag.Properties("OutputType").InitializeValues(objGraph.OutputType)
					ToPropertyBag.Properties("Footer").InitializeValues(objGraph.Footer)
				End If
				Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				' Clearing the result means a half-seeded bag is not returned.
				ToPropertyBag = nothing
			End Try

		End Function

		''' <summary>
		''' Same seeding as the other overload, but the values come from one row of a DataSet table,
		''' chosen by RowIndex and TableIndex.
		''' </summary>
		Public Function ToPropertyBag( _
			ByRef dsGraph As System.Data.DataSet, _
			Optional RowIndex As Integer = 0, _
			Optional TableIndex As Integer = 0, _
			Optional DefaultProperty As String = nothing, _
			Optional DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag

			' A missing DataSet yields a bag with specs but no seeded values, built without the
			' DefaultProperty and DisplayProperty arguments, so its default property is IDGraph
			' and its display property is Nothing.
			if dsGraph Is Nothing then
				return me.CreatePropertyBag(ToPropertyBag)
			end if
			Dim ReturnValue As Boolean = true
			Try
				If me.CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is nothing then
					return nothing
				end if
				Dim dvData As System.Data.DataView
				dvData = New System.Data.DataView(dsGraph.Tables(TableIndex))
				' An index at or past the row count skips seeding and returns the bare bag; a
				' negative index passes this test and throws in Item, so it ends as Nothing. With
				' two rows, RowIndex 2 gives the bare bag and RowIndex -1 gives Nothing.
				if dvData.Count > RowIndex then
					Dim drvData As System.Data.DataRowView = dvData.Item(RowIndex)

					' Cell values are passed as Objects without conversion, so a DBNull in the row
					' reaches InitializeValues unchanged.
					ToPropertyBag.Properties("IDGraph").InitializeValues(drvData.Item("IDGraph"))
					ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drvData.Item("CreatedByUsersID"))
					ToPropertyBag.Properties("CreatedDate").InitializeValues(drvData.Item("CreatedDate"))
					ToPropertyBag.Properties("Title").InitializeValues(drvData.Item("Title"))
					ToPropertyBag.Properties("DisplayTitle").InitializeValues(drvData.Item("DisplayTitle"))
					ToPropertyBag.Properties("PortalID").InitializeValues(drvData.Item("PortalID"))
					ToPropertyBag.Properties("numElements").InitializeValues(drvData.Item("numElements"))
					ToPropertyBag.Properties("ShowPaging").InitializeValues(drvData.Item("ShowPaging"))
					ToPropertyBag.Properties("ShowGraph").InitializeValues(drvData.Item("ShowGraph"))
					ToPropertyBag.Properties("ShowData").InitializeValues(drvData.Item("ShowData"))
					ToPropertyBag.Properties("cssHighlight").InitializeValues(drvData.Item("cssHighlight"))
					ToPropertyBag.Properties("Release").InitializeValues(drvData.Item("Release"))
					ToPropertyBag.Properties("LastUpdated").InitializeValues(drvData.Item("LastUpdated"))
					ToPropertyBag.Properties("GraphWidth").InitializeValues(drvData.Item("GraphWidth"))
					ToPropertyBag.Properties("GraphHeight").InitializeValues(drvData.Item("GraphHeight"))
					ToPropertyBag.Properties("GraphType").InitializeValues(drvData.Item("GraphType"))
					ToPropertyBag.Properties("LegendMode").InitializeValues(drvData.Item("LegendMode"))
					ToPropertyBag.Properties("LegendFormat").InitializeValues(drvData.Item("LegendFormat"))
					ToPropertyBag.Properties("GraphScroll").InitializeValues(drvData.Item("GraphScroll"))
					ToPropertyBag.Properties("GraphColor").InitializeValues(drvData.Item("GraphColor"))
					ToPropertyBag.Properties("ChartPeriod").InitializeValues(drvData.Item("ChartPeriod"))
					ToPropertyBag.Properties("OutputType").InitializeValues(drvData.Item("OutputType"))
					ToPropertyBag.Properties("Footer").InitializeValues(drvData.Item("Footer"))
				End If
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				ToPropertyBag = nothing
			End Try

		End Function

		''' <summary>
		''' Read-only counterpart of the DataSet ToPropertyBag: specs come from CreatePreviewBag
		''' with IsReadOnly True, then one row's values are seeded the same way.
		''' </summary>
		Public Function ToPreviewBag( _
			ByRef dsGraph As System.Data.DataSet, _
			Optional RowIndex As Integer = 0, _
			Optional TableIndex As Integer = 0, _
			Optional DefaultProperty As String = nothing, _
			Optional DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag

			' With no DataSet the bag comes from CreatePropertyBag rather than CreatePreviewBag,
			' so it has the editing spec kinds and IsReadOnly is not set on it.
			if dsGraph Is Nothing then
				return me.CreatePropertyBag(ToPreviewBag)
			end if
			Dim ReturnValue As Boolean = true
			Try
				If me.CreatePreviewBag(ToPreviewBag, true, DefaultProperty, DisplayProperty) Is nothing then
					return nothing
				end if
				Dim dvData As System.Data.DataView
				dvData = New System.Data.DataView(dsGraph.Tables(TableIndex))
				' Same row-index rule as ToPropertyBag: too high gives the unseeded bag, negative
				' ends as Nothing.
				if dvData.Count > RowIndex then
					Dim drvData As System.Data.DataRowView = dvData.Item(RowIndex)

					ToPreviewBag.Properties("IDGraph").InitializeValues(drvData.Item("IDGraph"))
					ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drvData.Item("CreatedByUsersID"))
					ToPreviewBag.Properties("CreatedDate").InitializeValues(drvData.Item("CreatedDate"))
					ToPreviewBag.Properties("Title").InitializeValues(drvData.Item("Title"))
					ToPreviewBag.Properties("DisplayTitle").InitializeValues(drvData.Item("DisplayTitle"))
					ToPreviewBag.Properties("PortalID").InitializeValues(drvData.Item("PortalID"))
					ToPreviewBag.Properties("numElements").InitializeValues(drvData.Item("numElements"))
					ToPreviewBag.Properties("ShowPaging").InitializeValues(drvData.Item("ShowPaging"))
					ToPreviewBag.Properties("ShowGraph").InitializeValues(drvData.Item("ShowGraph"))
					ToPreviewBag.Properties("ShowData").InitializeValues(drvData.Item("ShowData"))
					ToPreviewBag.Properties("cssHighlight").InitializeValues(drvData.Item("cssHighlight"))
					ToPreviewBag.Properties("Release").InitializeValues(drvData.Item("Release"))
					ToPreviewBag.Properties("LastUpdated").InitializeValues(drvData.Item("LastUpdated"))
					ToPreviewBag.Properties("GraphWidth").InitializeValues(drvData.Item("GraphWidth"))
					ToPreviewBag.Properties("GraphHeight").InitializeValues(drvData.Item("GraphHeight"))
					ToPreviewBag.Properties("GraphType").InitializeValues(drvData.Item("GraphType"))
					ToPreviewBag.Properties("LegendMode").InitializeValues(drvData.Item("LegendMode"))
					ToPreviewBag.Properties("LegendFormat").InitializeValues(drvData.Item("LegendFormat"))
					ToPreviewBag.Properties("GraphScroll").InitializeValues(drvData.Item("GraphScroll"))
					ToPreviewBag.Properties("GraphColor").InitializeValues(drvData.Item("GraphColor"))
					ToPreviewBag.Properties("ChartPeriod").InitializeValues(drvData.Item("ChartPeriod"))
					ToPreviewBag.Properties("OutputType").InitializeValues(drvData.Item("OutputType"))
					ToPreviewBag.Properties("Footer").InitializeValues(drvData.Item("Footer"))
				End If
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				ToPreviewBag = nothing
			End Try

		End Function

		''' <summary>
		''' Turns each row of the chosen table into its own preview bag and returns a Hashtable
		''' mapping each bag to a label; a missing DataSet gives an empty table, a failed bag build
		''' gives Nothing, and an exception gives a new empty table.
		''' </summary>
		Public Function ToPreviewBags( _
			ByRef dsGraph As System.Data.DataSet, _
			Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = nothing, _
			Optional TableIndex As Integer = 0, _
			Optional DefaultProperty As String = nothing, _
			Optional DisplayProperty As String = nothing) As HashTable

			Dim ReturnValue As New HashTable()
			if dsGraph Is Nothing then
				return ReturnValue
			end if
			Try
				Dim dvData As System.Data.DataView = New System.Data.DataView(dsGraph.Tables(TableIndex))
				Dim drvData As System.Data.DataRowView
				For Each drvData in dvData
					Dim currentPB As beldaVan.Core.Support.PropertyBag
					' One failed bag build returns Nothing for the whole call, discarding bags
					' already made for earlier rows, so callers must handle both Nothing and an
					' empty Hashtable.
					If me.CreatePreviewBag(currentPB, true, DefaultProperty, DisplayProperty) Is nothing then
						return nothing
					end if
					' Each cell seeds the fresh bag for the current row as a raw Object, the same
					' way ToPreviewBag does for a single row.
					currentPB.Properties("IDGraph").InitializeValues(drvData.Item("IDGraph"))
					currentPB.Properties("CreatedByUsersID").InitializeValues(drvData.Item("CreatedByUsersID"))
					currentPB.Properties("CreatedDate").InitializeValues(drvData.Item("CreatedDate"))
					currentPB.Properties("Title").InitializeValues(drvData.Item("Title"))
					currentPB.Properties("DisplayTitle").InitializeValues(drvData.Item("DisplayTitle"))
					currentPB.Properties("PortalID").InitializeValues(drvData.Item("PortalID"))
					currentPB.Properties("numElements").InitializeValues(drvData.Item("numElements"))
					currentPB.Properties("ShowPaging").InitializeValues(drvData.Item("ShowPaging"))
					currentPB.Properties("ShowGraph").InitializeValues(drvData.Item("ShowGraph"))
					currentPB.Properties("ShowData").InitializeValues(drvData.Item("ShowData"))
					currentPB.Properties("cssHighlight").InitializeValues(drvData.Item("cssHighlight"))
					currentPB.Properties("Release").InitializeValues(drvData.Item("Release"))
					currentPB.Properties("LastUpdated").InitializeValues(drvData.Item("LastUpdated"))
					currentPB.Properties("GraphWidth").InitializeValues(drvData.Item("GraphWidth"))
					currentPB.Properties("GraphHeight").InitializeValues(drvData.Item("GraphHeight"))
					currentPB.Properties("GraphType").InitializeValues(drvData.Item("GraphType"))
					currentPB.Properties("LegendMode").InitializeValues(drvData.Item("LegendMode"))
					currentPB.Properties("LegendFormat").InitializeValues(drvData.Item("LegendFormat"))
					currentPB.Properties("GraphScroll").InitializeValues(drvData.Item("GraphScroll"))
					currentPB.Properties("GraphColor").InitializeValues(drvData.Item("GraphColor"))
					currentPB.Properties("ChartPeriod").InitializeValues(drvData.Item("ChartPeriod"))
					currentPB.Properties("OutputType").InitializeValues(drvData.Item("OutputType"))
					currentPB.Properties("Footer").InitializeValues(drvData.Item("Footer"))
					' The label comes from aHash when it holds the row's IDGraph as a key,
					' otherwise from the row's Title; with aHash keyed by 4, the row with ID 4
					' gets aHash.Items(4).value and the row with ID 5 gets its Title. The lookup
					' key is the boxed cell value.
					if not aHash is nothing andalso aHash.ContainsKey(drvData.Item("IDGraph")) then
						ReturnValue.Add(currentPB, aHash.Items(drvData.Item("IDGraph")).value)
					else
						ReturnValue.Add(currentPB, drvData.Item("Title"))
					end if
				Next
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				' A fresh empty table is returned so partial results are not handed back, unlike
				' the Nothing returned for a failed bag build.
				return new HashTable()
			End Try

			return ReturnValue
		End Function

		''' <summary>
		''' Reads a bag's values back either into this instance's fields or into objGraph through
		''' its public setters; CreateIfNothing makes a new Graph for objGraph when none is passed.
		''' Returns False for a missing bag or any exception.
		''' </summary>
		Public Function FromPropertyBag( _
				ByRef pbGraph As beldaVan.Core.Support.PropertyBag, _
				Optional ByRef objGraph As Graph = nothing, _
				Optional CreateIfNothing As Boolean = false) As Boolean	
			
			if pbGraph is nothing then
				return false
			end if
			Dim ReturnValue As Boolean = true
			Try
				' The new Graph is written back through the ByRef parameter, so the caller
				' receives it; without CreateIfNothing a missing objGraph means this instance is
				' loaded instead.
				if CreateIfNothing And objGraph is nothing then
					objGraph = new Graph
				end if
				if objGraph Is Nothing then
					' Direct field writes: loading into Me makes no PropertyChange calls, leaves
					' _isDirty unchanged and skips Validate.
					_IDGraph = CType(pbGraph.Properties("IDGraph").Value,Integer)
					' CreatedByUsersID and PortalID are read from RawValue with ToInt32 while the
					' other fields use CType on Value, so these two follow a different conversion
					' path.
					_CreatedByUsersID = pbGraph.Properties("CreatedByUsersID").RawValue.ToInt32()
					_CreatedDate = CType(pbGraph.Properties("CreatedDate").Value,Date)
					_Title = CType(pbGraph.Properties("Title").Value,String)
					_DisplayTitle = CType(pbGraph.Properties("DisplayTitle").Value,String)
					_PortalID = pbGraph.Properties("PortalID").RawValue.ToInt32()
					_numElements = CType(pbGraph.Properties("numElements").Value,Integer)
					_ShowPaging = CType(pbGraph.Properties("ShowPaging").Value,Boolean)
					_ShowGraph = CType(pbGraph.Properties("ShowGraph").Value,Integer)
					_ShowData = CType(pbGraph.Properties("ShowData").Value,Integer)
					_cssHighlight = CType(pbGraph.Properties("cssHighlight").Value,String)
					_Release = CType(pbGraph.Properties("Release").Value,Integer)
					_LastUpdated = CType(pbGraph.Properties("LastUpdated").Value,Date)
					_GraphWidth = CType(pbGraph.Properties("GraphWidth").Value,Integer)
					_GraphHeight = CType(pbGraph.Properties("GraphHeight").Value,Integer)
					_GraphType = CType(pbGraph.Properties("GraphType").Value,Integer)
					_LegendMode = CType(pbGraph.Properties("LegendMode").Value,Integer)
					_LegendFormat = CType(pbGraph.Properties("LegendFormat").Value,String)
					_GraphScroll = CType(pbGraph.Properties("GraphScroll").Value,Integer)
					_GraphColor = CType(pbGraph.Properties("GraphColor").Value,String)
					_ChartPeriod = CType(pbGraph.Properties("ChartPeriod").Value,Integer)
					_OutputType = CType(pbGraph.Properties("OutputType").Value,Integer)
					_Footer = CType(pbGraph.Properties("Footer").Value,String)
				else
					' Writes go through the setters, so each changed value calls PropertyChange,
					' can be cancelled, marks objGraph dirty and runs Validate, while unchanged
					' values are skipped. A new Graph holding Title "" and a bag holding "Sales"
					' notifies for Title; GraphWidth 0 against 0 stays silent.
					objGraph.IDGraph = CType(pbGraph.Properties("IDGraph").Value,Integer)
					objGraph.CreatedByUsersID = pbGraph.Properties("CreatedByUsersID").RawValue.ToInt32()
					objGraph.CreatedDate = CType(pbGraph.Properties("CreatedDate").Value,Date)
					objGraph.Title = CType(pbGraph.Properties("Title").Value,String)
					objGraph.DisplayTitle = CType(pbGraph.Properties("DisplayTitle").Value,String)
					objGraph.PortalID = pbGraph.Properties("PortalID").RawValue.ToInt32()
					objGraph.numElements = CType(pbGraph.Properties("numElements").Value,Integer)
					objGraph.ShowPaging = CType(pbGraph.Properties("ShowPaging").Value,Boolean)
					objGraph.ShowGraph = CType(pbGraph.Properties("ShowGraph").Value,Integer)
					objGraph.ShowData = CType(pbGraph.Properties("ShowData").Value,Integer)
					objGraph.cssHighlight = CType(pbGraph.Properties("cssHighlight").Value,String)
					objGraph.Release = CType(pbGraph.Properties("Release").Value,Integer)
					objGraph.LastUpdated = CType(pbGraph.Properties("LastUpdated").Value,Date)
					objGraph.GraphWidth = CType(pbGraph.Properties("GraphWidth").Value,Integer)
					objGraph.GraphHeight = CType(pbGraph.Properties("GraphHeight").Value,Integer)
					objGraph.GraphType = CType(pbGraph.Properties("GraphType").Value,Integer)
					objGraph.LegendMode = CType(pbGraph.Properties("LegendMode").Value,Integer)
					objGraph.LegendFormat = CType(pbGraph.Properties("LegendFormat").Value,String)
					objGraph.GraphScroll = CType(pbGraph.Properties("GraphScroll").Value,Integer)
					objGraph.GraphColor = CType(pbGraph.Properties("GraphColor").Value,String)
					objGraph.ChartPeriod = CType(pbGraph.Properties("ChartPeriod").Value,Integer)
					objGraph.OutputType = CType(pbGraph.Properties("OutputType").Value,Integer)
					objGraph.Footer = CType(pbGraph.Properties("Footer").Value,String)
				End If
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				' An exception part way through leaves the fields or properties already copied in
				' place; only the return value signals the failure.
				ReturnValue = False
			End Try

			return ReturnValue			

		End Function

		''' <summary>
		''' Creates a new editing bag with one spec per field, titled, categorised and described
		''' from the matching Properties definition; the bag is assigned through pbBag and also
		''' returned, and is Nothing after any failure.
		''' </summary>
		Public Function CreatePropertyBag( _
				ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
				Optional DefaultProperty As String = nothing, _
				Optional DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag
		
			Try
				pbBag = new beldaVan.Core.Support.PropertyBag()
				' The ID spec is the only one this method marks read-only; the others keep
				' whatever their spec type defaults to.
				Dim propSpec As beldaVan.Core.Support.PropertySpec = new beldaVan.Core.Support.PropertySpec("IDGraph", Properties("IDGraph").Title, Gettype(Integer), Properties("IDGraph").Category, Properties("IDGraph").Description)
				propSpec.IsReadOnly = true
				pbBag.DisplayProperty = DisplayProperty
				' DefaultProperty falls back to IDGraph when not given; DisplayProperty is stored
				' as passed, including Nothing.
				if DefaultProperty Is nothing Then
					pbBag.DefaultProperty = "IDGraph"
				else
					pbBag.DefaultProperty = DefaultProperty
				end if
				pbBag.Properties.Add(propSpec)
				' CreatedByUsersID uses PropertyUserSpec instead of PropertySpec; propSpec is
				' declared as PropertySpec, so this spec type must be assignable to it.
				propSpec = new beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, Gettype(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, Gettype(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(propSpec)
				' String fields use PropertyTextSpec with an empty string and a number as extra
				' arguments; the number differs by field, 150 for Title, DisplayTitle and Footer,
				' 50 for cssHighlight and LegendFormat, and 6 for GraphColor, and is passed
				' through unchanged.
				propSpec = new beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, Gettype(String), Properties("Title").Category, Properties("Title").Description, "", 150)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyTextSpec("DisplayTitle", Properties("DisplayTitle").Title, Gettype(String), Properties("DisplayTitle").Category, Properties("DisplayTitle").Description, "", 150)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, Gettype(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, Gettype(Integer), Properties("numElements").Category, Properties("numElements").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, Gettype(Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ShowGraph", Properties("ShowGraph").Title, Gettype(Integer), Properties("ShowGraph").Category, Properties("ShowGraph").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ShowData", Properties("ShowData").Title, Gettype(Integer), Properties("ShowData").Category, Properties("ShowData").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyTextSpec("cssHighlight", Properties("cssHighlight").Title, Gettype(String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, "", 50)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, Gettype(Integer), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, Gettype(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphWidth", Properties("GraphWidth").Title, Gettype(Integer), Properties("GraphWidth").Category, Properties("GraphWidth").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphHeight", Properties("GraphHeight").Title, Gettype(Integer), Properties("GraphHeight").Category, Properties("GraphHeight").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphType", Properties("GraphType").Title, Gettype(Integer), Properties("GraphType").Category, Properties("GraphType").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("LegendMode", Properties("LegendMode").Title, Gettype(Integer), Properties("LegendMode").Category, Properties("LegendMode").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyTextSpec("LegendFormat", Properties("LegendFormat").Title, Gettype(String), Properties("LegendFormat").Category, Properties("LegendFormat").Description, "", 50)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphScroll", Properties("GraphScroll").Title, Gettype(Integer), Properties("GraphScroll").Category, Properties("GraphScroll").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyTextSpec("GraphColor", Properties("GraphColor").Title, Gettype(String), Properties("GraphColor").Category, Properties("GraphColor").Description, "", 6)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ChartPeriod", Properties("ChartPeriod").Title, Gettype(Integer), Properties("ChartPeriod").Category, Properties("ChartPeriod").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("OutputType", Properties("OutputType").Title, Gettype(Integer), Properties("OutputType").Category, Properties("OutputType").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyTextSpec("Footer", Properties("Footer").Title, Gettype(String), Properties("Footer").Category, Properties("Footer").Description, "", 150)
				pbBag.Properties.Add(propSpec)
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				' Any exception, including a missing Properties definition, leaves pbBag Nothing,
				' which is what the callers' Is Nothing checks rely on.
				pbBag = nothing
			End Try
			return pbBag
			
		End Function		

		''' <summary>
		''' Builds the preview bag with the same field order and spec sources as CreatePropertyBag,
		''' but String fields use PropertyRoleSpec in place of PropertyTextSpec, and the bag's
		''' IsReadOnly is set from the argument, True by default.
		''' </summary>
		Public Function CreatePreviewBag( _
				ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
				Optional IsReadOnly As Boolean = true, _
				Optional DefaultProperty As String = nothing, _
				Optional DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag
		
			Try
				pbBag = new beldaVan.Core.Support.PropertyBag()
				Dim propSpec As beldaVan.Core.Support.PropertySpec = new beldaVan.Core.Support.PropertySpec("IDGraph", Properties("IDGraph").Title, Gettype(Integer), Properties("IDGraph").Category, Properties("IDGraph").Description)
				propSpec.IsReadOnly = true
				pbBag.DisplayProperty = DisplayProperty
				if DefaultProperty Is nothing Then
					pbBag.DefaultProperty = "IDGraph"
				else
					pbBag.DefaultProperty = DefaultProperty
				end if
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, Gettype(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, Gettype(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
				pbBag.Properties.Add(propSpec)
				' Title and the other String fields get PropertyRoleSpec with True as the last
				' argument and no extra number argument.
				propSpec = new beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, Gettype(String), Properties("Title").Category, Properties("Title").Description, true)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyRoleSpec("DisplayTitle", Properties("DisplayTitle").Title, Gettype(String), Properties("DisplayTitle").Category, Properties("DisplayTitle").Description, true)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, Gettype(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, Gettype(Integer), Properties("numElements").Category, Properties("numElements").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, Gettype(Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ShowGraph", Properties("ShowGraph").Title, Gettype(Integer), Properties("ShowGraph").Category, Properties("ShowGraph").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ShowData", Properties("ShowData").Title, Gettype(Integer), Properties("ShowData").Category, Properties("ShowData").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyRoleSpec("cssHighlight", Properties("cssHighlight").Title, Gettype(String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, true)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, Gettype(Integer), Properties("Release").Category, Properties("Release").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, Gettype(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphWidth", Properties("GraphWidth").Title, Gettype(Integer), Properties("GraphWidth").Category, Properties("GraphWidth").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphHeight", Properties("GraphHeight").Title, Gettype(Integer), Properties("GraphHeight").Category, Properties("GraphHeight").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphType", Properties("GraphType").Title, Gettype(Integer), Properties("GraphType").Category, Properties("GraphType").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("LegendMode", Properties("LegendMode").Title, Gettype(Integer), Properties("LegendMode").Category, Properties("LegendMode").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyRoleSpec("LegendFormat", Properties("LegendFormat").Title, Gettype(String), Properties("LegendFormat").Category, Properties("LegendFormat").Description, true)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("GraphScroll", Properties("GraphScroll").Title, Gettype(Integer), Properties("GraphScroll").Category, Properties("GraphScroll").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyRoleSpec("GraphColor", Properties("GraphColor").Title, Gettype(String), Properties("GraphColor").Category, Properties("GraphColor").Description, true)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("ChartPeriod", Properties("ChartPeriod").Title, Gettype(Integer), Properties("ChartPeriod").Category, Properties("ChartPeriod").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertySpec("OutputType", Properties("OutputType").Title, Gettype(Integer), Properties("OutputType").Category, Properties("OutputType").Description)
				pbBag.Properties.Add(propSpec)
				propSpec = new beldaVan.Core.Support.PropertyRoleSpec("Footer", Properties("Footer").Title, Gettype(String), Properties("Footer").Category, Properties("Footer").Description, true)
				pbBag.Properties.Add(propSpec)
				' Set after all specs are added; a failure before this point clears pbBag anyway.
				pbBag.IsReadOnly = IsReadOnly
			Catch ex As System.Exception
				if me.ThrowErrors then
					me.RaiseError(me, ex)				
				else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				end if
				pbBag = nothing
			End Try
			return pbBag
			
		End Function		
		
		''' <summary>
		''' Registers a PropertyDefinition for each of the 23 field names in the Properties
		''' collection; CreatePropertyBag and CreatePreviewBag read Title, Category and Description
		''' from these entries, so a name missing here makes both bag builders fail.
		''' </summary>
		Protected Overrides Sub LoadProperties()			

				Properties.Add("IDGraph",new beldaVan.Core.Support.PropertyDefinition("IDGraph"))
				Properties.Add("CreatedByUsersID",new beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
				Properties.Add("CreatedDate",new beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
				Properties.Add("Title",new beldaVan.Core.Support.PropertyDefinition("Title"))
				Properties.Add("DisplayTitle",new beldaVan.Core.Support.PropertyDefinition("DisplayTitle"))
				Properties.Add("PortalID",new beldaVan.Core.Support.PropertyDefinition("PortalID"))
				Properties.Add("numElements",new beldaVan.Core.Support.PropertyDefinition("numElements"))
				Properties.Add("ShowPaging",new beldaVan.Core.Support.PropertyDefinition("ShowPaging"))
				Properties.Add("ShowGraph",new beldaVan.Core.Support.PropertyDefinition("ShowGraph"))
				Properties.Add("ShowData",new beldaVan.Core.Support.PropertyDefinition("ShowData"))
				Properties.Add("cssHighlight",new beldaVan.Core.Support.PropertyDefinition("cssHighlight"))
				Properties.Add("Release",new beldaVan.Core.Support.PropertyDefinition("Release"))
				Properties.Add("LastUpdated",new beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
				Properties.Add("GraphWidth",new beldaVan.Core.Support.PropertyDefinition("GraphWidth"))
				Properties.Add("GraphHeight",new beldaVan.Core.Support.PropertyDefinition("GraphHeight"))
				Properties.Add("GraphType",new beldaVan.Core.Support.PropertyDefinition("GraphType"))
				Properties.Add("LegendMode",new beldaVan.Core.Support.PropertyDefinition("LegendMode"))
				Properties.Add("LegendFormat",new beldaVan.Core.Support.PropertyDefinition("LegendFormat"))
				Properties.Add("GraphScroll",new beldaVan.Core.Support.PropertyDefinition("GraphScroll"))
				Properties.Add("GraphColor",new beldaVan.Core.Support.PropertyDefinition("GraphColor"))
				Properties.Add("ChartPeriod",new beldaVan.Core.Support.PropertyDefinition("ChartPeriod"))
				Properties.Add("OutputType",new beldaVan.Core.Support.PropertyDefinition("OutputType"))
				Properties.Add("Footer",new beldaVan.Core.Support.PropertyDefinition("Footer"))
		End Sub

		''' <summary>
		''' Reports Object because the record is not a primitive; the To methods below convert the
		''' ID in all but one case, and every one of them ignores the provider argument.
		''' </summary>
		Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
			return TypeCode.Object
		End Function

		''' <summary>
		''' True only for a positive ID: a record still holding the default ID 0, or a negative ID,
		''' converts to False.
		''' </summary>
		Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
			if _IDGraph > 0 then
				return true
			else
				return false
			End If
		End Function

		''' <summary>
		''' Convert.ToByte throws OverflowException outside 0 to 255, so ID 300 fails here while ID
		''' 200 converts.
		''' </summary>
		Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
			return Convert.ToByte(_IDGraph)
		End Function

		''' <summary>
		''' Convert.ToChar treats the ID as a UTF-16 code unit: ID 65 gives "A", and values outside
		''' 0 to 65535 throw OverflowException.
		''' </summary>
		Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
			return Convert.ToChar(_IDGraph)
		End Function

		''' <summary>
		''' The one conversion not based on the ID: it returns LastUpdated, so Convert.ToDateTime on
		''' a Graph yields that timestamp.
		''' </summary>
		Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
			return _LastUpdated
		End Function

		''' <summary>
		''' Decimal and Double hold any Integer exactly, so these two conversions cannot overflow or
		''' round.
		''' </summary>
		Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
			return Convert.ToDecimal(_IDGraph)
		End Function

		Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
			return Convert.ToDouble(_IDGraph)
		End Function

		''' <summary>
		''' Convert.ToInt16 throws OverflowException outside -32768 to 32767, so an ID of 40000
		''' fails.
		''' </summary>
		Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
			return Convert.ToInt16(_IDGraph)
		End Function

		''' <summary>
		''' Returns the field directly, so Convert.ToInt32 on a Graph gives its ID with no range
		''' check.
		''' </summary>
		Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
			return _IDGraph
		End Function

		Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
			return Convert.ToInt64(_IDGraph)
		End Function

		''' <summary>
		''' Narrowest signed target: only IDs from -128 to 127 convert; others throw
		''' OverflowException.
		''' </summary>
		Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
			return Convert.ToSByte(_IDGraph)
		End Function

		''' <summary>
		''' Single keeps integers exactly only up to 16,777,216 in magnitude, so larger IDs may come
		''' back rounded, e.g. 16,777,217 becomes 16,777,216.
		''' </summary>
		Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
			return Convert.ToSingle(_IDGraph)
		End Function

		''' <summary>
		''' Same text as the parameterless ToString; ID 42 gives "42".
		''' </summary>
		Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
			return Convert.ToString(_IDGraph)
		End Function

		''' <summary>
		''' Convert.ChangeType works on the ID, so asking for String gives "42" for ID 42, while
		''' asking for a type an Integer cannot convert to, such as Graph itself, throws
		''' InvalidCastException.
		''' </summary>
		Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
			return Convert.ChangeType(_IDGraph, conversionType)
		End Function

		''' <summary>
		''' The unsigned conversions throw OverflowException for any negative ID; ToUInt16 also
		''' rejects IDs above 65535.
		''' </summary>
		Function ToUInt16(ByVal provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
			return Convert.ToUInt16(_IDGraph)
		End Function

		Function ToUInt32(ByVal provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
			return Convert.ToUInt32(_IDGraph)
		End Function

		''' <summary>
		''' UInt64, like UInt32, accepts every non-negative Integer, so only negative IDs fail here.
		''' </summary>
		Function ToUInt64(ByVal provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
			return Convert.ToUInt64(_IDGraph)
		End Function
	End Class
End Namespace
