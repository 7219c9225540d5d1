' Holds one table-cell record of 33 values and moves it between four forms: private fields, a
' one-table DataSet, PropertyBag objects built for editing or preview, and arrays of such records.
' CreateDataset defines the table schema that ToDataSet fills and FromDataSet reads back.
' CreatePropertyBag and CreatePreviewBag define the spec lists that the bag methods fill and
' FromPropertyBag reads, taking each spec's texts from the definitions LoadProperties registers,
' so every list must use the same field names. Public setters notify PropertyChange and mark the
' record dirty, while Fill, the constructors and the self-targeted loaders write fields directly.
' Caught failures go either to RaiseError or to ExceptionManager.Publish, depending on
' ThrowErrors.
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports beldaVan.Cache
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Transport
''' <summary>
''' Serializable, and XmlRoot names the root element CustomCells; every public value property except
''' ID carries an XmlAttribute, so a serialized record is one element whose attributes hold the
''' fields. The IConvertible implementation lets a record stand in for its IDCustomCells value in
''' Convert calls, and Equals likewise compares records by that ID.
''' </summary>
<Serializable(), _
 XmlRootAttribute("CustomCells")> _
Public Class CustomCells
    Inherits beldaVan.Transport.Base
    Implements IConvertible


  ''' <summary>
  ''' Parameterless form, required by XmlSerializer and used by FromDataSet and FromPropertyBag when
  ''' they create records; fields keep their declared defaults, so every ID is 0, strings are empty,
  ''' Booleans are False and LastUpdated holds the creation time.
  ''' </summary>
  Sub New()
    ' Passes the literal CustomCells to the base constructor, the same text CreateDataset uses as
    ' its table name and XmlRoot uses as the element name.
    MyBase.New("CustomCells")
    ' Validate only sets _Valid, so a new record counts as valid even though every field is still
    ' at its default.
    Validate()
  End Sub

  ''' <summary>
  ''' Same as the parameterless form but also stores the given CacheManager in the inherited Cache
  ''' member; ByRef has no effect on the caller's variable because the constructor never assigns
  ''' aCache.
  ''' </summary>
  Sub New(ByRef aCache As CacheManager)
    MyBase.New("CustomCells")
    Me.Cache = aCache
    Validate()
  End Sub

  ''' <summary>
  ''' Builds a fully populated record in one step; the argument order matches the CreateDataset
  ''' column order and the Fill parameter list. Values go straight into the fields, so no
  ''' PropertyChange notification is raised, _IsDirty is not set and no Cache is attached.
  ''' </summary>
  Sub New(ByVal IDCustomCells As Integer, ByVal CustomTablesID As Integer, ByVal CustomRowsID As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal Align As Integer, ByVal vAlign As Integer, ByVal rowSpan As Integer, ByVal cellSpan As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal NoWrap As Boolean, ByVal BorderColor As String, ByVal BorderlColor As String, ByVal BorderdColor As String, ByVal BGColor As String, ByVal UsePicture As Boolean, ByVal bgImage As String, ByVal cellImage As String, ByVal cellHeader As Boolean, ByVal cellType As Integer, ByVal cellItemID As Integer, ByVal cellCSS As String, ByVal cellHighlight As Boolean, ByVal Sort As Integer, ByVal LastUpdated As Date, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal cURL As String, ByVal AutoActivate As Boolean)
    MyBase.New("CustomCells")
    ' Every argument is copied without any check, so a negative span, an empty title or a zero ID
    ' is kept exactly as given.
    _IDCustomCells = IDCustomCells
    _CustomTablesID = CustomTablesID
    _CustomRowsID = CustomRowsID
    _Title = Title
    _Tooltip = Tooltip
    _Align = Align
    _vAlign = vAlign
    _rowSpan = rowSpan
    _cellSpan = cellSpan
    _xWidth = xWidth
    _xHeight = xHeight
    _NoWrap = NoWrap
    _BorderColor = BorderColor
    _BorderlColor = BorderlColor
    _BorderdColor = BorderdColor
    _BGColor = BGColor
    _UsePicture = UsePicture
    _bgImage = bgImage
    _cellImage = cellImage
    _cellHeader = cellHeader
    _cellType = cellType
    _cellItemID = cellItemID
    _cellCSS = cellCSS
    _cellHighlight = cellHighlight
    _Sort = Sort
    ' Replaces the creation-time default from the field initializer with the caller's date, which
    ' may lie in the past or the future.
    _LastUpdated = LastUpdated
    _Internal = Internal
    _TabID = TabID
    _ElementsID = ElementsID
    _PortalID = PortalID
    _AppendVars = AppendVars
    _cURL = cURL
    _AutoActivate = AutoActivate
    ' Validate runs once after all 33 assignments, not once per field as the property setters do.
    Validate()
  End Sub

  ''' <summary>
  ''' Overwrites every field of an existing record with the given values, bypassing the property
  ''' setters, so no change notifications fire and the dirty flag keeps whatever it held before.
  ''' FromDataSet calls it for each array element with DataRowView values typed Object; VB converts
  ''' each argument to its parameter type at the call, so a column value that cannot convert fails
  ''' there before any field of the target changes.
  ''' </summary>
  Public Overloads Sub Fill(ByVal IDCustomCells As Integer, ByVal CustomTablesID As Integer, ByVal CustomRowsID As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal Align As Integer, ByVal vAlign As Integer, ByVal rowSpan As Integer, ByVal cellSpan As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal NoWrap As Boolean, ByVal BorderColor As String, ByVal BorderlColor As String, ByVal BorderdColor As String, ByVal BGColor As String, ByVal UsePicture As Boolean, ByVal bgImage As String, ByVal cellImage As String, ByVal cellHeader As Boolean, ByVal cellType As Integer, ByVal cellItemID As Integer, ByVal cellCSS As String, ByVal cellHighlight As Boolean, ByVal Sort As Integer, ByVal LastUpdated As Date, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal cURL As String, ByVal AutoActivate As Boolean)
    ' Plain field writes: unlike the setters, an unchanged value is rewritten too, and nothing
    ' compares old and new values.
    _IDCustomCells = IDCustomCells
    _CustomTablesID = CustomTablesID
    _CustomRowsID = CustomRowsID
    _Title = Title
    _Tooltip = Tooltip
    _Align = Align
    _vAlign = vAlign
    _rowSpan = rowSpan
    _cellSpan = cellSpan
    _xWidth = xWidth
    _xHeight = xHeight
    _NoWrap = NoWrap
    _BorderColor = BorderColor
    _BorderlColor = BorderlColor
    _BorderdColor = BorderdColor
    _BGColor = BGColor
    _UsePicture = UsePicture
    _bgImage = bgImage
    _cellImage = cellImage
    _cellHeader = cellHeader
    _cellType = cellType
    _cellItemID = cellItemID
    _cellCSS = cellCSS
    _cellHighlight = cellHighlight
    _Sort = Sort
    ' LastUpdated is taken as given; Fill does not stamp the current time.
    _LastUpdated = LastUpdated
    _Internal = Internal
    _TabID = TabID
    _ElementsID = ElementsID
    _PortalID = PortalID
    _AppendVars = AppendVars
    _cURL = cURL
    _AutoActivate = AutoActivate
    ' Called once at the end, so the record is marked valid only after all fields hold their new
    ' values.
    Validate()
  End Sub


  ''' <summary>
  ''' Marks the record valid without inspecting any field; since this is the only statement, the
  ''' constructors, Fill and every setter that call it always leave _Valid True.
  ''' </summary>
  Public Overrides Sub Validate()
        _Valid = True
    End Sub 'Validate

