' Holds one page-count record of nine values and converts it between fields, a one-table DataSet
' and PropertyBag grids. CreateDataset builds the schema that ToDataSet fills and FromDataSet
' reads. CreatePropertyBag and CreatePreviewBag build the specs that the bag methods fill, and
' FromPropertyBag copies values back. Those specs draw their titles, categories and descriptions
' from the definitions LoadProperties registers, so each value name must match across the schema,
' the definitions and the bag code. Public setters pass through PropertyChange and a cancel flag
' before marking the object dirty, while the constructors, Fill and the bulk loaders write fields
' directly.
Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports System.Data

Namespace Transport
''' <summary>
''' Serialized to XML with every value as an attribute of a PageCounts element. The IConvertible
''' members all work from the record ID, except ToDateTime, which yields LastUpdated.
''' </summary>
<Serializable(), _
 XmlRootAttribute("PageCounts")> _
 Public Class PageCounts
	Inherits Base
	Implements IConvertible

	''' <summary>
	''' The record key: ID, Equals, ToString, the DataSet primary key and every IConvertible
	''' conversion but ToDateTime read this field.
	''' </summary>
	Private _IDPageCounts As Integer = 0
	Private _ElementsID As Integer = 0
	Private _theCount As Integer = 0
	Private _aDay As Integer = 0
	Private _aMonth As Integer = 0
	Private _aYear As Integer = 0
	''' <summary>
	''' Starts as the construction time taken from Now, so a record that is never filled still
	''' carries a real timestamp rather than DateTime.MinValue.
	''' </summary>
	Private _LastUpdated As DateTime = Now
	Private _aWeek As Integer = 0
	Private _aHour As Integer = 0

	''' <summary>
	''' Performs no checks. Every path that changes a value calls it, and it always marks the record
	''' valid, so _Valid stays True whatever the field values are.
	''' </summary>
	Public Overrides Sub Validate()
		_Valid = True
	End Sub
	
	''' <summary>
	''' Leaves every integer at 0 and LastUpdated at the construction time. FromDataSet and
	''' FromPropertyBag create instances this way before filling them.
	''' </summary>
	Sub New()
		MyBase.New("PageCounts")
		Validate()
	End Sub
	
	''' <summary>
	''' Same as the default constructor, but attaches the given cache manager to the record before
	''' validating.
	''' </summary>
	Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
		MyBase.New("PageCounts")
		Me.Cache = aCache
		Validate()
	End Sub
	
	''' <summary>
	''' Puts all nine values straight into the fields, so no PropertyChange notice is raised and the
	''' dirty flag is not touched.
	''' </summary>
	Sub New(ByVal IDPageCounts As Integer, ByVal ElementsID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal LastUpdated As DateTime, ByVal aWeek As Integer, ByVal aHour As Integer)
		MyBase.New("PageCounts")
		_IDPageCounts = IDPageCounts
		_ElementsID = ElementsID
		_theCount = theCount
		_aDay = aDay
		_aMonth = aMonth
		_aYear = aYear
		_LastUpdated = LastUpdated
		_aWeek = aWeek
		_aHour = aHour
		Validate()
	End Sub
	
	
	''' <summary>
	''' Reloads an existing instance with the same direct field writes as the full constructor.
	''' FromDataSet uses it per row because it skips the change notices and cancel checks that the
	''' public setters would run.
	''' </summary>
	Sub Fill(ByVal IDPageCounts As Integer, ByVal ElementsID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal LastUpdated As DateTime, ByVal aWeek As Integer, ByVal aHour As Integer)
		_IDPageCounts = IDPageCounts
		_ElementsID = ElementsID
		_theCount = theCount
		_aDay = aDay
		_aMonth = aMonth
		_aYear = aYear
		_LastUpdated = LastUpdated
		_aWeek = aWeek
		_aHour = aHour
		Validate()
	End Sub
	
	
	''' <summary>
	''' Returns the record ID as text, so an instance with ID 42 shows as "42" in lists or string
	''' concatenation.
	''' </summary>
	Public Overloads Function ToString() As String
		Return _IDPageCounts.ToString
	End Function
	
	''' <summary>
	''' Two records are equal when they have exactly the same runtime type and share an ID. All
	''' other values, including the count and dates, are ignored, and a subclass instance never
	''' equals a PageCounts with the same ID.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
			Return False
		End If
		
		Return CType(obj, PageCounts).IDPageCounts = Me.IDPageCounts
	End Function
	
	''' <summary>
	''' Hidden from property grids and XML because IDPageCounts exposes the same value. This setter
	''' is the single place where the ID actually changes.
	''' </summary>
	<BrowsableAttribute(False), _
	 XmlIgnore()> _
	Public Overrides Property ID() As Integer
		Get
			Return _IDPageCounts
		End Get
		Set(ByVal Value As Integer)
			' Assigning the current value does nothing: no notice fires and the record is not
			' marked dirty.
			If Value <> _IDPageCounts Then
				Dim Cancel As Boolean = False
				' The notice reports the name IDPageCounts. If Cancel comes back True, the field,
				' the dirty flag and validation are all left as they were.
				PropertyChange(Me, "IDPageCounts", Value, _IDPageCounts, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_IDPageCounts = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("IDPageCounts"), _
	 Description("The unique id assigned to the record")> _
	Public Property IDPageCounts() As Integer
		Get
			Return _IDPageCounts
		End Get
		Set(ByVal Value As Integer)
			' Delegates to ID so that both properties share one change, cancel and dirty path.
			ID = Value
		End Set
	End Property
	
	<XmlAttribute("ElementsID"),  Description("")> _
	Public Property ElementsID() As Integer
		Get
			Return _ElementsID
		End Get
		Set(ByVal Value As Integer)
			' Every value setter from here on follows the same pattern as ID. It skips equal
			' values and announces the change with the old and new value. Only when the change is
			' not cancelled does it mark the record dirty, store the value and validate.
			If Value <> _ElementsID Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "ElementsID", Value, _ElementsID, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_ElementsID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("theCount"),  Description("")> _
	Public Property theCount() As Integer
		Get
			Return _theCount
		End Get
		Set(ByVal Value As Integer)
			If Value <> _theCount Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "theCount", Value, _theCount, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_theCount = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("aDay"),  Description("")> _
	Public Property aDay() As Integer
		Get
			Return _aDay
		End Get
		Set(ByVal Value As Integer)
			If Value <> _aDay Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "aDay", Value, _aDay, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_aDay = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("aMonth"),  Description("")> _
	Public Property aMonth() As Integer
		Get
			Return _aMonth
		End Get
		Set(ByVal Value As Integer)
			If Value <> _aMonth Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "aMonth", Value, _aMonth, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_aMonth = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("aYear"),  Description("")> _
	Public Property aYear() As Integer
		Get
			Return _aYear
		End Get
		Set(ByVal Value As Integer)
			If Value <> _aYear Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "aYear", Value, _aYear, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_aYear = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("LastUpdated"),  Description("The last time the record was updated")> _
	Public Property LastUpdated() As DateTime
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As DateTime)
			' DateTime values are compared with <>, so a value that differs only by ticks still
			' counts as a change and marks the record dirty.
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
	
	<XmlAttribute("aWeek"),  Description("")> _
	Public Property aWeek() As Integer
		Get
			Return _aWeek
		End Get
		Set(ByVal Value As Integer)
			If Value <> _aWeek Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "aWeek", Value, _aWeek, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_aWeek = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	<XmlAttribute("aHour"),  Description("")> _
	Public Property aHour() As Integer
		Get
			Return _aHour
		End Get
		Set(ByVal Value As Integer)
			If Value <> _aHour Then
				Dim Cancel As Boolean = False
				PropertyChange(Me, "aHour", Value, _aHour, Cancel)
				If Not Cancel Then
					_IsDirty = True
					_aHour = Value
					Validate()
				End If
			End If
		End Set
	End Property
	
	''' <summary>
	''' With no array, writes this instance as a single row. With an array, writes one row per
	''' element and ignores this instance's own fields. If CreateDataset reports failure, execution
	''' falls out of the If and the function returns Nothing, as it also does after a handled
	''' exception.
	''' </summary>
	Public Overloads Function ToDataSet(Optional ByRef objPageCounts() As PageCounts = Nothing) As DataSet
		Try
			Dim adsPageCounts As DataSet
			If CreateDataset(adsPageCounts) Then
				If objPageCounts Is Nothing Then
					Dim adrPageCounts As DataRow
					' Rows come from the table so they carry its schema. Each column is set by
					' name, and every name used here must exist in CreateDataset.
					adrPageCounts = adsPageCounts.Tables("PageCounts").NewRow
					adrPageCounts("IDPageCounts") = _IDPageCounts
					adrPageCounts("ElementsID") = _ElementsID
					adrPageCounts("theCount") = _theCount
					adrPageCounts("aDay") = _aDay
					adrPageCounts("aMonth") = _aMonth
					adrPageCounts("aYear") = _aYear
					adrPageCounts("LastUpdated") = _LastUpdated
					adrPageCounts("aWeek") = _aWeek
					adrPageCounts("aHour") = _aHour
					adsPageCounts.Tables("PageCounts").Rows.Add(adrPageCounts)
				Else
					Dim adrPageCounts As DataRow
					For Each objPageCount As PageCounts In objPageCounts
						adrPageCounts = adsPageCounts.Tables("PageCounts").NewRow
						adrPageCounts("IDPageCounts") = objPageCount.ID
						adrPageCounts("ElementsID") = objPageCount.ElementsID
						adrPageCounts("theCount") = objPageCount.theCount
						adrPageCounts("aDay") = objPageCount.aDay
						adrPageCounts("aMonth") = objPageCount.aMonth
						adrPageCounts("aYear") = objPageCount.aYear
						adrPageCounts("LastUpdated") = objPageCount.LastUpdated
						adrPageCounts("aWeek") = objPageCount.aWeek
						adrPageCounts("aHour") = objPageCount.aHour
						' IDPageCounts is the primary key, so two array elements sharing an ID
						' make this Add throw a ConstraintException, which lands in the catch
						' block.
						adsPageCounts.Tables("PageCounts").Rows.Add(adrPageCounts)
					Next
				End If
				Return adsPageCounts
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
		End Try
	End Function
	
	''' <summary>
	''' Without an array, loads the first row of the chosen table into this instance's fields
	''' directly, with no change notices or dirty marking. With an array, even an empty one,
	''' replaces it with one new record per row. An empty table sets the array to Nothing and
	''' returns False. A missing table or a DBNull cell throws inside the Try, and the method
	''' returns False once the error handler returns.
	''' </summary>
	Function FromDataSet(ByRef dsPageCounts As DataSet, Optional ByRef objPageCounts() As PageCounts = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
		If dsPageCounts Is Nothing Then
			Return False
		End If
		
		Dim blnSuccess As Boolean = True
		Try
			' Rows are read through a default DataView, which leaves out rows marked as deleted.
			Dim dvuPageCounts As DataView = New DataView(dsPageCounts.Tables(TableIndex))
			If dvuPageCounts.Count > 0 Then
				Dim intCounter As Integer = 0
				If objPageCounts Is Nothing Then
					' Only row 0 is read in this branch; any further rows are ignored.
					Dim drvPageCounts As DataRowView = dvuPageCounts.Item(0)
					_IDPageCounts = drvPageCounts("IDPageCounts")
					_ElementsID = drvPageCounts("ElementsID")
					_theCount = drvPageCounts("theCount")
					_aDay = drvPageCounts("aDay")
					_aMonth = drvPageCounts("aMonth")
					_aYear = drvPageCounts("aYear")
					_LastUpdated = drvPageCounts("LastUpdated")
					_aWeek = drvPageCounts("aWeek")
					_aHour = drvPageCounts("aHour")
				Else
					' ReDim sizes the caller's array to the row count. For example, three rows
					' give ReDim objPageCounts(2), and intCounter then fills indices 0 to 2.
					ReDim objPageCounts(dvuPageCounts.Count - 1)
					For Each drvPageCounts As DataRowView In dvuPageCounts
						objPageCounts(intCounter) = New PageCounts
						objPageCounts(intCounter).Fill(drvPageCounts("IDPageCounts"), drvPageCounts("ElementsID"), drvPageCounts("theCount"), drvPageCounts("aDay"), drvPageCounts("aMonth"), drvPageCounts("aYear"), drvPageCounts("LastUpdated"), drvPageCounts("aWeek"), drvPageCounts("aHour"))
						intCounter += 1
					Next
				End If
			Else
				objPageCounts = Nothing
				Return False
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			
			blnSuccess = False
		End Try
		
		Return blnSuccess
	End Function
	
	''' <summary>
	''' Builds a new DataSet with one PageCounts table of eight Int32 columns and one DateTime
	''' column, and makes IDPageCounts the primary key. These column names are the ones ToDataSet,
	''' FromDataSet and the bag methods index by. On failure the result is False, and the ByRef
	''' argument may hold a partly built DataSet.
	''' </summary>
	Function CreateDataset(ByRef dsPageCounts As DataSet) As Boolean
		Dim blnSuccess As Boolean = True
		Try
			dsPageCounts = New DataSet
			
			Dim dtbPageCounts As DataTable
			dtbPageCounts = dsPageCounts.Tables.Add("PageCounts")
			
			Dim dcPK As DataColumn = dtbPageCounts.Columns.Add("IDPageCounts", Type.GetType("System.Int32"))
			Dim dcElementsID As DataColumn = dtbPageCounts.Columns.Add("ElementsID", Type.GetType("System.Int32"))
			Dim dcTheCount As DataColumn = dtbPageCounts.Columns.Add("theCount", Type.GetType("System.Int32"))
			Dim dcADay As DataColumn = dtbPageCounts.Columns.Add("aDay", Type.GetType("System.Int32"))
			Dim dcAMonth As DataColumn = dtbPageCounts.Columns.Add("aMonth", Type.GetType("System.Int32"))
			Dim dcAYear As DataColumn = dtbPageCounts.Columns.Add("aYear", Type.GetType("System.Int32"))
			Dim dcLastUpdated As DataColumn = dtbPageCounts.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
			Dim dcAWeek As DataColumn = dtbPageCounts.Columns.Add("aWeek", Type.GetType("System.Int32"))
			Dim dcAHour As DataColumn = dtbPageCounts.Columns.Add("aHour", Type.GetType("System.Int32"))
			
			dtbPageCounts.PrimaryKey = New DataColumn() {dcPK}
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			
			blnSuccess = False
		End Try
		
		Return blnSuccess
	End Function
	
	''' <summary>
	''' Builds an editable bag with CreatePropertyBag and loads it from this instance, or from
	''' objPageCounts when one is given. If the bag cannot be built, Nothing is returned before any
	''' value is set.
	''' </summary>
	Public Overloads Function ToPropertyBag(Optional ByRef objPageCounts As PageCounts = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			Dim apbPageCounts As PropertyBag = CreatePropertyBag(apbPageCounts, DefaultProperty, DisplayProperty)
			If apbPageCounts Is Nothing Then
				Return Nothing
			End If
			
			If objPageCounts Is Nothing Then
				apbPageCounts.Properties("IDPageCounts").InitializeValues(_IDPageCounts)
				apbPageCounts.Properties("ElementsID").InitializeValues(_ElementsID)
				apbPageCounts.Properties("theCount").InitializeValues(_theCount)
				apbPageCounts.Properties("aDay").InitializeValues(_aDay)
				apbPageCounts.Properties("aMonth").InitializeValues(_aMonth)
				apbPageCounts.Properties("aYear").InitializeValues(_aYear)
				apbPageCounts.Properties("LastUpdated").InitializeValues(_LastUpdated)
				apbPageCounts.Properties("aWeek").InitializeValues(_aWeek)
				apbPageCounts.Properties("aHour").InitializeValues(_aHour)
			Else
				' Reads through the public getters of the given record, so the bag reflects that
				' record and this instance is left untouched.
				apbPageCounts.Properties("IDPageCounts").InitializeValues(objPageCounts.IDPageCounts)
				apbPageCounts.Properties("ElementsID").InitializeValues(objPageCounts.ElementsID)
				apbPageCounts.Properties("theCount").InitializeValues(objPageCounts.theCount)
				apbPageCounts.Properties("aDay").InitializeValues(objPageCounts.aDay)
				apbPageCounts.Properties("aMonth").InitializeValues(objPageCounts.aMonth)
				apbPageCounts.Properties("aYear").InitializeValues(objPageCounts.aYear)
				apbPageCounts.Properties("LastUpdated").InitializeValues(objPageCounts.LastUpdated)
				apbPageCounts.Properties("aWeek").InitializeValues(objPageCounts.aWeek)
				apbPageCounts.Properties("aHour").InitializeValues(objPageCounts.aHour)
			End If
			
			Return apbPageCounts
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
			End If
			
			Return Nothing
		End Try
	End Function
	
	''' <summary>
	''' Loads one row of a DataSet into an editable bag. A Nothing DataSet yields an empty bag with
	''' the default DefaultProperty and no DisplayProperty, ignoring the caller's choices. A
	''' RowIndex at or past the row count yields a bag whose specs exist but whose values were never
	''' set. For example, with two rows, RowIndex 2 fails the Count &gt; RowIndex test and the
	''' unfilled bag is returned.
	''' </summary>
	Public Overloads Function ToPropertyBag(ByRef dsPageCounts As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		If dsPageCounts Is Nothing Then
			Dim apbPageCounts As PropertyBag = CreatePropertyBag(apbPageCounts)
			Return apbPageCounts
		End If 
		
		Dim blnSuccess As Boolean = True
		Try
			Dim apbPageCounts As PropertyBag = CreatePropertyBag(apbPageCounts, DefaultProperty, DisplayProperty)
			If apbPageCounts Is Nothing Then
				Return Nothing
			End If
			
			Dim dvuPageCounts As DataView = New DataView(dsPageCounts.Tables(TableIndex))
			If dvuPageCounts.Count > RowIndex Then
				Dim drvPageCounts As DataRowView = dvuPageCounts.Item(RowIndex)
				apbPageCounts.Properties("IDPageCounts").InitializeValues(drvPageCounts("IDPageCounts"))
				apbPageCounts.Properties("ElementsID").InitializeValues(drvPageCounts("ElementsID"))
				apbPageCounts.Properties("theCount").InitializeValues(drvPageCounts("theCount"))
				apbPageCounts.Properties("aDay").InitializeValues(drvPageCounts("aDay"))
				apbPageCounts.Properties("aMonth").InitializeValues(drvPageCounts("aMonth"))
				apbPageCounts.Properties("aYear").InitializeValues(drvPageCounts("aYear"))
				apbPageCounts.Properties("LastUpdated").InitializeValues(drvPageCounts("LastUpdated"))
				apbPageCounts.Properties("aWeek").InitializeValues(drvPageCounts("aWeek"))
				apbPageCounts.Properties("aHour").InitializeValues(drvPageCounts("aHour"))
			End If
			
			Return apbPageCounts
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
				
			End If
			
			Return Nothing
		End Try
	End Function
	
	''' <summary>
	''' Works like the DataSet overload of ToPropertyBag but builds the bag with CreatePreviewBag,
	''' so the result is read-only. A Nothing DataSet still falls back to an editable bag from
	''' CreatePropertyBag.
	''' </summary>
	Public Function ToPreviewBag(ByRef dsPageCounts As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		If dsPageCounts Is Nothing Then
			Dim apbPageCounts As PropertyBag = CreatePropertyBag(apbPageCounts)
			Return apbPageCounts
		End If 
		
		Dim blnSuccess As Boolean = True
		Try
			' The empty second argument leaves IsReadOnly at its default of True.
			Dim apbPageCounts As PropertyBag = CreatePreviewBag(apbPageCounts, , DefaultProperty, DisplayProperty)
			If apbPageCounts Is Nothing Then
				Return Nothing
			End If
			
			Dim dvuPageCounts As DataView = New DataView(dsPageCounts.Tables(TableIndex))
			If dvuPageCounts.Count > RowIndex Then
				Dim drvPageCounts As DataRowView = dvuPageCounts.Item(RowIndex)
				apbPageCounts.Properties("IDPageCounts").InitializeValues(drvPageCounts("IDPageCounts"))
				apbPageCounts.Properties("ElementsID").InitializeValues(drvPageCounts("ElementsID"))
				apbPageCounts.Properties("theCount").InitializeValues(drvPageCounts("theCount"))
				apbPageCounts.Properties("aDay").InitializeValues(drvPageCounts("aDay"))
				apbPageCounts.Properties("aMonth").InitializeValues(drvPageCounts("aMonth"))
				apbPageCounts.Properties("aYear").InitializeValues(drvPageCounts("aYear"))
				apbPageCounts.Properties("LastUpdated").InitializeValues(drvPageCounts("LastUpdated"))
				apbPageCounts.Properties("aWeek").InitializeValues(drvPageCounts("aWeek"))
				apbPageCounts.Properties("aHour").InitializeValues(drvPageCounts("aHour"))
			End If
			
			Return apbPageCounts
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
				
			End If
			
			Return Nothing
		End Try
	End Function
	
	''' <summary>
	''' Makes one read-only preview bag per row and returns them in a Hashtable keyed by the bag
	''' itself. Each entry's value is the row's ID, or that ID's mapped entry in aHash. A Nothing
	''' DataSet gives an empty table. A failed bag build throws away everything built so far and
	''' returns Nothing. An exception yields a fresh empty table.
	''' </summary>
	Public Function ToPreviewBags(ByRef dsPageCounts As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
		Dim Bags As Hashtable = New Hashtable
		
		If dsPageCounts Is Nothing Then
			Return Bags
		End If
		
		Try
			Dim dvuPageCounts As DataView = New DataView(dsPageCounts.Tables(TableIndex))
			
			For Each drvPageCounts As DataRowView In dvuPageCounts
				Dim apbPageCounts As PropertyBag
				apbPageCounts = CreatePreviewBag(apbPageCounts, , DefaultProperty, DisplayProperty)
				
				If apbPageCounts Is Nothing Then
					Return Nothing
				End If
				
				apbPageCounts.Properties("IDPageCounts").InitializeValues(drvPageCounts("IDPageCounts"))
				apbPageCounts.Properties("ElementsID").InitializeValues(drvPageCounts("ElementsID"))
				apbPageCounts.Properties("theCount").InitializeValues(drvPageCounts("theCount"))
				apbPageCounts.Properties("aDay").InitializeValues(drvPageCounts("aDay"))
				apbPageCounts.Properties("aMonth").InitializeValues(drvPageCounts("aMonth"))
				apbPageCounts.Properties("aYear").InitializeValues(drvPageCounts("aYear"))
				apbPageCounts.Properties("LastUpdated").InitializeValues(drvPageCounts("LastUpdated"))
				apbPageCounts.Properties("aWeek").InitializeValues(drvPageCounts("aWeek"))
				apbPageCounts.Properties("aHour").InitializeValues(drvPageCounts("aHour"))
				
				' aHash is looked up by the ID as a string. For ID 7 the key "7" is tried, and if
				' it is present its Value replaces the raw 7 as this bag's entry.
				If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvPageCounts("IDPageCounts"))) Then
					Bags.Add(apbPageCounts, aHash.Item(CStr(drvPageCounts("IDPageCounts"))).Value)
				Else
					Bags.Add(apbPageCounts, drvPageCounts("IDPageCounts"))
				End If
			Next
			
			Return Bags
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
				
			End If
			
			Return New Hashtable
		End Try
	End Function
	
	''' <summary>
	''' Copies bag values into objPageCounts, or into this instance when no object is given and
	''' CreateIfNothing is False. With CreateIfNothing True and no object, a new record is created
	''' and handed back through the ByRef argument. Writing to this instance sets the fields
	''' directly, while writing to another record goes through its setters, so change notices,
	''' cancels and dirty marking apply only there.
	''' </summary>
	Public Function FromPropertyBag(ByRef pbPageCounts As PropertyBag, Optional ByRef objPageCounts As PageCounts = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
		If pbPageCounts Is Nothing Then
			Return False
		End If
		
		Dim blnSuccess As Boolean = True
		Try
			If CreateIfNothing And objPageCounts Is Nothing Then objPageCounts = New PageCounts()
			
			If objPageCounts Is Nothing Then
				_IDPageCounts = pbPageCounts.Properties("IDPageCounts").Value
				' ElementsID is read through RawValue.ToInt32, while the other values convert
				' Value implicitly. A value that cannot convert to its field type throws, and the
				' method returns False.
				_ElementsID = pbPageCounts.Properties("ElementsID").RawValue.ToInt32
				_theCount = pbPageCounts.Properties("theCount").Value
				_aDay = pbPageCounts.Properties("aDay").Value
				_aMonth = pbPageCounts.Properties("aMonth").Value
				_aYear = pbPageCounts.Properties("aYear").Value
				_LastUpdated = pbPageCounts.Properties("LastUpdated").Value
				_aWeek = pbPageCounts.Properties("aWeek").Value
				_aHour = pbPageCounts.Properties("aHour").Value
			Else
				' Setting IDPageCounts goes through ID, so an unchanged ID raises no notice.
				objPageCounts.IDPageCounts = pbPageCounts.Properties("IDPageCounts").Value
				objPageCounts.ElementsID = pbPageCounts.Properties("ElementsID").RawValue.ToInt32
				objPageCounts.theCount = pbPageCounts.Properties("theCount").Value
				objPageCounts.aDay = pbPageCounts.Properties("aDay").Value
				objPageCounts.aMonth = pbPageCounts.Properties("aMonth").Value
				objPageCounts.aYear = pbPageCounts.Properties("aYear").Value
				objPageCounts.LastUpdated = pbPageCounts.Properties("LastUpdated").Value
				objPageCounts.aWeek = pbPageCounts.Properties("aWeek").Value
				objPageCounts.aHour = pbPageCounts.Properties("aHour").Value
			End If
		Catch exp As Exception
			If ThrowErrors Then
				RaiseError(Me, exp)
			Else
				ExceptionManager.Publish(exp)
				
			End If
			blnSuccess = False
		End Try
		
		Return blnSuccess
	End Function
	
	''' <summary>
	''' Builds an empty editable bag with one spec per value, each typed to match its field; only
	''' the IDPageCounts spec is read-only. DefaultProperty falls back to "IDPageCounts" when
	''' Nothing is passed, and DisplayProperty is stored as given. Any exception leaves both the
	''' ByRef bag and the result as Nothing.
	''' </summary>
	Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag
			
			Dim apsPageCounts As PropertySpec
			
			' The spec's title, category and description come from the definition registered under
			' the same name in LoadProperties, so renaming a value means changing both places.
			apsPageCounts = New PropertySpec("IDPageCounts", Properties("IDPageCounts").Title, GetType(System.Int32), Properties("IDPageCounts").Category, Properties("IDPageCounts").Description)
			apsPageCounts.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDPageCounts"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("theCount", Properties("theCount").Title, GetType(System.Int32), Properties("theCount").Category, Properties("theCount").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aDay", Properties("aDay").Title, GetType(System.Int32), Properties("aDay").Category, Properties("aDay").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aMonth", Properties("aMonth").Title, GetType(System.Int32), Properties("aMonth").Category, Properties("aMonth").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aYear", Properties("aYear").Title, GetType(System.Int32), Properties("aYear").Category, Properties("aYear").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aWeek", Properties("aWeek").Title, GetType(System.Int32), Properties("aWeek").Category, Properties("aWeek").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aHour", Properties("aHour").Title, GetType(System.Int32), Properties("aHour").Category, Properties("aHour").Description)
			pbBag.Properties.Add(apsPageCounts)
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
	''' Builds the same specs as CreatePropertyBag, then sets IsReadOnly on the whole bag. It is
	''' True by default, which the preview methods rely on.
	''' </summary>
	Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
		Try
			pbBag = New PropertyBag
			
			Dim apsPageCounts As PropertySpec
			
			apsPageCounts = New PropertySpec("IDPageCounts", Properties("IDPageCounts").Title, GetType(System.Int32), Properties("IDPageCounts").Category, Properties("IDPageCounts").Description)
			apsPageCounts.IsReadOnly = True
			pbBag.DisplayProperty = DisplayProperty
			If DefaultProperty Is Nothing Then
				pbBag.DefaultProperty = "IDPageCounts"
			Else
				pbBag.DefaultProperty = DefaultProperty
			End If
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("theCount", Properties("theCount").Title, GetType(System.Int32), Properties("theCount").Category, Properties("theCount").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aDay", Properties("aDay").Title, GetType(System.Int32), Properties("aDay").Category, Properties("aDay").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aMonth", Properties("aMonth").Title, GetType(System.Int32), Properties("aMonth").Category, Properties("aMonth").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aYear", Properties("aYear").Title, GetType(System.Int32), Properties("aYear").Category, Properties("aYear").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aWeek", Properties("aWeek").Title, GetType(System.Int32), Properties("aWeek").Category, Properties("aWeek").Description)
			pbBag.Properties.Add(apsPageCounts)
			apsPageCounts = New PropertySpec("aHour", Properties("aHour").Title, GetType(System.Int32), Properties("aHour").Category, Properties("aHour").Description)
			pbBag.Properties.Add(apsPageCounts)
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
	''' Registers one definition per value under the names that the bag builders look up. Only
	''' LastUpdated gets an explicit title, description and category; the others are built from the
	''' name alone.
	''' </summary>
	Protected Overrides Sub LoadProperties()
		Properties.Add("IDPageCounts", New PropertyDefinition("IDPageCounts"))
		Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
		Properties.Add("theCount", New PropertyDefinition("theCount"))
		Properties.Add("aDay", New PropertyDefinition("aDay"))
		Properties.Add("aMonth", New PropertyDefinition("aMonth"))
		Properties.Add("aYear", New PropertyDefinition("aYear"))
		Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
		Properties.Add("aWeek", New PropertyDefinition("aWeek"))
		Properties.Add("aHour", New PropertyDefinition("aHour"))
	End Sub
	
	''' <summary>
	''' Reports Object because the record is not a primitive type; the conversions below work from
	''' its ID.
	''' </summary>
	Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
		Return TypeCode.Object
	End Function
	
	''' <summary>
	''' True exactly when the ID is positive, so a record with ID 0 converts to False.
	''' </summary>
	Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
		If _IDPageCounts > 0 Then Return True
		Return False
	End Function
	
	''' <summary>
	''' Convert.ToByte throws OverflowException when the ID is outside 0 to 255, for example ID 300.
	''' The other narrowing conversions below follow the same rule for their own ranges.
	''' </summary>
	Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
		Return Convert.ToByte(_IDPageCounts)
	End Function
	
	Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
		' The ID is taken as a UTF-16 code unit: ID 65 converts to the character A, and a negative
		' ID or one above 65535 throws OverflowException.
		Return Convert.ToChar(_IDPageCounts)
	End Function
	
	''' <summary>
	''' The only conversion that ignores the ID: it returns the last-updated time.
	''' </summary>
	Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
		Return _LastUpdated
	End Function
	
	Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
		Return Convert.ToDecimal(_IDPageCounts)
	End Function
	
	Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
		Return Convert.ToDouble(_IDPageCounts)
	End Function
	
	Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
		Return Convert.ToInt16(_IDPageCounts)
	End Function
	
	''' <summary>
	''' Returns the ID unchanged, since it is already an Int32.
	''' </summary>
	Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
		Return _IDPageCounts
	End Function
	
	Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
		Return Convert.ToInt64(_IDPageCounts)
	End Function
	
	Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
		Return Convert.ToSByte(_IDPageCounts)
	End Function
	
	Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
		Return Convert.ToSingle(_IDPageCounts)
	End Function
	
	Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
		Return Convert.ToString(_IDPageCounts)
	End Function
	
	''' <summary>
	''' Converts the ID, not the record, to the requested type and ignores provider. A target type
	''' that Convert.ChangeType cannot reach from Int32 throws.
	''' </summary>
	Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
		Return Convert.ChangeType(_IDPageCounts, conversionType)
	End Function
	
	''' <summary>
	''' A negative ID throws OverflowException here and in the other unsigned conversions.
	''' </summary>
	Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
		Return Convert.ToUInt16(_IDPageCounts)
	End Function
	
	Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
		Return Convert.ToUInt32(_IDPageCounts)
	End Function
	
	Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
		Return Convert.ToUInt64(_IDPageCounts)
	End Function
End Class
End Namespace
