' Holds one style attribute record and moves it between private fields, DataSets, PropertyBags and
' IConvertible conversions. Property setters skip unchanged values, pass each real change through
' PropertyChange with a Cancel flag, and mark the object dirty only when the change is accepted.
' CreateDataset defines the one-table schema that ToDataSet fills, and FromDataSet reads rows back
' by the same column names. CreatePropertyBag and CreatePreviewBag build property specs from the
' Properties entries that LoadProperties registers. The ToPropertyBag, ToPreviewBag and
' ToPreviewBags methods seed those specs, and FromPropertyBag copies them back. The IConvertible
' members convert the record's ID, except ToDateTime.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Web.UI
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Core
Imports beldaVan.Cache

Namespace Transport

''' <summary>
''' Serializable, with ConfigStyleAttr as the XML root element. Each public property below is
''' written as an XML attribute, except ID, which is marked XmlIgnore so the key appears only once,
''' under IDConfigStyleAttr.
''' </summary>
<System.Serializable(), XmlRoot("ConfigStyleAttr")> Public Class ConfigStyleAttr
	Inherits Base
	Implements IConvertible

'local member to hold property variables

	Private _IDConfigStyleAttr As Integer
	''' <summary>
	''' Exposed as ConfigStylesID. FromPropertyBag reads this value through RawValue.ToInt32, while
	''' it reads the other ten fields through Value.
	''' </summary>
	Private _ConfigStylesID As Integer
	Private _StyleType As Integer
	Private _StyleName As String
	Private _StyleAdjust As Integer
	Private _StyleColor As String
	Private _StyleFile As String
	Private _StyleValue As String
	Private _StyleDefinition As String
	Private _Release As Integer
	''' <summary>
	''' Every constructor sets this to Now, so a new object carries its creation time until Fill,
	''' FromDataSet, FromPropertyBag or the setter replaces it. ToDateTime returns this value.
	''' </summary>
	Private _LastUpdated As DateTime

  ''' <summary>
  ''' Runs no checks. Each call marks the object valid, so the Validate calls after the
  ''' constructors, after Fill and after every accepted setter always leave _Valid True.
  ''' </summary>
  Public Overrides Sub Validate()
    _Valid = True
  End Sub

  ''' <summary>
  ''' Passes the table name to the base class, then sets integers to 0, strings to empty and
  ''' LastUpdated to the current time. FromDataSet uses this constructor for each array element
  ''' before calling Fill on it.
  ''' </summary>
  Public Sub New()
    MyBase.New("ConfigStyleAttr")
    _IDConfigStyleAttr = 0
    _ConfigStylesID = 0
    _StyleType = 0
    _StyleName = ""
    _StyleAdjust = 0
    _StyleColor = ""
    _StyleFile = ""
    _StyleValue = ""
    _StyleDefinition = ""
    _Release = 0
    _LastUpdated = Now

    Validate()
  End Sub

  ''' <summary>
  ''' Uses the same defaults as the parameterless constructor and also stores the given CacheManager
  ''' in the inherited Cache property. The ByRef argument is only read here.
  ''' </summary>
  Public Sub New(ByRef aCache As CacheManager)
    MyBase.New("ConfigStyleAttr")
    _IDConfigStyleAttr = 0
    _ConfigStylesID = 0
    _StyleType = 0
    _StyleName = ""
    _StyleAdjust = 0
    _StyleColor = ""
    _StyleFile = ""
    _StyleValue = ""
    _StyleDefinition = ""
    _Release = 0
    _LastUpdated = Now
    Cache = aCache

    Validate()
  End Sub

  ''' <summary>
  ''' Resets every field to the defaults first and then overwrites each one with its argument, so
  ''' the end state matches a Fill call. Nothing goes through the property setters, so no
  ''' PropertyChange call is made and _IsDirty is not touched.
  ''' </summary>
  Public Sub New(ByVal IDConfigStyleAttr As Integer, ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer, ByVal LastUpdated As DateTime)
    MyBase.New("ConfigStyleAttr")
    _IDConfigStyleAttr = 0
    _ConfigStylesID = 0
    _StyleType = 0
    _StyleName = ""
    _StyleAdjust = 0
    _StyleColor = ""
    _StyleFile = ""
    _StyleValue = ""
    _StyleDefinition = ""
    _Release = 0
    _LastUpdated = Now

    _IDConfigStyleAttr = IDConfigStyleAttr
    _ConfigStylesID = ConfigStylesID
    _StyleType = StyleType
    _StyleName = StyleName
    _StyleAdjust = StyleAdjust
    _StyleColor = StyleColor
    _StyleFile = StyleFile
    _StyleValue = StyleValue
    _StyleDefinition = StyleDefinition
    _Release = Release
    _LastUpdated = LastUpdated

    Validate()
  End Sub

  ''' <summary>
  ''' Assigns all eleven fields directly and skips the setters, so loading a record raises no
  ''' PropertyChange and leaves _IsDirty as it was. The array branch of FromDataSet relies on this
  ''' when it builds one object per row.
  ''' </summary>
  Public Sub Fill(ByVal IDConfigStyleAttr As Integer, ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer, ByVal LastUpdated As DateTime)
    _IDConfigStyleAttr = IDConfigStyleAttr
    _ConfigStylesID = ConfigStylesID
    _StyleType = StyleType
    _StyleName = StyleName
    _StyleAdjust = StyleAdjust
    _StyleColor = StyleColor
    _StyleFile = StyleFile
    _StyleValue = StyleValue
    _StyleDefinition = StyleDefinition
    _Release = Release
    _LastUpdated = LastUpdated

    Validate()
  End Sub

  ''' <summary>
  ''' Returns only the ID as text; for example, an ID of 42 gives "42" whatever the other fields
  ''' hold.
  ''' </summary>
  Public Overloads Function ToString() As String
    Return _IDConfigStyleAttr.ToString
  End Function

  ''' <summary>
  ''' Two objects are equal when their runtime types match exactly and their IDConfigStyleAttr
  ''' values match; the other fields are ignored. For example, two unsaved objects both with ID 0
  ''' compare equal, but a subclass instance never equals a plain ConfigStyleAttr.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False
    Return CType(obj, ConfigStyleAttr).IDConfigStyleAttr = Me.IDConfigStyleAttr
  End Function

  'table properties
  
  '** The unique id assigned to the record
  <XmlIgnore(), BrowsableAttribute(False)> Public Overrides Property ID() As Integer
    Get
      Return _IDConfigStyleAttr
    End Get
    Set(ByVal Value As Integer)
      ' Assigning the current value does nothing, so redundant assignments produce no notification
      ' and no dirty flag.
      If Value <> _IDConfigStyleAttr Then
        Dim Cancel As Boolean = False
        ' PropertyChange receives the new and old values and the Cancel flag. The field changes
        ' only if Cancel is still False after the call, so a True value keeps the old ID and
        ' leaves the dirty flag alone.
        PropertyChange(Me, "IDConfigStyleAttr", Value, _IDConfigStyleAttr, Cancel)
        If Not Cancel Then
          ' The dirty flag, the new value and the Validate call all happen together, and only for
          ' an accepted change.
          _IsDirty = True
          _IDConfigStyleAttr = Value
          Validate()
        End If
      End If
    End Set
  End Property	
  
  '** The unique id assigned to the record
  <XmlAttribute("IDConfigStyleAttr"), Description("The unique id assigned to the record")> Public Property IDConfigStyleAttr() As Integer
    Get
      Return _IDConfigStyleAttr
    End Get
    Set(ByVal Value As Integer)
      ' Routes through ID, so both property names share one equality check, one notification and
      ' one dirty flag. Either way, the notification uses the name "IDConfigStyleAttr".
      ID = Value
    End Set
  End Property	
  
  <XmlAttribute("ConfigStylesID"), Description("")> Public Property ConfigStylesID() As Integer
    Get
      Return _ConfigStylesID
    End Get
    Set(ByVal Value As Integer)
      ' Follows the same pattern as ID: skip when unchanged, notify with Cancel, then mark dirty,
      ' assign and validate.
      If Value <> _ConfigStylesID Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "ConfigStylesID", Value, _ConfigStylesID, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _ConfigStylesID = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleType"), Description("")> Public Property StyleType() As Integer
    Get
      Return _StyleType
    End Get
    Set(ByVal Value As Integer)
      If Value <> _StyleType Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleType", Value, _StyleType, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleType = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleName"), Description("")> Public Property StyleName() As String
    Get
      Return _StyleName
    End Get
    Set(ByVal Value As String)
      ' VB string inequality treats Nothing and "" as equal, so setting Nothing over an empty
      ' name, or "" over Nothing, counts as no change and raises no notification.
      If Value <> _StyleName Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleName", Value, _StyleName, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleName = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleAdjust"), Description("")> Public Property StyleAdjust() As Integer
    Get
      Return _StyleAdjust
    End Get
    Set(ByVal Value As Integer)
      ' Integer fields compare by value, so assigning 5 over 5 is ignored, while 5 over 6 notifies
      ' and marks the object dirty.
      If Value <> _StyleAdjust Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleAdjust", Value, _StyleAdjust, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleAdjust = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleColor"), Description("")> Public Property StyleColor() As String
    Get
      Return _StyleColor
    End Get
    Set(ByVal Value As String)
      ' StyleColor, StyleFile, StyleValue and StyleDefinition follow the same rule as StyleName,
      ' including Nothing matching "".
      If Value <> _StyleColor Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleColor", Value, _StyleColor, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleColor = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleFile"), Description("")> Public Property StyleFile() As String
    Get
      Return _StyleFile
    End Get
    Set(ByVal Value As String)
      If Value <> _StyleFile Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleFile", Value, _StyleFile, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleFile = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleValue"), Description("")> Public Property StyleValue() As String
    Get
      Return _StyleValue
    End Get
    Set(ByVal Value As String)
      If Value <> _StyleValue Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleValue", Value, _StyleValue, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleValue = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("StyleDefinition"), Description("")> Public Property StyleDefinition() As String
    Get
      Return _StyleDefinition
    End Get
    Set(ByVal Value As String)
      If Value <> _StyleDefinition Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "StyleDefinition", Value, _StyleDefinition, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _StyleDefinition = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  <XmlAttribute("Release"), Description("")> Public Property Release() As Integer
    Get
      Return _Release
    End Get
    Set(ByVal Value As Integer)
      ' LoadProperties gives this field the display text "Status", so it appears under that title
      ' in bags even though it is stored as Release.
      If Value <> _Release Then
        Dim Cancel As Boolean = False
        PropertyChange(Me, "Release", Value, _Release, Cancel)
        If Not Cancel Then
          _IsDirty = True
          _Release = Value
          Validate()
        End If
      End If
    End Set
  End Property
  
  '** The last time the record was updated
  <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As DateTime
    Get
      Return _LastUpdated
    End Get
    Set(ByVal Value As DateTime)
      ' DateTime inequality compares ticks, so a value that differs by a single millisecond still
      ' counts as a change and is notified.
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

  ''' <summary>
  ''' With no array, it writes one row from this object's fields. With an array, it writes one row
  ''' per element through that element's getters and ignores this object's own fields; an empty
  ''' array gives a DataSet whose table has no rows. Because CreateDataset makes IDConfigStyleAttr
  ''' the primary key, two elements with the same ID, such as two with ID 0, make Rows.Add throw. A
  ''' Nothing element throws as well. Any exception goes to RaiseError or is published, and the
  ''' result is then Nothing.
  ''' </summary>
  Public Function ToDataSet(Optional ByRef objConfigStyleAttr As ConfigStyleAttr() = Nothing) As DataSet
    Try
      Dim aConfigStyleAttr As ConfigStyleAttr
      Dim dr As DataRow
      ' Setting the result up front means every path that does not reach the Return, including a
      ' failed CreateDataset or a caught exception, yields Nothing.
      ToDataSet = Nothing

      Dim ds As DataSet
      ' CreateDataset creates ds through its ByRef parameter and returns False if building the
      ' schema failed.
      If CreateDataset(ds) Then
        If objConfigStyleAttr Is Nothing Then
          dr = ds.Tables("ConfigStyleAttr").NewRow
          dr("IDConfigStyleAttr") = _IDConfigStyleAttr
          dr("ConfigStylesID") = _ConfigStylesID
          dr("StyleType") = _StyleType
          dr("StyleName") = _StyleName
          dr("StyleAdjust") = _StyleAdjust
          dr("StyleColor") = _StyleColor
          dr("StyleFile") = _StyleFile
          dr("StyleValue") = _StyleValue
          dr("StyleDefinition") = _StyleDefinition
          dr("Release") = _Release
          dr("LastUpdated") = _LastUpdated
          ' The row is attached only after all eleven cells are set, so the primary key check runs
          ' against the final ID.
          ds.Tables("ConfigStyleAttr").Rows.Add(dr)
        Else
          For Each aConfigStyleAttr In objConfigStyleAttr
            dr = ds.Tables("ConfigStyleAttr").NewRow
            ' ID returns the same field as IDConfigStyleAttr, so this cell matches what the
            ' single-object branch writes.
            dr("IDConfigStyleAttr") = aConfigStyleAttr.ID
            dr("ConfigStylesID") = aConfigStyleAttr.ConfigStylesID
            dr("StyleType") = aConfigStyleAttr.StyleType
            dr("StyleName") = aConfigStyleAttr.StyleName
            dr("StyleAdjust") = aConfigStyleAttr.StyleAdjust
            dr("StyleColor") = aConfigStyleAttr.StyleColor
            dr("StyleFile") = aConfigStyleAttr.StyleFile
            dr("StyleValue") = aConfigStyleAttr.StyleValue
            dr("StyleDefinition") = aConfigStyleAttr.StyleDefinition
            dr("Release") = aConfigStyleAttr.Release
            dr("LastUpdated") = aConfigStyleAttr.LastUpdated
            ds.Tables("ConfigStyleAttr").Rows.Add(dr)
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
  End Function
  
  ''' <summary>
  ''' Reads the table at TableIndex through a DataView in its default row order. With no array, it
  ''' loads only the first row into this object's fields directly, with no setters and no dirty
  ''' flag. With an array, it resizes the array to the row count and fills each element through
  ''' Fill. It returns False for a Nothing DataSet, an empty table or any exception, such as a
  ''' DBNull cell that CType cannot turn into Integer or String.
  ''' </summary>
  Public Function FromDataSet(ByRef dsConfigStyleAttr As DataSet, Optional ByRef objConfigStyleAttr As ConfigStyleAttr() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
    If dsConfigStyleAttr Is Nothing Then Return False
    Dim drv As DataRowView
    FromDataSet = True
    
    Try
      ' A TableIndex past the last table throws here and is handled by the Catch block, which
      ' returns False.
      Dim dv As New DataView(dsConfigStyleAttr.Tables(TableIndex))
      If dv.Count > 0 Then
        Dim i As Integer = 0
        If objConfigStyleAttr Is Nothing Then
          ' Any rows after the first are ignored in this mode. For example, a table with 3 rows
          ' loads only row 0.
          drv = dv.Item(0)
            _IDConfigStyleAttr = CType(drv("IDConfigStyleAttr"), Integer)
            _ConfigStylesID = CType(drv("ConfigStylesID"), Integer)
            _StyleType = CType(drv("StyleType"), Integer)
            _StyleName = CType(drv("StyleName"), String)
            _StyleAdjust = CType(drv("StyleAdjust"), Integer)
            _StyleColor = CType(drv("StyleColor"), String)
            _StyleFile = CType(drv("StyleFile"), String)
            _StyleValue = CType(drv("StyleValue"), String)
            _StyleDefinition = CType(drv("StyleDefinition"), String)
            _Release = CType(drv("Release"), Integer)
            _LastUpdated = CType(drv("LastUpdated"), DateTime)
        Else
          ' ReDim replaces whatever array the caller passed, even an empty one. For example, 3
          ' rows give elements 0 to 2, with i advancing once per row in step with the For Each
          ' loop.
          ReDim objConfigStyleAttr(dv.Count - 1)
          For Each drv In dv
            objConfigStyleAttr(i) = New ConfigStyleAttr
            objConfigStyleAttr(i).Fill(CType(drv("IDConfigStyleAttr"), Integer), CType(drv("ConfigStylesID"), Integer), CType(drv("StyleType"), Integer), CType(drv("StyleName"), String), CType(drv("StyleAdjust"), Integer), CType(drv("StyleColor"), String), CType(drv("StyleFile"), String), CType(drv("StyleValue"), String), CType(drv("StyleDefinition"), String), CType(drv("Release"), Integer), CType(drv("LastUpdated"), DateTime))
            i = i + 1
          Next
        End If
      Else
        ' In array mode, clearing the caller's array signals that no rows were found, alongside
        ' the False result.
        objConfigStyleAttr = Nothing
        FromDataSet = False
      End If
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      FromDataSet = False
    End Try
  End Function

  ''' <summary>
  ''' Builds a new DataSet with one table named ConfigStyleAttr and one column per field, typed
  ''' Int32, String or DateTime to match the fields. IDConfigStyleAttr is the primary key, which
  ''' also makes that column unique and non-null. ToDataSet writes these column names, and
  ''' FromDataSet and the bag methods read by the same names, so a rename here must be repeated in
  ''' all of them. On failure it returns False, and the ByRef DataSet may hold a partly built
  ''' schema.
  ''' </summary>
  Public Function CreateDataset(ByRef dsConfigStyleAttr As DataSet) As Boolean
    Try
      Dim c As DataColumn
      dsConfigStyleAttr = New DataSet
      Dim dt As DataTable = dsConfigStyleAttr.Tables.Add("ConfigStyleAttr")
      ' c keeps the ID column so it can become the primary key once all columns exist.
      c = dt.Columns.Add("IDConfigStyleAttr", System.Type.GetType("System.Int32"))
      dt.Columns.Add("ConfigStylesID", System.Type.GetType("System.Int32"))
      dt.Columns.Add("StyleType", System.Type.GetType("System.Int32"))
      dt.Columns.Add("StyleName", System.Type.GetType("System.String"))
      dt.Columns.Add("StyleAdjust", System.Type.GetType("System.Int32"))
      dt.Columns.Add("StyleColor", System.Type.GetType("System.String"))
      dt.Columns.Add("StyleFile", System.Type.GetType("System.String"))
      dt.Columns.Add("StyleValue", System.Type.GetType("System.String"))
      dt.Columns.Add("StyleDefinition", System.Type.GetType("System.String"))
      dt.Columns.Add("Release", System.Type.GetType("System.Int32"))
      dt.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
   
      dt.PrimaryKey = New DataColumn() {c}
      Return True
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      Return False
    End Try
  End Function
    
  ''' <summary>
  ''' Builds an editable bag through CreatePropertyBag and seeds each spec with InitializeValues.
  ''' The values come from this object's fields, or, when another object is passed, from that
  ''' object's getters. The bag reaches the caller through the function name, which
  ''' CreatePropertyBag assigns through its ByRef parameter. The result is Nothing if creation fails
  ''' or an exception occurs.
  ''' </summary>
  Public Function ToPropertyBag(Optional ByRef objConfigStyleAttr As ConfigStyleAttr = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Try
      ' Passing the function's own return variable ByRef lets CreatePropertyBag store the new bag
      ' there, while the returned copy is tested for Nothing.
      If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      If objConfigStyleAttr Is Nothing Then
        Call ToPropertyBag.Properties("IDConfigStyleAttr").InitializeValues(_IDConfigStyleAttr)
        Call ToPropertyBag.Properties("ConfigStylesID").InitializeValues(_ConfigStylesID)
        Call ToPropertyBag.Properties("StyleType").InitializeValues(_StyleType)
        Call ToPropertyBag.Properties("StyleName").InitializeValues(_StyleName)
        Call ToPropertyBag.Properties("StyleAdjust").InitializeValues(_StyleAdjust)
        Call ToPropertyBag.Properties("StyleColor").InitializeValues(_StyleColor)
        Call ToPropertyBag.Properties("StyleFile").InitializeValues(_StyleFile)
        Call ToPropertyBag.Properties("StyleValue").InitializeValues(_StyleValue)
        Call ToPropertyBag.Properties("StyleDefinition").InitializeValues(_StyleDefinition)
        Call ToPropertyBag.Properties("Release").InitializeValues(_Release)
        Call ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
      Else
        Call ToPropertyBag.Properties("IDConfigStyleAttr").InitializeValues(objConfigStyleAttr.IDConfigStyleAttr)
        Call ToPropertyBag.Properties("ConfigStylesID").InitializeValues(objConfigStyleAttr.ConfigStylesID)
        Call ToPropertyBag.Properties("StyleType").InitializeValues(objConfigStyleAttr.StyleType)
        Call ToPropertyBag.Properties("StyleName").InitializeValues(objConfigStyleAttr.StyleName)
        Call ToPropertyBag.Properties("StyleAdjust").InitializeValues(objConfigStyleAttr.StyleAdjust)
        Call ToPropertyBag.Properties("StyleColor").InitializeValues(objConfigStyleAttr.StyleColor)
        Call ToPropertyBag.Properties("StyleFile").InitializeValues(objConfigStyleAttr.StyleFile)
        Call ToPropertyBag.Properties("StyleValue").InitializeValues(objConfigStyleAttr.StyleValue)
        Call ToPropertyBag.Properties("StyleDefinition").InitializeValues(objConfigStyleAttr.StyleDefinition)
        Call ToPropertyBag.Properties("Release").InitializeValues(objConfigStyleAttr.Release)
        Call ToPropertyBag.Properties("LastUpdated").InitializeValues(objConfigStyleAttr.LastUpdated)
      End If

    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Seeds a bag from the row at RowIndex of the table at TableIndex. If the table has RowIndex
  ''' rows or fewer (for example, RowIndex 2 with only 2 rows), the bag is returned with its specs
  ''' but no initialized values. Cell values are passed as they are, so a DBNull cell reaches
  ''' InitializeValues unchanged.
  ''' </summary>
  Public Function ToPropertyBag(ByRef dsConfigStyleAttr As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Dim drv As DataRowView
    ' A Nothing DataSet still yields a bag with specs, with IDConfigStyleAttr as its default
    ' property and no display property.
    If dsConfigStyleAttr Is Nothing Then Return CreatePropertyBag(Nothing)
    Dim bInit As Boolean = True
    Try
      If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      Dim dv As New DataView(dsConfigStyleAttr.Tables(TableIndex))
      ' This test is strictly greater than, because row indexes start at 0; for example, 3 rows
      ' accept RowIndex 0 to 2.
      If dv.Count > RowIndex Then
          drv = dv.Item(RowIndex)
          Call ToPropertyBag.Properties("IDConfigStyleAttr").InitializeValues(drv("IDConfigStyleAttr"))
          Call ToPropertyBag.Properties("ConfigStylesID").InitializeValues(drv("ConfigStylesID"))
          Call ToPropertyBag.Properties("StyleType").InitializeValues(drv("StyleType"))
          Call ToPropertyBag.Properties("StyleName").InitializeValues(drv("StyleName"))
          Call ToPropertyBag.Properties("StyleAdjust").InitializeValues(drv("StyleAdjust"))
          Call ToPropertyBag.Properties("StyleColor").InitializeValues(drv("StyleColor"))
          Call ToPropertyBag.Properties("StyleFile").InitializeValues(drv("StyleFile"))
          Call ToPropertyBag.Properties("StyleValue").InitializeValues(drv("StyleValue"))
          Call ToPropertyBag.Properties("StyleDefinition").InitializeValues(drv("StyleDefinition"))
          Call ToPropertyBag.Properties("Release").InitializeValues(drv("Release"))
          Call ToPropertyBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
      End If
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Selects the row the same way as the DataSet overload of ToPropertyBag. Here the bag comes from
  ''' CreatePreviewBag with IsReadOnly True, so the returned bag is marked read-only as a whole.
  ''' </summary>
  Public Function ToPreviewBag(ByRef dsConfigStyleAttr As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Dim drv As DataRowView
    If dsConfigStyleAttr Is Nothing Then Return CreatePropertyBag(Nothing)
    Dim bInit As Boolean = True
    Try
      If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      Dim dv As New DataView(dsConfigStyleAttr.Tables(TableIndex))
      If dv.Count > RowIndex Then
          drv = dv.Item(RowIndex)
          Call ToPreviewBag.Properties("IDConfigStyleAttr").InitializeValues(drv("IDConfigStyleAttr"))
          Call ToPreviewBag.Properties("ConfigStylesID").InitializeValues(drv("ConfigStylesID"))
          Call ToPreviewBag.Properties("StyleType").InitializeValues(drv("StyleType"))
          Call ToPreviewBag.Properties("StyleName").InitializeValues(drv("StyleName"))
          Call ToPreviewBag.Properties("StyleAdjust").InitializeValues(drv("StyleAdjust"))
          Call ToPreviewBag.Properties("StyleColor").InitializeValues(drv("StyleColor"))
          Call ToPreviewBag.Properties("StyleFile").InitializeValues(drv("StyleFile"))
          Call ToPreviewBag.Properties("StyleValue").InitializeValues(drv("StyleValue"))
          Call ToPreviewBag.Properties("StyleDefinition").InitializeValues(drv("StyleDefinition"))
          Call ToPreviewBag.Properties("Release").InitializeValues(drv("Release"))
          Call ToPreviewBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
      End If
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      Return Nothing
    End Try
  End Function
  ''' <summary>
  ''' Builds one read-only preview bag per row and returns a Hashtable keyed by the bag itself. Each
  ''' value is the row's ID, unless aHash has an entry whose key is that ID as text, in which case
  ''' it is that entry's value member. For example, a row with ID 7 maps to aHash("7").value when
  ''' that key exists, and to 7 otherwise. A Nothing DataSet gives an empty Hashtable, and a failed
  ''' bag creation returns Nothing. Any exception returns a new empty Hashtable and drops the rows
  ''' already added.
  ''' </summary>
  Public Function ToPreviewBags(ByRef dsConfigStyleAttr As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
    Dim hash As New Hashtable
    Dim drv As DataRowView
    Dim bag As PropertyBag
    If dsConfigStyleAttr Is Nothing Then Return hash
    Try
      Dim dv As New DataView(dsConfigStyleAttr.Tables(TableIndex))
      For Each drv In dv
        ' A new bag is created for each row, so each key added below is a separate object.
        If CreatePreviewBag(bag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
        Call bag.Properties("IDConfigStyleAttr").InitializeValues(drv("IDConfigStyleAttr"))
        Call bag.Properties("ConfigStylesID").InitializeValues(drv("ConfigStylesID"))
        Call bag.Properties("StyleType").InitializeValues(drv("StyleType"))
        Call bag.Properties("StyleName").InitializeValues(drv("StyleName"))
        Call bag.Properties("StyleAdjust").InitializeValues(drv("StyleAdjust"))
        Call bag.Properties("StyleColor").InitializeValues(drv("StyleColor"))
        Call bag.Properties("StyleFile").InitializeValues(drv("StyleFile"))
        Call bag.Properties("StyleValue").InitializeValues(drv("StyleValue"))
        Call bag.Properties("StyleDefinition").InitializeValues(drv("StyleDefinition"))
        Call bag.Properties("Release").InitializeValues(drv("Release"))
        Call bag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
        ' CStr turns the Int32 ID cell into text so it can be matched against aHash's string keys.
        If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drv("IDConfigStyleAttr"))) Then
            hash.Add(bag, aHash(CStr(drv("IDConfigStyleAttr"))).value)
        Else
            ' The raw cell is stored, so the value is the boxed Int32 ID rather than its text
            ' form.
            hash.Add(bag, drv("IDConfigStyleAttr"))
        End If
      Next
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      Return New Hashtable
    End Try
    Return hash
  End Function

  ''' <summary>
  ''' Copies bag values back into a record. When CreateIfNothing is True and no object is given, a
  ''' new ConfigStyleAttr is created and handed back through the ByRef argument, and it receives the
  ''' values instead of this object. Writing to this object assigns fields directly, with no
  ''' notification and no dirty flag. Writing to another object goes through its setters, so each
  ''' changed value raises PropertyChange, can be cancelled and marks that object dirty. A Nothing
  ''' bag, or any exception such as a missing name or an unconvertible value, returns False.
  ''' </summary>
  Public Function FromPropertyBag(ByRef pbConfigStyleAttr As PropertyBag, Optional ByRef objConfigStyleAttr As ConfigStyleAttr = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean    
    If pbConfigStyleAttr Is Nothing Then Return False
    FromPropertyBag = True
    Try
      ' And evaluates both sides here. Only when both are true does the target switch from this
      ' object to a new instance.
      If CreateIfNothing And objConfigStyleAttr Is Nothing Then objConfigStyleAttr = New ConfigStyleAttr
      
      If objConfigStyleAttr Is Nothing Then
        _IDConfigStyleAttr =  CType(pbConfigStyleAttr.Properties("IDConfigStyleAttr").Value, Integer)
        ' Unlike the neighbouring lines, this value is read through RawValue.ToInt32 rather than
        ' Value.
        _ConfigStylesID =  CType(pbConfigStyleAttr.Properties("ConfigStylesID").RawValue.ToInt32, Integer)
        _StyleType =  CType(pbConfigStyleAttr.Properties("StyleType").Value, Integer)
        _StyleName =  CType(pbConfigStyleAttr.Properties("StyleName").Value, String)
        _StyleAdjust =  CType(pbConfigStyleAttr.Properties("StyleAdjust").Value, Integer)
        _StyleColor =  CType(pbConfigStyleAttr.Properties("StyleColor").Value, String)
        _StyleFile =  CType(pbConfigStyleAttr.Properties("StyleFile").Value, String)
        _StyleValue =  CType(pbConfigStyleAttr.Properties("StyleValue").Value, String)
        _StyleDefinition =  CType(pbConfigStyleAttr.Properties("StyleDefinition").Value, String)
        _Release =  CType(pbConfigStyleAttr.Properties("Release").Value, Integer)
        _LastUpdated =  CType(pbConfigStyleAttr.Properties("LastUpdated").Value, DateTime)
      Else
        ' Assigning IDConfigStyleAttr goes through the target's ID setter, so the notification
        ' name is IDConfigStyleAttr.
        objConfigStyleAttr.IDConfigStyleAttr =  CType(pbConfigStyleAttr.Properties("IDConfigStyleAttr").Value, Integer)
        objConfigStyleAttr.ConfigStylesID =  CType(pbConfigStyleAttr.Properties("ConfigStylesID").RawValue.ToInt32, Integer)
        objConfigStyleAttr.StyleType =  CType(pbConfigStyleAttr.Properties("StyleType").Value, Integer)
        objConfigStyleAttr.StyleName =  CType(pbConfigStyleAttr.Properties("StyleName").Value, String)
        objConfigStyleAttr.StyleAdjust =  CType(pbConfigStyleAttr.Properties("StyleAdjust").Value, Integer)
        objConfigStyleAttr.StyleColor =  CType(pbConfigStyleAttr.Properties("StyleColor").Value, String)
        objConfigStyleAttr.StyleFile =  CType(pbConfigStyleAttr.Properties("StyleFile").Value, String)
        objConfigStyleAttr.StyleValue =  CType(pbConfigStyleAttr.Properties("StyleValue").Value, String)
        objConfigStyleAttr.StyleDefinition =  CType(pbConfigStyleAttr.Properties("StyleDefinition").Value, String)
        objConfigStyleAttr.Release =  CType(pbConfigStyleAttr.Properties("Release").Value, Integer)
        objConfigStyleAttr.LastUpdated =  CType(pbConfigStyleAttr.Properties("LastUpdated").Value, DateTime)
      End If

    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Creates a new bag, stores it in the ByRef pbBag and also returns it, so callers can test the
  ''' return value while receiving the bag through the argument. Each spec takes its title, category
  ''' and description from the Properties entry of the same name, which LoadProperties registers. If
  ''' a lookup or any other step throws, pbBag is set to Nothing and Nothing is returned. Int32 and
  ''' DateTime fields use PropertySpec, and String fields use PropertyTextSpec with an extra True
  ''' argument.
  ''' </summary>
  Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Try
      pbBag = New PropertyBag()
      Dim psPropertySpec As PropertySpec
      psPropertySpec = New PropertySpec("IDConfigStyleAttr", Properties("IDConfigStyleAttr").Title, GetType(System.Int32), Properties("IDConfigStyleAttr").Category, Properties("IDConfigStyleAttr").Description)
      ' Only the ID spec is marked read-only here; the other specs are added without setting
      ' IsReadOnly.
      psPropertySpec.IsReadOnly = True
       pbBag.DisplayProperty = DisplayProperty
      ' Unless the caller names another property, IDConfigStyleAttr becomes the bag's default
      ' property. DisplayProperty is copied as given, including Nothing.
      If DefaultProperty Is Nothing Then
		    pbBag.DefaultProperty = "IDConfigStyleAttr"
      Else
        pbBag.DefaultProperty = DefaultProperty
      End If
      
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("ConfigStylesID", Properties("ConfigStylesID").Title, GetType(System.Int32), Properties("ConfigStylesID").Category, Properties("ConfigStylesID").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("StyleType", Properties("StyleType").Title, GetType(System.Int32), Properties("StyleType").Category, Properties("StyleType").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleName", Properties("StyleName").Title, GetType(System.String), Properties("StyleName").Category, Properties("StyleName").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("StyleAdjust", Properties("StyleAdjust").Title, GetType(System.Int32), Properties("StyleAdjust").Category, Properties("StyleAdjust").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleColor", Properties("StyleColor").Title, GetType(System.String), Properties("StyleColor").Category, Properties("StyleColor").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleFile", Properties("StyleFile").Title, GetType(System.String), Properties("StyleFile").Category, Properties("StyleFile").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleValue", Properties("StyleValue").Title, GetType(System.String), Properties("StyleValue").Category, Properties("StyleValue").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleDefinition", Properties("StyleDefinition").Title, GetType(System.String), Properties("StyleDefinition").Category, Properties("StyleDefinition").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
      pbBag.Properties.Add(psPropertySpec)

    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      ' Clearing the ByRef bag makes the caller's variable and the return value agree that
      ' creation failed.
      pbBag = Nothing
    End Try
    Return pbBag
  End Function

  ''' <summary>
  ''' Builds the same specs as CreatePropertyBag, in the same order and with the same default and
  ''' display handling. It then applies IsReadOnly to the whole bag, True unless the caller passes
  ''' False. A spec change in one method needs the matching change in the other.
  ''' </summary>
  Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    Try
      pbBag = New PropertyBag()
      Dim psPropertySpec As PropertySpec
      psPropertySpec = New PropertySpec("IDConfigStyleAttr", Properties("IDConfigStyleAttr").Title, GetType(System.Int32), Properties("IDConfigStyleAttr").Category, Properties("IDConfigStyleAttr").Description)
      psPropertySpec.IsReadOnly = True
       pbBag.DisplayProperty = DisplayProperty
      If DefaultProperty Is Nothing Then
            pbBag.DefaultProperty = "IDConfigStyleAttr"
      Else
        pbBag.DefaultProperty = DefaultProperty
      End If
      
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("ConfigStylesID", Properties("ConfigStylesID").Title, GetType(System.Int32), Properties("ConfigStylesID").Category, Properties("ConfigStylesID").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("StyleType", Properties("StyleType").Title, GetType(System.Int32), Properties("StyleType").Category, Properties("StyleType").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleName", Properties("StyleName").Title, GetType(System.String), Properties("StyleName").Category, Properties("StyleName").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("StyleAdjust", Properties("StyleAdjust").Title, GetType(System.Int32), Properties("StyleAdjust").Category, Properties("StyleAdjust").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleColor", Properties("StyleColor").Title, GetType(System.String), Properties("StyleColor").Category, Properties("StyleColor").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleFile", Properties("StyleFile").Title, GetType(System.String), Properties("StyleFile").Category, Properties("StyleFile").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleValue", Properties("StyleValue").Title, GetType(System.String), Properties("StyleValue").Category, Properties("StyleValue").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertyTextSpec("StyleDefinition", Properties("StyleDefinition").Title, GetType(System.String), Properties("StyleDefinition").Category, Properties("StyleDefinition").Description, True)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
      pbBag.Properties.Add(psPropertySpec)
      psPropertySpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
      pbBag.Properties.Add(psPropertySpec)

      ' This is set only after every spec has been added, and it is the one step this method adds
      ' over CreatePropertyBag.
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
  ''' Registers one PropertyDefinition per column, under the names the bag builders look up; a name
  ''' missing here makes those builders fail. Nine entries are built from the name alone. Release
  ''' and LastUpdated also pass display strings, such as "Status" for Release and "Last Updated" for
  ''' LastUpdated, together with a description and a group name.
  ''' </summary>
  Protected Overrides Sub LoadProperties()
		Properties.Add("IDConfigStyleAttr", New PropertyDefinition("IDConfigStyleAttr"))
		Properties.Add("ConfigStylesID", New PropertyDefinition("ConfigStylesID"))
		Properties.Add("StyleType", New PropertyDefinition("StyleType"))
		Properties.Add("StyleName", New PropertyDefinition("StyleName"))
		Properties.Add("StyleAdjust", New PropertyDefinition("StyleAdjust"))
		Properties.Add("StyleColor", New PropertyDefinition("StyleColor"))
		Properties.Add("StyleFile", New PropertyDefinition("StyleFile"))
		Properties.Add("StyleValue", New PropertyDefinition("StyleValue"))
		Properties.Add("StyleDefinition", New PropertyDefinition("StyleDefinition"))
		Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
		Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
  End Sub

  ''' <summary>
  ''' Reports Object so the record is not treated as a primitive. The To* members below work from
  ''' the ID, except ToDateTime, and all of them ignore the provider.
  ''' </summary>
  Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
    Return TypeCode.Object
  End Function

  ''' <summary>
  ''' Returns True for any positive ID and False for 0 or a negative ID, so a new object built with
  ''' the defaults converts to False.
  ''' </summary>
  Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
    If _IDConfigStyleAttr > 0 Then Return True
    Return False
  End Function

  ''' <summary>
  ''' CByte throws OverflowException for an ID outside 0 to 255; for example, 300 fails and 200
  ''' gives 200.
  ''' </summary>
  Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
    Return CByte(_IDConfigStyleAttr)
  End Function

  ''' <summary>
  ''' Convert.ToChar gives the character whose code is the ID, and throws OverflowException for a
  ''' negative ID or one above 65535.
  ''' </summary>
  Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
    Return System.Convert.ToChar(_IDConfigStyleAttr)
  End Function

  ''' <summary>
  ''' Returns LastUpdated, the only conversion here that is not based on the ID.
  ''' </summary>
  Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
    Return _LastUpdated
  End Function

  Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
    ' Widening from Integer, so this cannot fail; for example, 42 gives 42D.
    Return CDec(_IDConfigStyleAttr)
  End Function

  Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
    ' Every Int32 fits exactly in a Double, so the value is never rounded.
    Return CDbl(_IDConfigStyleAttr)
  End Function

  Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
    ' CShort throws OverflowException outside -32768 to 32767; for example, 40000 fails.
    Return CShort(_IDConfigStyleAttr)
  End Function

  Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
    ' Returns the ID unchanged, so this conversion never fails.
    Return _IDConfigStyleAttr
  End Function

  Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
    ' Widening to Long, so this succeeds for every ID.
    Return CLng(_IDConfigStyleAttr)
  End Function

  Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
    ' CSByte accepts only -128 to 127; for example, 200 throws OverflowException.
    Return CSByte(_IDConfigStyleAttr)
  End Function

  Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
    ' Single keeps about seven significant digits, so a very large ID such as 123456789 comes back
    ' rounded.
    Return CSng(_IDConfigStyleAttr)
  End Function

  Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
    ' Gives the same text as the parameterless ToString, with the provider ignored.
    Return CStr(_IDConfigStyleAttr)
  End Function

  Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
    ' Converts the Int32 ID with Convert.ChangeType and does not pass the provider on. For
    ' example, a String target gives the ID's text, and a target type Int32 cannot convert to
    ' throws InvalidCastException.
    Return System.Convert.ChangeType(_IDConfigStyleAttr, conversionType)
  End Function

  Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
    ' CUShort throws OverflowException for a negative ID or one above 65535.
    Return CUShort(_IDConfigStyleAttr)
  End Function

  Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
    ' CUInt throws OverflowException for a negative ID; for example, -1 fails, while 0 gives 0.
    Return CUInt(_IDConfigStyleAttr)
  End Function

  Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
    ' Like ToUInt32, this throws OverflowException only for a negative ID, since every
    ' non-negative Int32 fits.
    Return CULng(_IDConfigStyleAttr)
  End Function

End Class
End Namespace