#Region " Members "
    ''' <summary>
    ''' Primary key value: exposed through both ID and IDCustomCells, used as the DataTable primary
    ''' key, and the source for Equals, both ToString forms and every IConvertible conversion except
    ''' ToDateTime. 0 is the default for a record with no ID yet, and ToBoolean reports False for
    ''' it.
    ''' </summary>
    Private _IDCustomCells As Integer = 0
    ''' <summary>
    ''' The ID-like integers default to 0; FromPropertyBag reads most of them through
    ''' RawValue.ToInt32 rather than Value.
    ''' </summary>
    Private _CustomTablesID As Integer = 0
    Private _CustomRowsID As Integer = 0
    ''' <summary>
    ''' String fields start as empty strings rather than Nothing, so a fresh record writes empty
    ''' text into the DataSet columns and the bag values.
    ''' </summary>
    Private _Title As String = ""
    Private _Tooltip As String = ""
    Private _Align As Integer = 0
    Private _vAlign As Integer = 0
    Private _rowSpan As Integer = 0
    Private _cellSpan As Integer = 0
    Private _xWidth As String = ""
    Private _xHeight As String = ""
    ''' <summary>
    ''' Boolean fields have no initializer and therefore start False.
    ''' </summary>
    Private _NoWrap As Boolean
    Private _BorderColor As String = ""
    Private _BorderlColor As String = ""
    Private _BorderdColor As String = ""
    Private _BGColor As String = ""
    Private _UsePicture As Boolean
    Private _bgImage As String = ""
    Private _cellImage As String = ""
    Private _cellHeader As Boolean
    Private _cellType As Integer = 0
    Private _cellItemID As Integer = 0
    Private _cellCSS As String = ""
    Private _cellHighlight As Boolean
    Private _Sort As Integer = 0
    ''' <summary>
    ''' Initialized from Now, in local time, when the instance is created; no setter or loader
    ''' stamps it, so it changes only when a caller, a row or a bag supplies a new value.
    ''' </summary>
    Private _LastUpdated As DateTime = Now
    Private _Internal As Boolean
    Private _TabID As Integer = 0
    Private _ElementsID As Integer = 0
    Private _PortalID As Integer = 0
    Private _AppendVars As String = ""
    Private _cURL As String = ""
    Private _AutoActivate As Boolean
#End Region

#Region " Implemented Methods "
    ''' <summary>
    ''' Returns a new DataSet with one CustomCells table: with no array, one row copied from this
    ''' record's fields; with an array, one row per element read through its public properties, in
    ''' array order. The ByRef array is only read, never replaced. Returns Nothing when
    ''' CreateDataset fails or any row cannot be built; for example two elements that both have ID 7
    ''' make the second Rows.Add break the IDCustomCells primary key, and that exception goes to the
    ''' handler.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objCustomCells() As CustomCells = Nothing) As System.Data.DataSet
        Try
            Dim ASingleCells As CustomCells
            ' Only a placeholder: CreateDataset takes this variable ByRef and replaces it with a
            ' new DataSet that already holds the schema.
            Dim dsCustomCells As New DataSet
            ' When CreateDataset reports failure, control skips past the row building straight to
            ' the final Return Nothing.
            If CreateDataset(dsCustomCells) = True Then
                Dim drRow, drSingleRow As DataRow
                ' Nothing selects the single-record path; an array of length zero takes the loop
                ' instead and yields a table with no rows.
                If (objCustomCells Is Nothing) Then
                    ' NewRow gives a detached row with the table's columns; it joins the table
                    ' only at Rows.Add.
                    drRow = dsCustomCells.Tables("CustomCells").NewRow
                    ' Column names must match CreateDataset exactly; an unknown name throws
                    ' ArgumentException and the whole call returns Nothing.
                    drRow("IDCustomCells") = Me._IDCustomCells
                    drRow("CustomTablesID") = Me._CustomTablesID
                    drRow("CustomRowsID") = Me._CustomRowsID
                    drRow("Title") = Me._Title
                    drRow("Tooltip") = Me._Tooltip
                    drRow("Align") = Me._Align
                    drRow("vAlign") = Me._vAlign
                    drRow("rowSpan") = Me._rowSpan
                    drRow("cellSpan") = Me._cellSpan
                    drRow("xWidth") = Me._xWidth
                    drRow("xHeight") = Me._xHeight
                    drRow("NoWrap") = Me._NoWrap
                    drRow("BorderColor") = Me._BorderColor
                    drRow("BorderlColor") = Me._BorderlColor
                    drRow("BorderdColor") = Me._BorderdColor
                    drRow("BGColor") = Me._BGColor
                    drRow("UsePicture") = Me._UsePicture
                    drRow("bgImage") = Me._bgImage
                    drRow("cellImage") = Me._cellImage
                    drRow("cellHeader") = Me._cellHeader
                    drRow("cellType") = Me._cellType
                    drRow("cellItemID") = Me._cellItemID
                    drRow("cellCSS") = Me._cellCSS
                    drRow("cellHighlight") = Me._cellHighlight
                    drRow("Sort") = Me._Sort
                    drRow("LastUpdated") = Me._LastUpdated
                    drRow("Internal") = Me._Internal
                    drRow("TabID") = Me._TabID
                    drRow("ElementsID") = Me._ElementsID
                    drRow("PortalID") = Me._PortalID
                    drRow("AppendVars") = Me._AppendVars
                    drRow("cURL") = Me._cURL
                    drRow("AutoActivate") = Me._AutoActivate
                    ' With a single row the primary key cannot clash, so on this path only a value
                    ' the column cannot accept can make Add fail.
                    dsCustomCells.Tables("CustomCells").Rows.Add(drRow)
                Else
                    ' A Nothing element makes its first property read throw, which ends the whole
                    ' call with Nothing rather than skipping that element.
                    For Each ASingleCells In objCustomCells
                        drSingleRow = dsCustomCells.Tables("CustomCells").NewRow
                        ' The ID property returns the same field as IDCustomCells; the remaining
                        ' getters return their fields unchanged, so both paths write identical
                        ' values for identical records.
                        drSingleRow("IDCustomCells") = ASingleCells.ID
                        drSingleRow("CustomTablesID") = ASingleCells.CustomTablesID
                        drSingleRow("CustomRowsID") = ASingleCells.CustomRowsID
                        drSingleRow("Title") = ASingleCells.Title
                        drSingleRow("Tooltip") = ASingleCells.Tooltip
                        drSingleRow("Align") = ASingleCells.Align
                        drSingleRow("vAlign") = ASingleCells.vAlign
                        drSingleRow("rowSpan") = ASingleCells.rowSpan
                        drSingleRow("cellSpan") = ASingleCells.cellSpan
                        drSingleRow("xWidth") = ASingleCells.xWidth
                        drSingleRow("xHeight") = ASingleCells.xHeight
                        drSingleRow("NoWrap") = ASingleCells.NoWrap
                        drSingleRow("BorderColor") = ASingleCells.BorderColor
                        drSingleRow("BorderlColor") = ASingleCells.BorderlColor
                        drSingleRow("BorderdColor") = ASingleCells.BorderdColor
                        drSingleRow("BGColor") = ASingleCells.BGColor
                        drSingleRow("UsePicture") = ASingleCells.UsePicture
                        drSingleRow("bgImage") = ASingleCells.bgImage
                        drSingleRow("cellImage") = ASingleCells.cellImage
                        drSingleRow("cellHeader") = ASingleCells.cellHeader
                        drSingleRow("cellType") = ASingleCells.cellType
                        drSingleRow("cellItemID") = ASingleCells.cellItemID
                        drSingleRow("cellCSS") = ASingleCells.cellCSS
                        drSingleRow("cellHighlight") = ASingleCells.cellHighlight
                        drSingleRow("Sort") = ASingleCells.Sort
                        drSingleRow("LastUpdated") = ASingleCells.LastUpdated
                        drSingleRow("Internal") = ASingleCells.Internal
                        drSingleRow("TabID") = ASingleCells.TabID
                        drSingleRow("ElementsID") = ASingleCells.ElementsID
                        drSingleRow("PortalID") = ASingleCells.PortalID
                        drSingleRow("AppendVars") = ASingleCells.AppendVars
                        drSingleRow("cURL") = ASingleCells.cURL
                        drSingleRow("AutoActivate") = ASingleCells.AutoActivate
                        ' Rows are added one at a time, so a primary-key clash surfaces at the
                        ' first repeated ID, and rows added before it are lost with the discarded
                        ' DataSet.
                        dsCustomCells.Tables("CustomCells").Rows.Add(drSingleRow)
                    Next
                End If
                ' Returned only from inside the CreateDataset success branch; every other route
                ' ends at Return Nothing.
                Return dsCustomCells
            End If
        Catch ex As Exception
            ' ThrowErrors chooses between handing the exception to RaiseError and publishing it;
            ' either way the method then reaches Return Nothing if control comes back here.
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ' Publish records the exception through the Exception Management Application Block
                ' and returns, so the caller sees only the Nothing result.
                ExceptionManager.Publish(ex)
            End If
        End Try
        ' Reached after a caught exception or a failed CreateDataset; callers must test for
        ' Nothing before using the result.
        Return Nothing
    End Function 'ToDataSet

  ''' <summary>
  ''' Loads records from the table at TableIndex, 0 by default. With no array it copies only the
  ''' first row into this record; with an array argument it replaces the caller's array with one new
  ''' CustomCells per row. Returns False for a Nothing DataSet, an empty table or any exception,
  ''' True otherwise. For example a three-row table with an array argument yields elements 0 to 2,
  ''' each filled through Fill.
  ''' </summary>
  Public Overloads Function FromDataSet(ByRef dsCustomCells As System.Data.DataSet, Optional ByRef objCustomCells() As CustomCells = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
    ' Checked before the Try, so a Nothing DataSet returns False without passing through the error
    ' handler or publishing anything.
    If (dsCustomCells Is Nothing) Then Return False
    Dim rtnVal As Boolean = True
    Try
      ' A DataView with no sort or filter lists current rows in table order and leaves out rows
      ' marked deleted; a TableIndex outside the table collection throws and is caught by the
      ' handler.
      Dim dvCache As New DataView(dsCustomCells.Tables(TableIndex))
      ' Zero current rows, including a table whose rows are all deleted, takes the empty branch.
      If (dvCache.Count > 0) Then
        Dim drv As DataRowView
        Dim idx As Integer = 0
        ' Any array, even one of length zero, selects the array path; only Nothing loads into this
        ' instance.
        If (objCustomCells Is Nothing) Then
          ' Only the first current row is read; further rows are ignored on this path.
          drv = dvCache(0)
          ' Assignments go straight to the fields, so there is no PropertyChange call, _IsDirty is
          ' unchanged and Validate is not run. Each Object value converts to the field type as it
          ' is assigned, so if one column fails, the fields before it already hold the new values
          ' and the rest keep the old ones.
          Me._IDCustomCells = drv("IDCustomCells")
          Me._CustomTablesID = drv("CustomTablesID")
          Me._CustomRowsID = drv("CustomRowsID")
          Me._Title = drv("Title")
          Me._Tooltip = drv("Tooltip")
          Me._Align = drv("Align")
          Me._vAlign = drv("vAlign")
          Me._rowSpan = drv("rowSpan")
          Me._cellSpan = drv("cellSpan")
          Me._xWidth = drv("xWidth")
          Me._xHeight = drv("xHeight")
          Me._NoWrap = drv("NoWrap")
          Me._BorderColor = drv("BorderColor")
          Me._BorderlColor = drv("BorderlColor")
          Me._BorderdColor = drv("BorderdColor")
          Me._BGColor = drv("BGColor")
          Me._UsePicture = drv("UsePicture")
          Me._bgImage = drv("bgImage")
          Me._cellImage = drv("cellImage")
          Me._cellHeader = drv("cellHeader")
          Me._cellType = drv("cellType")
          Me._cellItemID = drv("cellItemID")
          Me._cellCSS = drv("cellCSS")
          Me._cellHighlight = drv("cellHighlight")
          Me._Sort = drv("Sort")
          ' The DateTime column value replaces the creation-time default, so a loaded record
          ' reports the row's date, not the load time.
          Me._LastUpdated = drv("LastUpdated")
          Me._Internal = drv("Internal")
          Me._TabID = drv("TabID")
          Me._ElementsID = drv("ElementsID")
          Me._PortalID = drv("PortalID")
          Me._AppendVars = drv("AppendVars")
          Me._cURL = drv("cURL")
          Me._AutoActivate = drv("AutoActivate")
        Else
          ' ReDim without Preserve discards whatever array the caller passed and sizes the new one
          ' to Count elements, indices 0 to Count-1.
          ReDim objCustomCells(dvCache.Count - 1)
          For Each drv In dvCache
          ' A separate record per row, so elements never share state; they get no Cache because
          ' the parameterless constructor is used.
          objCustomCells(idx) = New CustomCells
          ' Fill receives the column values in constructor order; a value that cannot convert
          ' throws at this call and leaves the current slot holding a record with default fields.
          objCustomCells(idx).Fill(drv("IDCustomCells"), drv("CustomTablesID"), drv("CustomRowsID"), drv("Title"), drv("Tooltip"), drv("Align"), drv("vAlign"), drv("rowSpan"), drv("cellSpan"), drv("xWidth"), drv("xHeight"), drv("NoWrap"), drv("BorderColor"), drv("BorderlColor"), drv("BorderdColor"), drv("BGColor"), drv("UsePicture"), drv("bgImage"), drv("cellImage"), drv("cellHeader"), drv("cellType"), drv("cellItemID"), drv("cellCSS"), drv("cellHighlight"), drv("Sort"), drv("LastUpdated"), drv("Internal"), drv("TabID"), drv("ElementsID"), drv("PortalID"), drv("AppendVars"), drv("cURL"), drv("AutoActivate"))
          ' idx tracks the array slot because For Each over the view supplies no index.
          idx += 1
          Next
        End If
      Else
        ' An empty table sets the caller's array variable to Nothing; on the single-record path it
        ' was Nothing already and this record's fields stay untouched.
        objCustomCells = Nothing
        rtnVal = False
      End If
    Catch ex As Exception
      If ThrowErrors = True Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      ' Any caught exception makes the result False; on the array path, elements filled before the
      ' failure stay in the resized array and later slots stay Nothing.
      rtnVal = False
    End Try
    Return rtnVal
  End Function 'FromDataSet


  ''' <summary>
  ''' Replaces the caller's DataSet variable with a new DataSet holding one empty table named
  ''' CustomCells, whose 33 columns follow the field order with types Int32, String, Boolean or
  ''' DateTime to match the fields. Returns True on success; after an exception it reports the error
  ''' and returns False, and the caller's variable may then hold a partly built DataSet.
  ''' </summary>
  Public Overloads Function CreateDataset(ByRef dsCustomCells As System.Data.DataSet) As Boolean
    Dim rtVal As Boolean = True
    Try
      Dim dtCustomCells As DataTable
      Dim dcCol As DataColumn
      ' Assigning the ByRef parameter is what hands the new DataSet back; a DataSet the caller
      ' passed in is dropped, not modified.
      dsCustomCells = New DataSet
      dtCustomCells = dsCustomCells.Tables.Add("CustomCells")
      ' Only the IDCustomCells column is kept in dcCol, because it becomes the primary key;
      ' Type.GetType with a System type name resolves the core runtime type.
      dcCol = dtCustomCells.Columns.Add("IDCustomCells", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("CustomTablesID", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("CustomRowsID", Type.GetType("System.Int32"))
      ' String columns take Title and the other text fields; the Boolean, Int32 and DateTime
      ' columns each mirror a field of that type, so values copy across without conversion.
      dtCustomCells.Columns.Add("Title", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("Tooltip", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("Align", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("vAlign", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("rowSpan", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("cellSpan", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("xWidth", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("xHeight", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("NoWrap", Type.GetType("System.Boolean"))
      dtCustomCells.Columns.Add("BorderColor", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("BorderlColor", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("BorderdColor", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("BGColor", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("UsePicture", Type.GetType("System.Boolean"))
      dtCustomCells.Columns.Add("bgImage", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("cellImage", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("cellHeader", Type.GetType("System.Boolean"))
      dtCustomCells.Columns.Add("cellType", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("cellItemID", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("cellCSS", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("cellHighlight", Type.GetType("System.Boolean"))
      dtCustomCells.Columns.Add("Sort", Type.GetType("System.Int32"))
      ' LastUpdated is the only DateTime column, matching the only DateTime field.
      dtCustomCells.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
      dtCustomCells.Columns.Add("Internal", Type.GetType("System.Boolean"))
      dtCustomCells.Columns.Add("TabID", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("ElementsID", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("PortalID", Type.GetType("System.Int32"))
      dtCustomCells.Columns.Add("AppendVars", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("cURL", Type.GetType("System.String"))
      dtCustomCells.Columns.Add("AutoActivate", Type.GetType("System.Boolean"))
      ' Setting the primary key makes IDCustomCells unique and non-null, which is what rejects
      ' duplicate IDs in ToDataSet.
      dtCustomCells.PrimaryKey = New DataColumn() {dcCol}
    Catch ex As Exception
      If ThrowErrors = True Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      rtVal = False
    End Try
    Return rtVal
  End Function 'CreateDataset


  ''' <summary>
  ''' Builds an editable PropertyBag and loads each spec's value either from this record's fields
  ''' or, when objCustomCells is given, from that record's public properties. The bag lives in the
  ''' implicit function variable ToPropertyBag, which CreatePropertyBag fills through its ByRef
  ''' parameter and which is returned at End Function. Returns Nothing if the bag cannot be built or
  ''' any value fails to load.
  ''' </summary>
  Public Overloads Function ToPropertyBag(Optional ByRef objCustomCells As CustomCells = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    Try
      ' Passing the function name hands its return variable to CreatePropertyBag, which assigns
      ' the new bag to it; a Nothing result from that call ends the method with Nothing before any
      ' value is loaded.
      If (CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing) Then Return Nothing
      ' Nothing means load this instance; any other record is read instead, and this instance is
      ' ignored.
      If (objCustomCells Is Nothing) Then
          ' Properties(name) must find a spec that CreatePropertyBag added under the same name;
          ' all 33 names used here appear in that list.
          ToPropertyBag.Properties("IDCustomCells").InitializeValues(Me._IDCustomCells)
          ToPropertyBag.Properties("CustomTablesID").InitializeValues(Me._CustomTablesID)
          ToPropertyBag.Properties("CustomRowsID").InitializeValues(Me._CustomRowsID)
          ToPropertyBag.Properties("Title").InitializeValues(Me._Title)
          ToPropertyBag.Properties("Tooltip").InitializeValues(Me._Tooltip)
          ToPropertyBag.Properties("Align").InitializeValues(Me._Align)
          ToPropertyBag.Properties("vAlign").InitializeValues(Me._vAlign)
          ToPropertyBag.Properties("rowSpan").InitializeValues(Me._rowSpan)
          ToPropertyBag.Properties("cellSpan").InitializeValues(Me._cellSpan)
          ToPropertyBag.Properties("xWidth").InitializeValues(Me._xWidth)
          ToPropertyBag.Properties("xHeight").InitializeValues(Me._xHeight)
          ToPropertyBag.Properties("NoWrap").InitializeValues(Me._NoWrap)
          ToPropertyBag.Properties("BorderColor").InitializeValues(Me._BorderColor)
          ToPropertyBag.Properties("BorderlColor").InitializeValues(Me._BorderlColor)
          ToPropertyBag.Properties("BorderdColor").InitializeValues(Me._BorderdColor)
          ToPropertyBag.Properties("BGColor").InitializeValues(Me._BGColor)
          ToPropertyBag.Properties("UsePicture").InitializeValues(Me._UsePicture)
          ToPropertyBag.Properties("bgImage").InitializeValues(Me._bgImage)
          ToPropertyBag.Properties("cellImage").InitializeValues(Me._cellImage)
          ToPropertyBag.Properties("cellHeader").InitializeValues(Me._cellHeader)
          ToPropertyBag.Properties("cellType").InitializeValues(Me._cellType)
          ToPropertyBag.Properties("cellItemID").InitializeValues(Me._cellItemID)
          ToPropertyBag.Properties("cellCSS").InitializeValues(Me._cellCSS)
          ToPropertyBag.Properties("cellHighlight").InitializeValues(Me._cellHighlight)
          ToPropertyBag.Properties("Sort").InitializeValues(Me._Sort)
          ToPropertyBag.Properties("LastUpdated").InitializeValues(Me._LastUpdated)
          ToPropertyBag.Properties("Internal").InitializeValues(Me._Internal)
          ToPropertyBag.Properties("TabID").InitializeValues(Me._TabID)
          ToPropertyBag.Properties("ElementsID").InitializeValues(Me._ElementsID)
          ToPropertyBag.Properties("PortalID").InitializeValues(Me._PortalID)
          ToPropertyBag.Properties("AppendVars").InitializeValues(Me._AppendVars)
          ToPropertyBag.Properties("cURL").InitializeValues(Me._cURL)
          ToPropertyBag.Properties("AutoActivate").InitializeValues(Me._AutoActivate)
      Else
          ' objCustomCells is ByRef but only read here; its getters return the same field values
          ' the other branch reads directly.
          ToPropertyBag.Properties("IDCustomCells").InitializeValues(objCustomCells.IDCustomCells)
          ToPropertyBag.Properties("CustomTablesID").InitializeValues(objCustomCells.CustomTablesID)
          ToPropertyBag.Properties("CustomRowsID").InitializeValues(objCustomCells.CustomRowsID)
          ToPropertyBag.Properties("Title").InitializeValues(objCustomCells.Title)
          ToPropertyBag.Properties("Tooltip").InitializeValues(objCustomCells.Tooltip)
          ToPropertyBag.Properties("Align").InitializeValues(objCustomCells.Align)
          ToPropertyBag.Properties("vAlign").InitializeValues(objCustomCells.vAlign)
          ToPropertyBag.Properties("rowSpan").InitializeValues(objCustomCells.rowSpan)
          ToPropertyBag.Properties("cellSpan").InitializeValues(objCustomCells.cellSpan)
          ToPropertyBag.Properties("xWidth").InitializeValues(objCustomCells.xWidth)
          ToPropertyBag.Properties("xHeight").InitializeValues(objCustomCells.xHeight)
          ToPropertyBag.Properties("NoWrap").InitializeValues(objCustomCells.NoWrap)
          ToPropertyBag.Properties("BorderColor").InitializeValues(objCustomCells.BorderColor)
          ToPropertyBag.Properties("BorderlColor").InitializeValues(objCustomCells.BorderlColor)
          ToPropertyBag.Properties("BorderdColor").InitializeValues(objCustomCells.BorderdColor)
          ToPropertyBag.Properties("BGColor").InitializeValues(objCustomCells.BGColor)
          ToPropertyBag.Properties("UsePicture").InitializeValues(objCustomCells.UsePicture)
          ToPropertyBag.Properties("bgImage").InitializeValues(objCustomCells.bgImage)
          ToPropertyBag.Properties("cellImage").InitializeValues(objCustomCells.cellImage)
          ToPropertyBag.Properties("cellHeader").InitializeValues(objCustomCells.cellHeader)
          ToPropertyBag.Properties("cellType").InitializeValues(objCustomCells.cellType)
          ToPropertyBag.Properties("cellItemID").InitializeValues(objCustomCells.cellItemID)
          ToPropertyBag.Properties("cellCSS").InitializeValues(objCustomCells.cellCSS)
          ToPropertyBag.Properties("cellHighlight").InitializeValues(objCustomCells.cellHighlight)
          ToPropertyBag.Properties("Sort").InitializeValues(objCustomCells.Sort)
          ToPropertyBag.Properties("LastUpdated").InitializeValues(objCustomCells.LastUpdated)
          ToPropertyBag.Properties("Internal").InitializeValues(objCustomCells.Internal)
          ToPropertyBag.Properties("TabID").InitializeValues(objCustomCells.TabID)
          ToPropertyBag.Properties("ElementsID").InitializeValues(objCustomCells.ElementsID)
          ToPropertyBag.Properties("PortalID").InitializeValues(objCustomCells.PortalID)
          ToPropertyBag.Properties("AppendVars").InitializeValues(objCustomCells.AppendVars)
          ToPropertyBag.Properties("cURL").InitializeValues(objCustomCells.cURL)
          ToPropertyBag.Properties("AutoActivate").InitializeValues(objCustomCells.AutoActivate)
      End If
    Catch ex As Exception
      If ThrowErrors = True Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      ' Clearing the function variable makes the method return Nothing after an error, even when
      ' the bag was already partly loaded.
      ToPropertyBag = Nothing
    End Try
  End Function 'ToPropertyBag


    ''' <summary>
    ''' Overload that fills a bag from one row of a DataSet table, chosen by RowIndex and
    ''' TableIndex. A Nothing DataSet gives a bag with specs but no loaded values. When RowIndex is
    ''' at or beyond the row count, the bag comes back with its specs unloaded; for example with 2
    ''' rows, RowIndex 2 fails the Count &gt; RowIndex test. A negative RowIndex passes that test,
    ''' so dvCache(-1) throws and the method returns Nothing.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsCustomCells As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
    ' DefaultProperty and DisplayProperty are not passed on this path, so CreatePropertyBag makes
    ' IDCustomCells the default and leaves DisplayProperty Nothing.
    If (dsCustomCells Is Nothing) Then Return CreatePropertyBag(ToPropertyBag)
    Dim rtnVal As Boolean = True
    Try
      ' The first call to CreatePropertyBag on the normal path, passing the caller's
      ' DefaultProperty and DisplayProperty through unchanged.
      If (CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing) Then Return Nothing
      ' The view follows table order and skips deleted rows, so RowIndex counts current rows only.
      Dim dvCache As New DataView(dsCustomCells.Tables(TableIndex))
      If (dvCache.Count > RowIndex) Then
        Dim drv As DataRowView
        drv = dvCache(RowIndex)
          ' Each value goes to InitializeValues as the column's Object, so a DBNull in the row
          ' reaches the bag unchanged rather than being converted here.
          ToPropertyBag.Properties("IDCustomCells").InitializeValues(drv("IDCustomCells"))
          ToPropertyBag.Properties("CustomTablesID").InitializeValues(drv("CustomTablesID"))
          ToPropertyBag.Properties("CustomRowsID").InitializeValues(drv("CustomRowsID"))
          ToPropertyBag.Properties("Title").InitializeValues(drv("Title"))
          ToPropertyBag.Properties("Tooltip").InitializeValues(drv("Tooltip"))
          ToPropertyBag.Properties("Align").InitializeValues(drv("Align"))
          ToPropertyBag.Properties("vAlign").InitializeValues(drv("vAlign"))
          ToPropertyBag.Properties("rowSpan").InitializeValues(drv("rowSpan"))
          ToPropertyBag.Properties("cellSpan").InitializeValues(drv("cellSpan"))
          ToPropertyBag.Properties("xWidth").InitializeValues(drv("xWidth"))
          ToPropertyBag.Properties("xHeight").InitializeValues(drv("xHeight"))
          ToPropertyBag.Properties("NoWrap").InitializeValues(drv("NoWrap"))
          ToPropertyBag.Properties("BorderColor").InitializeValues(drv("BorderColor"))
          ToPropertyBag.Properties("BorderlColor").InitializeValues(drv("BorderlColor"))
          ToPropertyBag.Properties("BorderdColor").InitializeValues(drv("BorderdColor"))
          ToPropertyBag.Properties("BGColor").InitializeValues(drv("BGColor"))
          ToPropertyBag.Properties("UsePicture").InitializeValues(drv("UsePicture"))
          ToPropertyBag.Properties("bgImage").InitializeValues(drv("bgImage"))
          ToPropertyBag.Properties("cellImage").InitializeValues(drv("cellImage"))
          ToPropertyBag.Properties("cellHeader").InitializeValues(drv("cellHeader"))
          ToPropertyBag.Properties("cellType").InitializeValues(drv("cellType"))
          ToPropertyBag.Properties("cellItemID").InitializeValues(drv("cellItemID"))
          ToPropertyBag.Properties("cellCSS").InitializeValues(drv("cellCSS"))
          ToPropertyBag.Properties("cellHighlight").InitializeValues(drv("cellHighlight"))
          ToPropertyBag.Properties("Sort").InitializeValues(drv("Sort"))
          ToPropertyBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
          ToPropertyBag.Properties("Internal").InitializeValues(drv("Internal"))
          ToPropertyBag.Properties("TabID").InitializeValues(drv("TabID"))
          ToPropertyBag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
          ToPropertyBag.Properties("PortalID").InitializeValues(drv("PortalID"))
          ToPropertyBag.Properties("AppendVars").InitializeValues(drv("AppendVars"))
          ToPropertyBag.Properties("cURL").InitializeValues(drv("cURL"))
          ToPropertyBag.Properties("AutoActivate").InitializeValues(drv("AutoActivate"))
      End If
    Catch ex As Exception
      If ThrowErrors = True Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      ' The error leaves the bag half loaded, so it is dropped and the method returns Nothing.
      ToPropertyBag = Nothing
    End Try
    ' Returns the function variable, which holds the loaded bag, an unloaded bag when the row is
    ' missing, or Nothing after an error.
    Return ToPropertyBag
  End Function

  ''' <summary>
  ''' Same row selection as the DataSet overload of ToPropertyBag, but the bag comes from
  ''' CreatePreviewBag with IsReadOnly left at its default of True, so the result is a read-only
  ''' view of the row. A Nothing DataSet instead returns a bag from CreatePropertyBag, which does
  ''' not set the bag's IsReadOnly flag.
  ''' </summary>
  Public Overloads Function ToPreviewBag(ByRef dsCustomCells As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
    If (dsCustomCells Is Nothing) Then Return CreatePropertyBag(ToPreviewBag)
    Dim rtnVal As Boolean = True
    Try
      ' The empty second argument keeps IsReadOnly at its default of True; the positional commas
      ' keep DefaultProperty and DisplayProperty in their own slots.
      If (CreatePreviewBag(ToPreviewBag, , DefaultProperty, DisplayProperty) Is Nothing) Then Return Nothing
      Dim dvCache As New DataView(dsCustomCells.Tables(TableIndex))
      ' Rows at or past the end leave the read-only bag without values; a negative index throws
      ' and the method returns Nothing.
      If (dvCache.Count > RowIndex) Then
        Dim drv As DataRowView
        drv = dvCache(RowIndex)
          ToPreviewBag.Properties("IDCustomCells").InitializeValues(drv("IDCustomCells"))
          ToPreviewBag.Properties("CustomTablesID").InitializeValues(drv("CustomTablesID"))
          ToPreviewBag.Properties("CustomRowsID").InitializeValues(drv("CustomRowsID"))
          ToPreviewBag.Properties("Title").InitializeValues(drv("Title"))
          ToPreviewBag.Properties("Tooltip").InitializeValues(drv("Tooltip"))
          ToPreviewBag.Properties("Align").InitializeValues(drv("Align"))
          ToPreviewBag.Properties("vAlign").InitializeValues(drv("vAlign"))
          ToPreviewBag.Properties("rowSpan").InitializeValues(drv("rowSpan"))
          ToPreviewBag.Properties("cellSpan").InitializeValues(drv("cellSpan"))
          ToPreviewBag.Properties("xWidth").InitializeValues(drv("xWidth"))
          ToPreviewBag.Properties("xHeight").InitializeValues(drv("xHeight"))
          ToPreviewBag.Properties("NoWrap").InitializeValues(drv("NoWrap"))
          ToPreviewBag.Properties("BorderColor").InitializeValues(drv("BorderColor"))
          ToPreviewBag.Properties("BorderlColor").InitializeValues(drv("BorderlColor"))
          ToPreviewBag.Properties("BorderdColor").InitializeValues(drv("BorderdColor"))
          ToPreviewBag.Properties("BGColor").InitializeValues(drv("BGColor"))
          ToPreviewBag.Properties("UsePicture").InitializeValues(drv("UsePicture"))
          ToPreviewBag.Properties("bgImage").InitializeValues(drv("bgImage"))
          ToPreviewBag.Properties("cellImage").InitializeValues(drv("cellImage"))
          ToPreviewBag.Properties("cellHeader").InitializeValues(drv("cellHeader"))
          ToPreviewBag.Properties("cellType").InitializeValues(drv("cellType"))
          ToPreviewBag.Properties("cellItemID").InitializeValues(drv("cellItemID"))
          ToPreviewBag.Properties("cellCSS").InitializeValues(drv("cellCSS"))
          ToPreviewBag.Properties("cellHighlight").InitializeValues(drv("cellHighlight"))
          ToPreviewBag.Properties("Sort").InitializeValues(drv("Sort"))
          ToPreviewBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
          ToPreviewBag.Properties("Internal").InitializeValues(drv("Internal"))
          ToPreviewBag.Properties("TabID").InitializeValues(drv("TabID"))
          ToPreviewBag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
          ToPreviewBag.Properties("PortalID").InitializeValues(drv("PortalID"))
          ToPreviewBag.Properties("AppendVars").InitializeValues(drv("AppendVars"))
          ToPreviewBag.Properties("cURL").InitializeValues(drv("cURL"))
          ToPreviewBag.Properties("AutoActivate").InitializeValues(drv("AutoActivate"))
      End If
    Catch ex As Exception
      If ThrowErrors = True Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      ' As in ToPropertyBag, a failure partway through discards the bag and the caller receives
      ' Nothing.
      ToPreviewBag = Nothing
    End Try
    Return ToPreviewBag
  End Function

  ''' <summary>
  ''' Builds one read-only preview bag per row of the chosen table and collects them in a Hashtable
  ''' whose keys are the bags and whose values are display labels. A label is the value aHash holds
  ''' under the row's IDCustomCells when aHash has that key, otherwise the row's Title. A Nothing
  ''' DataSet gives an empty Hashtable, a caught exception gives a new empty Hashtable and drops
  ''' bags already added, and a failed CreatePreviewBag returns Nothing.
  ''' </summary>
  Public Overloads Function ToPreviewBags(ByRef dsCustomCells As System.Data.DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
    ' Created before the Nothing check so that case still returns an empty Hashtable rather than
    ' Nothing.
    Dim rtnVal As New Hashtable
    If (dsCustomCells Is Nothing) Then Return rtnVal
    Try
      Dim dvCache As New DataView(dsCustomCells.Tables(TableIndex))
      Dim drv As DataRowView
      Dim propBag As beldaVan.Core.Support.PropertyBag
      ' Rows come in table order with deleted rows skipped; a Hashtable keeps no order, so
      ' enumerating the result does not reproduce row order.
      For Each drv In dvCache
        ' CreatePreviewBag assigns a fresh bag to propBag on every pass, so each row gets its own
        ' bag instead of overwriting the previous one; returning Nothing here discards the
        ' Hashtable built so far.
        If (CreatePreviewBag(propBag, , DefaultProperty, DisplayProperty) Is Nothing) Then Return Nothing
          ' Values go in as the row's Objects, exactly as in ToPreviewBag.
          propBag.Properties("IDCustomCells").InitializeValues(drv("IDCustomCells"))
          propBag.Properties("CustomTablesID").InitializeValues(drv("CustomTablesID"))
          propBag.Properties("CustomRowsID").InitializeValues(drv("CustomRowsID"))
          propBag.Properties("Title").InitializeValues(drv("Title"))
          propBag.Properties("Tooltip").InitializeValues(drv("Tooltip"))
          propBag.Properties("Align").InitializeValues(drv("Align"))
          propBag.Properties("vAlign").InitializeValues(drv("vAlign"))
          propBag.Properties("rowSpan").InitializeValues(drv("rowSpan"))
          propBag.Properties("cellSpan").InitializeValues(drv("cellSpan"))
          propBag.Properties("xWidth").InitializeValues(drv("xWidth"))
          propBag.Properties("xHeight").InitializeValues(drv("xHeight"))
          propBag.Properties("NoWrap").InitializeValues(drv("NoWrap"))
          propBag.Properties("BorderColor").InitializeValues(drv("BorderColor"))
          propBag.Properties("BorderlColor").InitializeValues(drv("BorderlColor"))
          propBag.Properties("BorderdColor").InitializeValues(drv("BorderdColor"))
          propBag.Properties("BGColor").InitializeValues(drv("BGColor"))
          propBag.Properties("UsePicture").InitializeValues(drv("UsePicture"))
          propBag.Properties("bgImage").InitializeValues(drv("bgImage"))
          propBag.Properties("cellImage").InitializeValues(drv("cellImage"))
          propBag.Properties("cellHeader").InitializeValues(drv("cellHeader"))
          propBag.Properties("cellType").InitializeValues(drv("cellType"))
          propBag.Properties("cellItemID").InitializeValues(drv("cellItemID"))
          propBag.Properties("cellCSS").InitializeValues(drv("cellCSS"))
          propBag.Properties("cellHighlight").InitializeValues(drv("cellHighlight"))
          propBag.Properties("Sort").InitializeValues(drv("Sort"))
          propBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
          propBag.Properties("Internal").InitializeValues(drv("Internal"))
          propBag.Properties("TabID").InitializeValues(drv("TabID"))
          propBag.Properties("ElementsID").InitializeValues(drv("ElementsID"))
          propBag.Properties("PortalID").InitializeValues(drv("PortalID"))
          propBag.Properties("AppendVars").InitializeValues(drv("AppendVars"))
          propBag.Properties("cURL").InitializeValues(drv("cURL"))
          propBag.Properties("AutoActivate").InitializeValues(drv("AutoActivate"))
        ' AndAlso keeps ContainsKey from being called when aHash is Nothing. For a row with ID 12
        ' and an aHash that holds 12, the label is that entry's value; without aHash, or when 12
        ' is absent, the row's Title is used.
        If (Not (aHash Is Nothing)) AndAlso (aHash.ContainsKey(drv("IDCustomCells"))) Then
           ' Hashtable.Add throws ArgumentException when an equal key is already present; that is
           ' caught and the whole result is replaced by an empty Hashtable.
           rtnVal.Add(propBag, aHash.Items(drv("IDCustomCells")).value)
        Else
          ' The Title is passed as the row's Object, so a DBNull title becomes a DBNull label
          ' rather than text.
          rtnVal.Add(propBag, drv("Title"))
        End If
      Next
    Catch ex As Exception
      If ThrowErrors = True Then
        RaiseError(Me, ex)
      Else
        ExceptionManager.Publish(ex)
      End If
      ' After a caught error the caller receives an empty Hashtable, never a partly filled one.
      rtnVal = New Hashtable
    End Try
    Return rtnVal
  End Function


    ''' <summary>
    ''' Copies the values of a PropertyBag into this record or into objCustomCells. With
    ''' CreateIfNothing True and no object, a new CustomCells is created, handed back through the
    ''' ByRef parameter and filled. Writing to this record assigns fields directly, without
    ''' notifications; writing to another record goes through its public setters, so each changed
    ''' value raises PropertyChange there, sets its dirty flag and runs its Validate. Returns False
    ''' for a Nothing bag or any failure during the copy.
    ''' </summary>
    Public Overloads Function FromPropertyBag(ByRef pbCustomCells As beldaVan.Core.Support.PropertyBag, Optional ByRef objCustomCells As CustomCells = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        ' Checked before the Try, so a Nothing bag returns False without publishing or raising
        ' anything.
        If (pbCustomCells Is Nothing) Then Return False
        Dim rtnVal As Boolean = True
        Try
            ' And evaluates both operands, but both are plain Boolean tests, so the result matches
            ' AndAlso.
            If (CreateIfNothing = True) And (objCustomCells Is Nothing) Then
                ' The new record reaches the caller's variable before filling, so the caller holds
                ' it even if a later value fails to convert.
                objCustomCells = New CustomCells()
            End If
            ' With CreateIfNothing False and no object, the bag is copied into this instance
            ' instead.
            If (objCustomCells Is Nothing) Then
                ' Most values come from Value and convert to the field type on assignment; a value
                ' that cannot convert throws and leaves the earlier fields already changed.
                Me._IDCustomCells = pbCustomCells.Properties("IDCustomCells").Value
                ' Six ID-like fields, CustomTablesID, CustomRowsID, cellItemID, TabID, ElementsID
                ' and PortalID, are read through RawValue.ToInt32 instead of Value; IDCustomCells
                ' itself uses Value.
                Me._CustomTablesID = pbCustomCells.Properties("CustomTablesID").RawValue.ToInt32
                Me._CustomRowsID = pbCustomCells.Properties("CustomRowsID").RawValue.ToInt32
                Me._Title = pbCustomCells.Properties("Title").Value
                Me._Tooltip = pbCustomCells.Properties("Tooltip").Value
                Me._Align = pbCustomCells.Properties("Align").Value
                Me._vAlign = pbCustomCells.Properties("vAlign").Value
                Me._rowSpan = pbCustomCells.Properties("rowSpan").Value
                Me._cellSpan = pbCustomCells.Properties("cellSpan").Value
                Me._xWidth = pbCustomCells.Properties("xWidth").Value
                Me._xHeight = pbCustomCells.Properties("xHeight").Value
                Me._NoWrap = pbCustomCells.Properties("NoWrap").Value
                Me._BorderColor = pbCustomCells.Properties("BorderColor").Value
                Me._BorderlColor = pbCustomCells.Properties("BorderlColor").Value
                Me._BorderdColor = pbCustomCells.Properties("BorderdColor").Value
                Me._BGColor = pbCustomCells.Properties("BGColor").Value
                Me._UsePicture = pbCustomCells.Properties("UsePicture").Value
                Me._bgImage = pbCustomCells.Properties("bgImage").Value
                Me._cellImage = pbCustomCells.Properties("cellImage").Value
                Me._cellHeader = pbCustomCells.Properties("cellHeader").Value
                Me._cellType = pbCustomCells.Properties("cellType").Value
                Me._cellItemID = pbCustomCells.Properties("cellItemID").RawValue.ToInt32
                Me._cellCSS = pbCustomCells.Properties("cellCSS").Value
                Me._cellHighlight = pbCustomCells.Properties("cellHighlight").Value
                Me._Sort = pbCustomCells.Properties("Sort").Value
                Me._LastUpdated = pbCustomCells.Properties("LastUpdated").Value
                Me._Internal = pbCustomCells.Properties("Internal").Value
                Me._TabID = pbCustomCells.Properties("TabID").RawValue.ToInt32
                Me._ElementsID = pbCustomCells.Properties("ElementsID").RawValue.ToInt32
                Me._PortalID = pbCustomCells.Properties("PortalID").RawValue.ToInt32
                Me._AppendVars = pbCustomCells.Properties("AppendVars").Value
                Me._cURL = pbCustomCells.Properties("cURL").Value
                Me._AutoActivate = pbCustomCells.Properties("AutoActivate").Value
            Else
                ' Setting IDCustomCells routes through the ID setter, so the change notification
                ' is reported under the name IDCustomCells.
                objCustomCells.IDCustomCells = pbCustomCells.Properties("IDCustomCells").Value
                ' Each setter skips values equal to the current one, so only the fields that
                ' actually differ raise PropertyChange on the target.
                objCustomCells.CustomTablesID = pbCustomCells.Properties("CustomTablesID").RawValue.ToInt32
                objCustomCells.CustomRowsID = pbCustomCells.Properties("CustomRowsID").RawValue.ToInt32
                objCustomCells.Title = pbCustomCells.Properties("Title").Value
                objCustomCells.Tooltip = pbCustomCells.Properties("Tooltip").Value
                objCustomCells.Align = pbCustomCells.Properties("Align").Value
                objCustomCells.vAlign = pbCustomCells.Properties("vAlign").Value
                objCustomCells.rowSpan = pbCustomCells.Properties("rowSpan").Value
                objCustomCells.cellSpan = pbCustomCells.Properties("cellSpan").Value
                objCustomCells.xWidth = pbCustomCells.Properties("xWidth").Value
                objCustomCells.xHeight = pbCustomCells.Properties("xHeight").Value
                objCustomCells.NoWrap = pbCustomCells.Properties("NoWrap").Value
                objCustomCells.BorderColor = pbCustomCells.Properties("BorderColor").Value
                objCustomCells.BorderlColor = pbCustomCells.Properties("BorderlColor").Value
                objCustomCells.BorderdColor = pbCustomCells.Properties("BorderdColor").Value
                objCustomCells.BGColor = pbCustomCells.Properties("BGColor").Value
                objCustomCells.UsePicture = pbCustomCells.Properties("UsePicture").Value
                objCustomCells.bgImage = pbCustomCells.Properties("bgImage").Value
                objCustomCells.cellImage = pbCustomCells.Properties("cellImage").Value
                objCustomCells.cellHeader = pbCustomCells.Properties("cellHeader").Value
                objCustomCells.cellType = pbCustomCells.Properties("cellType").Value
                objCustomCells.cellItemID = pbCustomCells.Properties("cellItemID").RawValue.ToInt32
                objCustomCells.cellCSS = pbCustomCells.Properties("cellCSS").Value
                objCustomCells.cellHighlight = pbCustomCells.Properties("cellHighlight").Value
                objCustomCells.Sort = pbCustomCells.Properties("Sort").Value
                objCustomCells.LastUpdated = pbCustomCells.Properties("LastUpdated").Value
                objCustomCells.Internal = pbCustomCells.Properties("Internal").Value
                objCustomCells.TabID = pbCustomCells.Properties("TabID").RawValue.ToInt32
                objCustomCells.ElementsID = pbCustomCells.Properties("ElementsID").RawValue.ToInt32
                objCustomCells.PortalID = pbCustomCells.Properties("PortalID").RawValue.ToInt32
                objCustomCells.AppendVars = pbCustomCells.Properties("AppendVars").Value
                objCustomCells.cURL = pbCustomCells.Properties("cURL").Value
                objCustomCells.AutoActivate = pbCustomCells.Properties("AutoActivate").Value
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Fields or properties set before the failure keep their new values; only the return
            ' value signals the error.
            rtnVal = False
        End Try
        Return rtnVal
    End Function 'FromPropertyBag


    ''' <summary>
    ''' Creates a new editable bag holding one spec per field, in the same order and under the same
    ''' names as the DataSet columns, and returns it both through pbBag and as the result. Each
    ''' spec's title, category and description come from this record's Properties entries that
    ''' LoadProperties registers, so a missing name throws and the method returns Nothing. String
    ''' fields use PropertyTextSpec with a trailing True; Integer, Boolean and DateTime fields use
    ''' PropertySpec with the matching type.
    ''' </summary>
    Public Overloads Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            ' A new bag on every call, so bags handed to different callers never share specs.
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim psSpec As beldaVan.Core.Support.PropertySpec
            psSpec = New beldaVan.Core.Support.PropertySpec("IDCustomCells", Properties("IDCustomCells").Title, GetType(Integer), Properties("IDCustomCells").Category, Properties("IDCustomCells").Description)
            ' Only the ID spec is marked read-only here; the other specs keep whatever
            ' PropertySpec sets by default.
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' Without a DefaultProperty, IDCustomCells becomes the default property;
            ' DisplayProperty is stored as passed, Nothing included.
            If (DefaultProperty Is Nothing) Then
                pbBag.DefaultProperty = "IDCustomCells"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            ' The ID spec is added first, after the bag settings, so it leads the list and the
            ' rest follow the field order.
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CustomTablesID", Properties("CustomTablesID").Title, GetType(Integer), Properties("CustomTablesID").Category, Properties("CustomTablesID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CustomRowsID", Properties("CustomRowsID").Title, GetType(Integer), Properties("CustomRowsID").Category, Properties("CustomRowsID").Description)
            pbBag.Properties.Add(psSpec)
            ' Properties("Title") here is this record's definition collection, filled by
            ' LoadProperties, not the bag's spec list.
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Tooltip", Properties("Tooltip").Title, GetType(String), Properties("Tooltip").Category, Properties("Tooltip").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Align", Properties("Align").Title, GetType(Integer), Properties("Align").Category, Properties("Align").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("vAlign", Properties("vAlign").Title, GetType(Integer), Properties("vAlign").Category, Properties("vAlign").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("rowSpan", Properties("rowSpan").Title, GetType(Integer), Properties("rowSpan").Category, Properties("rowSpan").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellSpan", Properties("cellSpan").Title, GetType(Integer), Properties("cellSpan").Category, Properties("cellSpan").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xWidth", Properties("xWidth").Title, GetType(String), Properties("xWidth").Category, Properties("xWidth").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xHeight", Properties("xHeight").Title, GetType(String), Properties("xHeight").Category, Properties("xHeight").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("NoWrap", Properties("NoWrap").Title, GetType(Boolean), Properties("NoWrap").Category, Properties("NoWrap").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BorderColor", Properties("BorderColor").Title, GetType(String), Properties("BorderColor").Category, Properties("BorderColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BorderlColor", Properties("BorderlColor").Title, GetType(String), Properties("BorderlColor").Category, Properties("BorderlColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BorderdColor", Properties("BorderdColor").Title, GetType(String), Properties("BorderdColor").Category, Properties("BorderdColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BGColor", Properties("BGColor").Title, GetType(String), Properties("BGColor").Category, Properties("BGColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("UsePicture", Properties("UsePicture").Title, GetType(Boolean), Properties("UsePicture").Category, Properties("UsePicture").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("bgImage", Properties("bgImage").Title, GetType(String), Properties("bgImage").Category, Properties("bgImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("cellImage", Properties("cellImage").Title, GetType(String), Properties("cellImage").Category, Properties("cellImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellHeader", Properties("cellHeader").Title, GetType(Boolean), Properties("cellHeader").Category, Properties("cellHeader").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellType", Properties("cellType").Title, GetType(Integer), Properties("cellType").Category, Properties("cellType").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellItemID", Properties("cellItemID").Title, GetType(Integer), Properties("cellItemID").Category, Properties("cellItemID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("cellCSS", Properties("cellCSS").Title, GetType(String), Properties("cellCSS").Category, Properties("cellCSS").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellHighlight", Properties("cellHighlight").Title, GetType(Boolean), Properties("cellHighlight").Category, Properties("cellHighlight").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("cURL", Properties("cURL").Title, GetType(String), Properties("cURL").Category, Properties("cURL").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("AutoActivate", Properties("AutoActivate").Title, GetType(Boolean), Properties("AutoActivate").Category, Properties("AutoActivate").Description)
            pbBag.Properties.Add(psSpec)
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On error the caller's variable is set to Nothing along with the return value, so a
            ' caller testing either one sees the failure.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function 'CreatePropertyBag


    ''' <summary>
    ''' Builds the same spec list as CreatePropertyBag, then sets the whole bag's IsReadOnly from
    ''' the argument, which defaults to True. ToPreviewBag and ToPreviewBags call it with that
    ''' default, so their bags are read-only; passing False gives the same specs with the bag flag
    ''' set to False.
    ''' </summary>
    Public Overloads Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim psSpec As beldaVan.Core.Support.PropertySpec
            psSpec = New beldaVan.Core.Support.PropertySpec("IDCustomCells", Properties("IDCustomCells").Title, GetType(Integer), Properties("IDCustomCells").Category, Properties("IDCustomCells").Description)
            ' The ID spec is read-only in its own right, even when the bag as a whole is not.
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If (DefaultProperty Is Nothing) Then
                pbBag.DefaultProperty = "IDCustomCells"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CustomTablesID", Properties("CustomTablesID").Title, GetType(Integer), Properties("CustomTablesID").Category, Properties("CustomTablesID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("CustomRowsID", Properties("CustomRowsID").Title, GetType(Integer), Properties("CustomRowsID").Category, Properties("CustomRowsID").Description)
            pbBag.Properties.Add(psSpec)
            ' Text fields again use PropertyTextSpec with the trailing True, exactly as in
            ' CreatePropertyBag, so the two builders differ only in the final IsReadOnly step.
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("Tooltip", Properties("Tooltip").Title, GetType(String), Properties("Tooltip").Category, Properties("Tooltip").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Align", Properties("Align").Title, GetType(Integer), Properties("Align").Category, Properties("Align").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("vAlign", Properties("vAlign").Title, GetType(Integer), Properties("vAlign").Category, Properties("vAlign").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("rowSpan", Properties("rowSpan").Title, GetType(Integer), Properties("rowSpan").Category, Properties("rowSpan").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellSpan", Properties("cellSpan").Title, GetType(Integer), Properties("cellSpan").Category, Properties("cellSpan").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xWidth", Properties("xWidth").Title, GetType(String), Properties("xWidth").Category, Properties("xWidth").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("xHeight", Properties("xHeight").Title, GetType(String), Properties("xHeight").Category, Properties("xHeight").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("NoWrap", Properties("NoWrap").Title, GetType(Boolean), Properties("NoWrap").Category, Properties("NoWrap").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BorderColor", Properties("BorderColor").Title, GetType(String), Properties("BorderColor").Category, Properties("BorderColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BorderlColor", Properties("BorderlColor").Title, GetType(String), Properties("BorderlColor").Category, Properties("BorderlColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BorderdColor", Properties("BorderdColor").Title, GetType(String), Properties("BorderdColor").Category, Properties("BorderdColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("BGColor", Properties("BGColor").Title, GetType(String), Properties("BGColor").Category, Properties("BGColor").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("UsePicture", Properties("UsePicture").Title, GetType(Boolean), Properties("UsePicture").Category, Properties("UsePicture").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("bgImage", Properties("bgImage").Title, GetType(String), Properties("bgImage").Category, Properties("bgImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("cellImage", Properties("cellImage").Title, GetType(String), Properties("cellImage").Category, Properties("cellImage").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellHeader", Properties("cellHeader").Title, GetType(Boolean), Properties("cellHeader").Category, Properties("cellHeader").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellType", Properties("cellType").Title, GetType(Integer), Properties("cellType").Category, Properties("cellType").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellItemID", Properties("cellItemID").Title, GetType(Integer), Properties("cellItemID").Category, Properties("cellItemID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("cellCSS", Properties("cellCSS").Title, GetType(String), Properties("cellCSS").Category, Properties("cellCSS").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("cellHighlight", Properties("cellHighlight").Title, GetType(Boolean), Properties("cellHighlight").Category, Properties("cellHighlight").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertyTextSpec("cURL", Properties("cURL").Title, GetType(String), Properties("cURL").Category, Properties("cURL").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New beldaVan.Core.Support.PropertySpec("AutoActivate", Properties("AutoActivate").Title, GetType(Boolean), Properties("AutoActivate").Category, Properties("AutoActivate").Description)
            pbBag.Properties.Add(psSpec)
            ' Set last, after every spec is added; an exception earlier skips it, because the
            ' handler replaces pbBag with Nothing.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function 'CreatePreviewBag

    ''' <summary>
    ''' Registers a PropertyDefinition for each field under the key the bags and setters use; the
    ''' bag builders read Title, Category and Description from these entries. Most definitions pass
    ''' only the name, while Title, Sort, LastUpdated, Internal, TabID, PortalID and AppendVars also
    ''' pass a display title, a description and a category. A new field needs an entry here as well
    ''' as in CreateDataset, both bag builders and the copy methods, or building a bag fails.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        ' Name-only definitions leave title, description and category to whatever
        ' PropertyDefinition supplies for a bare name.
        Me.Properties.Add("IDCustomCells", New beldaVan.Core.Support.PropertyDefinition("IDCustomCells"))
        Me.Properties.Add("CustomTablesID", New beldaVan.Core.Support.PropertyDefinition("CustomTablesID"))
        Me.Properties.Add("CustomRowsID", New beldaVan.Core.Support.PropertyDefinition("CustomRowsID"))
        Me.Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
        Me.Properties.Add("Tooltip", New beldaVan.Core.Support.PropertyDefinition("Tooltip"))
        Me.Properties.Add("Align", New beldaVan.Core.Support.PropertyDefinition("Align"))
        Me.Properties.Add("vAlign", New beldaVan.Core.Support.PropertyDefinition("vAlign"))
        Me.Properties.Add("rowSpan", New beldaVan.Core.Support.PropertyDefinition("rowSpan"))
        Me.Properties.Add("cellSpan", New beldaVan.Core.Support.PropertyDefinition("cellSpan"))
        Me.Properties.Add("xWidth", New beldaVan.Core.Support.PropertyDefinition("xWidth"))
        Me.Properties.Add("xHeight", New beldaVan.Core.Support.PropertyDefinition("xHeight"))
        Me.Properties.Add("NoWrap", New beldaVan.Core.Support.PropertyDefinition("NoWrap"))
        Me.Properties.Add("BorderColor", New beldaVan.Core.Support.PropertyDefinition("BorderColor"))
        Me.Properties.Add("BorderlColor", New beldaVan.Core.Support.PropertyDefinition("BorderlColor"))
        Me.Properties.Add("BorderdColor", New beldaVan.Core.Support.PropertyDefinition("BorderdColor"))
        Me.Properties.Add("BGColor", New beldaVan.Core.Support.PropertyDefinition("BGColor"))
        Me.Properties.Add("UsePicture", New beldaVan.Core.Support.PropertyDefinition("UsePicture"))
        Me.Properties.Add("bgImage", New beldaVan.Core.Support.PropertyDefinition("bgImage"))
        Me.Properties.Add("cellImage", New beldaVan.Core.Support.PropertyDefinition("cellImage"))
        Me.Properties.Add("cellHeader", New beldaVan.Core.Support.PropertyDefinition("cellHeader"))
        Me.Properties.Add("cellType", New beldaVan.Core.Support.PropertyDefinition("cellType"))
        Me.Properties.Add("cellItemID", New beldaVan.Core.Support.PropertyDefinition("cellItemID"))
        Me.Properties.Add("cellCSS", New beldaVan.Core.Support.PropertyDefinition("cellCSS"))
        Me.Properties.Add("cellHighlight", New beldaVan.Core.Support.PropertyDefinition("cellHighlight"))
        Me.Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
        Me.Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        Me.Properties.Add("Internal", New beldaVan.Core.Support.PropertyDefinition("Internal", "Internal", "Whether the link is an internal or external reference", "Link Information"))
        Me.Properties.Add("TabID", New beldaVan.Core.Support.PropertyDefinition("TabID", "Tab ID", "The tab to have focus on links", "Link Information"))
        Me.Properties.Add("ElementsID", New beldaVan.Core.Support.PropertyDefinition("ElementsID"))
        Me.Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
        Me.Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars", "Append Variables", "The variables to append to the link", "Link Information"))
        Me.Properties.Add("cURL", New beldaVan.Core.Support.PropertyDefinition("cURL"))
        Me.Properties.Add("AutoActivate", New beldaVan.Core.Support.PropertyDefinition("AutoActivate"))
    End Sub
    
#End Region

#Region " IConvertible "

    ''' <summary>
    ''' Object tells Convert that this type has no primitive form, so Convert.ToInt32 and the like
    ''' applied to a CustomCells instance call the matching method here.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
    Return TypeCode.Object
    End Function 'GetTypeCode

    ''' <summary>
    ''' True only for a positive ID: 5 gives True, while 0 and any negative ID give False. The
    ''' provider is ignored here and in every conversion that follows.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
    If (Me._IDCustomCells > 0) Then Return True Else Return False
    End Function 'ToBoolean

  ''' <summary>
  ''' Convert.ToByte throws OverflowException outside 0 to 255, so ID 42 gives 42 while ID 300
  ''' fails.
  ''' </summary>
  Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
    Return Convert.ToByte(Me._IDCustomCells)
  End Function 'ToByte

  ''' <summary>
  ''' Convert.ToChar maps the ID to the character with that code and throws OverflowException for a
  ''' negative ID or one above 65535.
  ''' </summary>
  Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
    Return Convert.ToChar(Me._IDCustomCells)
  End Function 'ToChar

  ''' <summary>
  ''' The only conversion not based on the ID: it returns LastUpdated unchanged.
  ''' </summary>
  Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return Me._LastUpdated
  End Function 'ToDateTime

  ''' <summary>
  ''' Widening conversion: every Integer ID fits in a Decimal exactly.
  ''' </summary>
  Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
    Return Convert.ToDecimal(Me._IDCustomCells)
  End Function 'ToDecimal

  ''' <summary>
  ''' Widening as well; a Double holds every Integer exactly, so no rounding occurs.
  ''' </summary>
  Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
    Return Convert.ToDouble(Me._IDCustomCells)
  End Function 'ToDouble

  ''' <summary>
  ''' Int16 holds -32768 to 32767, so ID 40000 throws OverflowException.
  ''' </summary>
  Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
    Return Convert.ToInt16(Me._IDCustomCells)
  End Function 'ToInt16

  ''' <summary>
  ''' Returns the ID as it is; this conversion cannot fail.
  ''' </summary>
  Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return Me._IDCustomCells
  End Function 'ToInt32

  ''' <summary>
  ''' Widening to Long, so every ID converts without error.
  ''' </summary>
  Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
    Return Convert.ToInt64(Me._IDCustomCells)
  End Function 'ToInt64

  ''' <summary>
  ''' SByte holds -128 to 127, so ID 200 throws OverflowException.
  ''' </summary>
  Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
    Return Convert.ToSByte(Me._IDCustomCells)
  End Function 'ToSByte

  ''' <summary>
  ''' Single holds integers exactly only up to 2^24 = 16777216, so larger IDs can come back rounded.
  ''' </summary>
  Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
    Return Convert.ToSingle(Me._IDCustomCells)
  End Function 'ToSingle

  ''' <summary>
  ''' Shadows hides the inherited ToString overloads by name; this one returns the ID as text, so ID
  ''' 42 gives "42".
  ''' </summary>
  Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
    Return Convert.ToString(Me._IDCustomCells)
  End Function 'ToString

  ''' <summary>
  ''' Convert.ChangeType converts the ID to the requested type: String gives the ID's text and Int64
  ''' a widened number, while a type Int32 cannot convert to, such as DateTime, throws
  ''' InvalidCastException.
  ''' </summary>
  Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
    Return Convert.ChangeType(Me._IDCustomCells, conversionType)
  End Function 'ToType

  ''' <summary>
  ''' Unsigned targets throw OverflowException for any negative ID such as -1; UInt16 also fails
  ''' above 65535.
  ''' </summary>
  Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
    Return Convert.ToUInt16(Me._IDCustomCells)
  End Function 'ToUInt16

  ''' <summary>
  ''' UInteger covers every non-negative Integer, so only negative IDs fail here.
  ''' </summary>
  Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
    Return Convert.ToUInt32(Me._IDCustomCells)
  End Function 'ToUInt32

  ''' <summary>
  ''' As with UInteger, only negative IDs overflow.
  ''' </summary>
  Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
    Return Convert.ToUInt64(Me._IDCustomCells)
  End Function 'ToUInt64

#End Region

#Region " Properties "

    ''' <summary>
    ''' Overrides the base ID so the shared key is stored in _IDCustomCells. XmlIgnore and
    ''' Browsable(False) keep it out of XML and property grids, where IDCustomCells carries the same
    ''' value.
    ''' </summary>
    <XmlIgnore(), _
     System.ComponentModel.Browsable(False)> _
    Public Overloads Overrides Property [ID]() As Integer
        Get
            Return Me._IDCustomCells
        End Get
        Set(ByVal Value As Integer)
            ' The setter pattern that every value property shares: an unchanged value does
            ' nothing. Otherwise PropertyChange receives the property name, new value, old value
            ' and a handled flag, and only if handled is still False afterwards is the record
            ' marked dirty, the field updated and Validate run.
            If (Value <> Me._IDCustomCells) Then
                Dim handled As Boolean = False
                ' The old value is read while the field still holds it, so PropertyChange sees
                ' both values before anything changes.
                PropertyChange(Me, "IDCustomCells", Value, Me._IDCustomCells, handled)
                If (handled = False) Then
                    ' Dirty flag and field change only together on this path, so a handled change
                    ' leaves both the field and the dirty state untouched.
                    _IsDirty = True
                    Me._IDCustomCells = Value
                    Validate()
                End If
            End If
        End Set
    End Property

  ''' <summary>
  ''' Serialized as the IDCustomCells XML attribute; the getter reads the field directly and the
  ''' setter delegates to ID, so XML deserialization and code assignment share one notification and
  ''' dirty-tracking path.
  ''' </summary>
  <System.ComponentModel.DescriptionAttribute("The unique id assigned to the record"), _
   XmlAttribute("IDCustomCells")> _
  Public Property IDCustomCells() As Integer
        Get
            Return Me._IDCustomCells
        End Get
        Set(ByVal Value As Integer)
            ' Delegating keeps one copy of the setter logic, and the notification name is
            ' IDCustomCells either way.
            Me.ID = Value
        End Set
    End Property 'IDCustomCells

    <XmlAttribute("CustomTablesID"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property CustomTablesID() As Integer
        Get
            Return Me._CustomTablesID
        End Get
        Set(ByVal Value As Integer)
            ' Integer comparison, so assigning the current value again raises no notification and
            ' leaves the dirty flag alone.
            If (Value <> Me._CustomTablesID) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "CustomTablesID", Value, Me._CustomTablesID, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._CustomTablesID = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'CustomTablesID

    <XmlAttribute("CustomRowsID"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property CustomRowsID() As Integer
        Get
            Return Me._CustomRowsID
        End Get
        Set(ByVal Value As Integer)
            ' Like the other ID-like properties, any Integer is stored, including 0 and negatives;
            ' nothing here checks that the value refers to anything.
            If (Value <> Me._CustomRowsID) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "CustomRowsID", Value, Me._CustomRowsID, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._CustomRowsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'CustomRowsID

    <XmlAttribute("Title"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property Title() As String
        Get
            Return Me._Title
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so replacing an empty Title
            ' with Nothing, or the reverse, counts as no change and the field keeps its old value.
            If (Value <> Me._Title) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "Title", Value, Me._Title, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._Title = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'Title

    <XmlAttribute("Tooltip"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property Tooltip() As String
        Get
            Return Me._Tooltip
        End Get
        Set(ByVal Value As String)
            ' Same text comparison as Title: only a different string fires PropertyChange, and
            ' Nothing against an empty tooltip is no change.
            If (Value <> Me._Tooltip) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "Tooltip", Value, Me._Tooltip, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._Tooltip = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'Tooltip

    <XmlAttribute("Align"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property Align() As Integer
        Get
            Return Me._Align
        End Get
        Set(ByVal Value As Integer)
            ' No range check: any Integer, negatives included, is stored once PropertyChange
            ' leaves it unhandled.
            If (Value <> Me._Align) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "Align", Value, Me._Align, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._Align = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'Align

    <XmlAttribute("vAlign"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property vAlign() As Integer
        Get
            Return Me._vAlign
        End Get
        Set(ByVal Value As Integer)
            ' Stored as a raw Integer; this class assigns the numbers no meaning and does not
            ' compare them with Align.
            If (Value <> Me._vAlign) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "vAlign", Value, Me._vAlign, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._vAlign = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'vAlign

    <XmlAttribute("rowSpan"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property rowSpan() As Integer
        Get
            Return Me._rowSpan
        End Get
        Set(ByVal Value As Integer)
            ' A span of 0, the field default, is accepted like any other value.
            If (Value <> Me._rowSpan) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "rowSpan", Value, Me._rowSpan, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._rowSpan = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'rowSpan

    <XmlAttribute("cellSpan"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellSpan() As Integer
        Get
            Return Me._cellSpan
        End Get
        Set(ByVal Value As Integer)
            ' Independent of rowSpan; nothing in this class relates the two spans.
            If (Value <> Me._cellSpan) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellSpan", Value, Me._cellSpan, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellSpan = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellSpan

    <XmlAttribute("xWidth"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property xWidth() As String
        Get
            Return Me._xWidth
        End Get
        Set(ByVal Value As String)
            ' Any text is kept as given, with no parsing into a number, so the size format is
            ' entirely the caller's.
            If (Value <> Me._xWidth) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "xWidth", Value, Me._xWidth, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._xWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'xWidth

    <XmlAttribute("xHeight"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property xHeight() As String
        Get
            Return Me._xHeight
        End Get
        Set(ByVal Value As String)
            ' Kept as unparsed text like xWidth, and the two are never checked against each other.
            If (Value <> Me._xHeight) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "xHeight", Value, Me._xHeight, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._xHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'xHeight

    <XmlAttribute("NoWrap"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property NoWrap() As Boolean
        Get
            Return Me._NoWrap
        End Get
        Set(ByVal Value As Boolean)
            ' Boolean change test: only a flip from False to True, or back, fires PropertyChange.
            If (Value <> Me._NoWrap) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "NoWrap", Value, Me._NoWrap, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._NoWrap = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'NoWrap

    <XmlAttribute("BorderColor"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property BorderColor() As String
        Get
            Return Me._BorderColor
        End Get
        Set(ByVal Value As String)
            ' Colour values are plain strings, never parsed, and Validate does not look at them.
            If (Value <> Me._BorderColor) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "BorderColor", Value, Me._BorderColor, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._BorderColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'BorderColor

    <XmlAttribute("BorderlColor"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property BorderlColor() As String
        Get
            Return Me._BorderlColor
        End Get
        Set(ByVal Value As String)
            ' Stored independently of BorderColor and BorderdColor; setting one of the three never
            ' touches the others.
            If (Value <> Me._BorderlColor) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "BorderlColor", Value, Me._BorderlColor, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._BorderlColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'BorderlColor

    <XmlAttribute("BorderdColor"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property BorderdColor() As String
        Get
            Return Me._BorderdColor
        End Get
        Set(ByVal Value As String)
            ' Independent of the other two border colours, with the same Nothing-equals-empty
            ' change test.
            If (Value <> Me._BorderdColor) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "BorderdColor", Value, Me._BorderdColor, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._BorderdColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'BorderdColor

    <XmlAttribute("BGColor"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property BGColor() As String
        Get
            Return Me._BGColor
        End Get
        Set(ByVal Value As String)
            ' A plain string like the border colours; an empty value is kept as empty text rather
            ' than replaced by a default.
            If (Value <> Me._BGColor) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "BGColor", Value, Me._BGColor, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._BGColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'BGColor

    <XmlAttribute("UsePicture"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property UsePicture() As Boolean
        Get
            Return Me._UsePicture
        End Get
        Set(ByVal Value As Boolean)
            ' Stored independently of bgImage and cellImage; nothing in this class links the flag
            ' to those paths.
            If (Value <> Me._UsePicture) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "UsePicture", Value, Me._UsePicture, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._UsePicture = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'UsePicture

    <XmlAttribute("bgImage"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property bgImage() As String
        Get
            Return Me._bgImage
        End Get
        Set(ByVal Value As String)
            ' Nothing and "" compare equal here too, so clearing an already empty path is a no-op.
            If (Value <> Me._bgImage) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "bgImage", Value, Me._bgImage, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._bgImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'bgImage

    <XmlAttribute("cellImage"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellImage() As String
        Get
            Return Me._cellImage
        End Get
        Set(ByVal Value As String)
            ' Kept separate from bgImage; both may hold paths at the same time.
            If (Value <> Me._cellImage) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellImage", Value, Me._cellImage, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellImage

    <XmlAttribute("cellHeader"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellHeader() As Boolean
        Get
            Return Me._cellHeader
        End Get
        Set(ByVal Value As Boolean)
            ' Starts False like every Boolean field, so only setting True raises the first
            ' notification.
            If (Value <> Me._cellHeader) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellHeader", Value, Me._cellHeader, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellHeader = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellHeader

    <XmlAttribute("cellType"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellType() As Integer
        Get
            Return Me._cellType
        End Get
        Set(ByVal Value As Integer)
            ' Integer stored as given; no lookup or range check happens here.
            If (Value <> Me._cellType) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellType", Value, Me._cellType, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellType = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellType

    <XmlAttribute("cellItemID"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellItemID() As Integer
        Get
            Return Me._cellItemID
        End Get
        Set(ByVal Value As Integer)
            ' FromPropertyBag supplies this through RawValue.ToInt32, while direct callers pass an
            ' Integer that the setter accepts as is.
            If (Value <> Me._cellItemID) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellItemID", Value, Me._cellItemID, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellItemID

    <XmlAttribute("cellCSS"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellCSS() As String
        Get
            Return Me._cellCSS
        End Get
        Set(ByVal Value As String)
            ' The class text is stored verbatim; several names in one string are not split or
            ' checked.
            If (Value <> Me._cellCSS) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellCSS", Value, Me._cellCSS, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellCSS = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellCSS

    <XmlAttribute("cellHighlight"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cellHighlight() As Boolean
        Get
            Return Me._cellHighlight
        End Get
        Set(ByVal Value As Boolean)
            ' Same Boolean flip test as the other flags.
            If (Value <> Me._cellHighlight) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cellHighlight", Value, Me._cellHighlight, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cellHighlight = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cellHighlight

    <XmlAttribute("Sort"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property Sort() As Integer
        Get
            Return Me._Sort
        End Get
        Set(ByVal Value As Integer)
            ' Sort values are not renumbered or checked for duplicates, so two cells may hold the
            ' same Sort.
            If (Value <> Me._Sort) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "Sort", Value, Me._Sort, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._Sort = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'Sort

    <XmlAttribute("LastUpdated"), _
    System.ComponentModel.DescriptionAttribute("The last time the record was updated")> _
    Public Property LastUpdated() As DateTime
        Get
            Return Me._LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime comparison is exact to the tick, so a value differing by a fraction of a
            ' second still counts as a change; setting other properties never updates this field.
            If (Value <> Me._LastUpdated) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, Me._LastUpdated, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'LastUpdated

    <XmlAttribute("Internal"), _
    System.ComponentModel.DescriptionAttribute("")> _
    Public Property Internal() As Boolean
        Get
            Return Me._Internal
        End Get
        Set(ByVal Value As Boolean)
            ' A flag like the others; nothing in this class reads it to change how cURL or TabID
            ' are stored.
            If (Value <> Me._Internal) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "Internal", Value, Me._Internal, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._Internal = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'Internal

    <XmlAttribute("TabID"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property TabID() As Integer
        Get
            Return Me._TabID
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted and 0 is the default; FromPropertyBag fills it through
            ' RawValue.ToInt32.
            If (Value <> Me._TabID) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "TabID", Value, Me._TabID, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._TabID = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'TabID

    <XmlAttribute("ElementsID"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property ElementsID() As Integer
        Get
            Return Me._ElementsID
        End Get
        Set(ByVal Value As Integer)
            ' Stored without any lookup; FromPropertyBag also reads it through RawValue.ToInt32.
            If (Value <> Me._ElementsID) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "ElementsID", Value, Me._ElementsID, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._ElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'ElementsID

    <XmlAttribute("PortalID"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property PortalID() As Integer
        Get
            Return Me._PortalID
        End Get
        Set(ByVal Value As Integer)
            ' Same pattern as TabID: an unchecked Integer, read through RawValue.ToInt32 by
            ' FromPropertyBag.
            If (Value <> Me._PortalID) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "PortalID", Value, Me._PortalID, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._PortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'PortalID

    <XmlAttribute("AppendVars"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property AppendVars() As String
        Get
            Return Me._AppendVars
        End Get
        Set(ByVal Value As String)
            ' The text is stored as given, with no encoding or parsing.
            If (Value <> Me._AppendVars) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "AppendVars", Value, Me._AppendVars, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._AppendVars = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'AppendVars

    <XmlAttribute("cURL"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property cURL() As String
        Get
            Return Me._cURL
        End Get
        Set(ByVal Value As String)
            ' Stored verbatim like AppendVars; this class never joins the two strings.
            If (Value <> Me._cURL) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "cURL", Value, Me._cURL, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._cURL = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'cURL

    <XmlAttribute("AutoActivate"), _
      System.ComponentModel.DescriptionAttribute("")> _
    Public Property AutoActivate() As Boolean
        Get
            Return Me._AutoActivate
        End Get
        Set(ByVal Value As Boolean)
            ' Last field in every list; a new field added after it must also be added in the same
            ' position in CreateDataset, the bag builders and Fill's parameter order.
            If (Value <> Me._AutoActivate) Then
                Dim handled As Boolean = False
                PropertyChange(Me, "AutoActivate", Value, Me._AutoActivate, handled)
                If (handled = False) Then
                    _IsDirty = True
                    Me._AutoActivate = Value
                    Validate()
                End If
            End If
        End Set
    End Property 'AutoActivate

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Shadows replaces the inherited ToString by name and returns the ID's text, for example
        ''' "42"; a call through an Object-typed variable still reaches the inherited
        ''' implementation, because Shadows hides rather than overrides.
        ''' </summary>
        Public Shadows Function ToString() As String
            Return Me._IDCustomCells.ToString
        End Function

        ''' <summary>
        ''' Two records are equal when they have exactly the same runtime type and the same
        ''' IDCustomCells, whatever their other fields hold; two new records that both still have ID
        ''' 0 are therefore equal, and a CustomCells never equals an instance of a derived type.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' OrElse stops before GetType is called on a Nothing obj.
            If (obj Is Nothing) OrElse (Not (Me.GetType Is obj.GetType)) Then
                Return False
            End If
            ' The cast cannot fail here, because the runtime type has already been checked.
            Return CType(obj, CustomCells).IDCustomCells = Me.IDCustomCells
        End Function 'Equals


#End Region

End Class
End Namespace
