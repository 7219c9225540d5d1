' Holds one update-log record of seven values and moves it between private fields, a DataSet
' table, property bags for display and editing, and IConvertible conversions. Each public setter
' passes a change through the inherited PropertyChange with a cancel flag. Only if the change is
' not vetoed does the setter mark the record dirty and rerun Validate. Fill, the constructors and
' the bulk loaders write the fields directly and skip both steps. CreateDataset defines the table
' layout that ToDataSet and FromDataSet use, and CreatePropertyBag and CreatePreviewBag define the
' bag layout that the bag methods fill or read. The bag builders take titles, categories and
' descriptions from the entries LoadProperties registers, so the seven column names must match in
' every method.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Transport
''' <summary>
''' XML serialization writes the record under a root element named UpdateLog, with each value as an
''' attribute. ID is excluded from XML, so the key appears only once, as IDUpdateLog.
''' </summary>
<Serializable(), XmlRootAttribute("UpdateLog")> Public Class UpdateLog
    Inherits Base
    Implements IConvertible

    ''' <summary>
    ''' Backs both ID and IDUpdateLog. Equals, both ToString members and every IConvertible
    ''' conversion except ToDateTime and GetTypeCode read this value.
    ''' </summary>
    Private _IDUpdateLog As Integer = 0
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' Starts at the fixed date literal shown until a constructor, Fill, a setter or a loader
    ''' replaces it.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    Private _ConfigTablesID As Integer = 0
    Private _IDValue As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Takes the clock time at the moment the instance is created, so a record made with a
    ''' parameterless constructor carries that moment rather than a stored value. ToDateTime returns
    ''' this field.
    ''' </summary>
    Private _LastUpdated As Date = Now

    ''' <summary>
    ''' Sets _Valid without checking any field, so a record counts as valid whatever its values.
    ''' Constructors, Fill and every accepted setter change call it last.
    ''' </summary>
    Public Overrides Sub Validate()

        _Valid = True

    End Sub
    Public Sub New()
        MyBase.New("UpdateLog")
  
        Validate()
    End Sub

    ''' <summary>
    ''' Only the inherited Cache reference is set here; the seven values keep their defaults.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("UpdateLog")
        Cache = aCache
  
        Validate()
    End Sub

    ''' <summary>
    ''' Assigns all seven values straight to the fields, so no PropertyChange notification is raised
    ''' and the record is not marked dirty.
    ''' </summary>
    Public Sub New(ByVal IDUpdateLog As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
        MyBase.New("UpdateLog")

        _IDUpdateLog = IDUpdateLog
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _ConfigTablesID = ConfigTablesID
        _IDValue = IDValue
        _Release = Release
        _LastUpdated = LastUpdated
        Validate()
    End Sub

    ''' <summary>
    ''' Does the same work as the seven-argument constructor on an existing instance. FromDataSet
    ''' uses it for each row, so records loaded that way start without a dirty mark or any change
    ''' notification.
    ''' </summary>
    Public Sub Fill(ByVal IDUpdateLog As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)

        _IDUpdateLog = IDUpdateLog
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _ConfigTablesID = ConfigTablesID
        _IDValue = IDValue
        _Release = Release
        _LastUpdated = LastUpdated
        Validate()
    End Sub

    ''' <summary>
    ''' Returns the id as text, so an id of 42 gives "42". Because the member is Shadows, a call
    ''' through an Object or Base reference reaches the inherited ToString instead.
    ''' </summary>
    Public Shadows Function ToString() As String
        Return _IDUpdateLog.ToString
    End Function

    ''' <summary>
    ''' Equality depends on the id alone and on an exact runtime type match. Two records with id 7
    ''' but different dates are equal, and an instance of a derived type never equals a plain
    ''' UpdateLog.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If
        Return (CType(obj, UpdateLog).IDUpdateLog = IDUpdateLog)
    End Function

    ' The unique id assigned to the record
    <XmlIgnore(), Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            Return (_IDUpdateLog)
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value already held skips the notification and leaves the dirty flag
            ' unchanged.
            If Not (Value = _IDUpdateLog) Then
                Dim cancel As Boolean = False
                ' PropertyChange receives the new value, the old value and the cancel flag by
                ' reference, so a handler can veto the change. The field still holds the old value
                ' while handlers run.
                Me.PropertyChange(Me, "IDUpdateLog", Value, _IDUpdateLog, cancel)
                If Not (cancel) Then
                    _IsDirty = True
                    _IDUpdateLog = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ' The unique id assigned to the record
    <Description("The unique id assigned to the record"), XmlAttribute("IDUpdateLog")> _
    Public Property [IDUpdateLog]() As Integer
        Get
            Return (_IDUpdateLog)
        End Get
        Set(ByVal Value As Integer)
            ' Delegates to ID so that both property names share one notification path, reported
            ' under the name "IDUpdateLog".
            Me.ID = Value
        End Set
    End Property

    <Description(""), _
    XmlAttribute("CreatedByUsersID")> _
    Public Property CreatedByUsersID() As Integer
        Get
            Return (_CreatedByUsersID)
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _CreatedByUsersID) Then
                Dim cancel As Boolean = False
                ' Follows the same veto, dirty and Validate sequence as ID, under this property's
                ' name. The remaining setters repeat the pattern with their own names.
                Me.PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                If Not (cancel) Then
                    _IsDirty = True
                    _CreatedByUsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedDate"), Description("")> _
    Public Property CreatedDate() As Date
        Get
            Return (_CreatedDate)
        End Get
        Set(ByVal Value As Date)
            ' Date equality compares the exact instant, so only a value that differs in any part
            ' counts as a change.
            If Not (Value = _CreatedDate) Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                If Not (cancel) Then
                    _IsDirty = True
                    _CreatedDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ConfigTablesID"), Description("")> _
    Public Property ConfigTablesID() As Integer
        Get
            Return (_ConfigTablesID)
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _ConfigTablesID) Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ConfigTablesID", Value, _ConfigTablesID, cancel)
                If Not (cancel) Then
                    _IsDirty = True
                    _ConfigTablesID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("IDValue"), Description("")> _
    Public Property IDValue() As Integer
        Get
            Return (_IDValue)
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _IDValue) Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "IDValue", Value, _IDValue, cancel)
                If Not (cancel) Then
                    _IsDirty = True
                    _IDValue = Value
                    Validate()
                End If
            End If
        End Set
    End Property

  <XmlAttribute("Release"), Description("")> _
  Public Property Release() As Integer
    Get
      Return (_Release)
    End Get
    Set(ByVal Value As Integer)
      If Not (Value = _Release) Then
        Dim cancel As Boolean = False
        Me.PropertyChange(Me, "Release", Value, _Release, cancel)
        If Not (cancel) Then
          _IsDirty = True
          _Release = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ' The last time the record was updated
    <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
    Public Property LastUpdated() As Date
        Get
            Return (_LastUpdated)
        End Get
        Set(ByVal Value As Date)
            ' No other setter touches this value. Changing, for example, CreatedByUsersID leaves
            ' LastUpdated as it was unless the caller sets it too.
            If Not (Value = _LastUpdated) Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                If Not (cancel) Then
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' With no array, the method builds one row from this instance's fields. With an array, it
    ''' builds one row per element from that element's public properties and ignores this instance.
    ''' An empty array yields the table with no rows. The method returns Nothing when CreateDataset
    ''' reports failure or when an exception is handled without being thrown.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objUpdateLog() As UpdateLog = Nothing) As DataSet
        Dim dsUpdateLog As DataSet
        Dim dr As DataRow
        Try
            ' CreateDataset builds dsUpdateLog through its by-reference argument and also reports
            ' success. The table is filled only when it returns True.
            If CreateDataset(dsUpdateLog) Then
                If objUpdateLog Is Nothing Then
                    dr = dsUpdateLog.Tables("UpdateLog").NewRow()
                    dr("IDUpdateLog") = _IDUpdateLog
                    dr("CreatedByUsersID") = _CreatedByUsersID
                    dr("CreatedDate") = _CreatedDate
                    dr("ConfigTablesID") = _ConfigTablesID
                    dr("IDValue") = _IDValue
      dr("Release") = _Release
      dr("LastUpdated") = _LastUpdated
      ' Rows.Add enforces the primary key on IDUpdateLog.
      dsUpdateLog.Tables("UpdateLog").Rows.Add(dr)
    Else
      For Each uUpdateLog As UpdateLog In objUpdateLog
        dr = dsUpdateLog.Tables("UpdateLog").NewRow()
        dr("IDUpdateLog") = uUpdateLog.ID
        dr("CreatedByUsersID") = uUpdateLog.CreatedByUsersID
        dr("CreatedDate") = uUpdateLog.CreatedDate
        dr("ConfigTablesID") = uUpdateLog.ConfigTablesID
        dr("IDValue") = uUpdateLog.IDValue
        dr("Release") = uUpdateLog.Release
        dr("LastUpdated") = uUpdateLog.LastUpdated
        ' If two elements share an id, the second Rows.Add raises a ConstraintException. The Catch
        ' block below handles it, so the call yields no dataset.
        dsUpdateLog.Tables("UpdateLog").Rows.Add(dr)
      Next
    End If
    Return dsUpdateLog
    End If
  Catch ex As Exception
    ' Every method in this class handles errors the same way. When ThrowErrors is set, the
    ' exception goes to RaiseError. Otherwise it is published through the Exception Management
    ' Application Block and the method continues to its failure return value.
    If ThrowErrors Then
      RaiseError(Me, ex)
    Else
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
    End If
  End Try
  Return Nothing
  End Function

  ''' <summary>
  ''' Reads the table at TableIndex. Passing any array, even an empty one, selects array mode; its
  ''' contents are discarded and it is resized to the row count. With no array, only the first row
  ''' is copied into this instance.
  ''' </summary>
  Public Overloads Function FromDataSet(ByRef dsUpdateLog As DataSet, Optional ByRef objUpdateLog() As UpdateLog = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
    ' A missing dataset returns False before any field or array is touched.
    If dsUpdateLog Is Nothing Then Return False
    Dim ret As Boolean = True
    Try
      Dim drv As DataRowView
            Dim dv As DataView = New DataView(dsUpdateLog.Tables(TableIndex))
            If dv.Count > 0 Then
                Dim i As Integer = 0
                If objUpdateLog Is Nothing Then
                    drv = dv(0)
                    ' Writes the fields directly, so no notification, dirty mark or Validate
                    ' happens here. A DBNull in a column makes CType throw an
                    ' InvalidCastException, and fields already assigned keep their new values. For
                    ' example, a null CreatedDate leaves the id and CreatedByUsersID updated and
                    ' returns False.
                    _IDUpdateLog = CType(drv("IDUpdateLog"), Integer)
                    _CreatedByUsersID = CType(drv("CreatedByUsersID"), Integer)
                    _CreatedDate = CType(drv("CreatedDate"), Date)
                    _ConfigTablesID = CType(drv("ConfigTablesID"), Integer)
                    _IDValue = CType(drv("IDValue"), Integer)
        _Release = CType(drv("Release"), Integer)
        _LastUpdated = CType(drv("LastUpdated"), Date)
      Else
        ' ReDim takes an upper bound, so three rows give an array with indices 0 to 2.
        ReDim objUpdateLog(dv.Count - 1)
        For Each drv In dv
          objUpdateLog(i) = New UpdateLog
          objUpdateLog(i).Fill(CType(drv("IDUpdateLog"), Integer), CType(drv("CreatedByUsersID"), Integer), CType(drv("CreatedDate"), Date), CType(drv("ConfigTablesID"), Integer), CType(drv("IDValue"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
          i += 1
        Next
      End If
    Else
      ' For an empty table, the caller's array is reset to Nothing through the by-reference
      ' argument and False is returned. In single-record mode, the fields stay untouched.
      objUpdateLog = Nothing
      ret = False
    End If
  Catch ex As Exception
    If ThrowErrors Then
      RaiseError(Me, ex)
    Else
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
    End If
    ret = False
  End Try
  Return ret
  End Function

  ''' <summary>
  ''' Always replaces dsUpdateLog with a new DataSet holding one table named UpdateLog. Returns
  ''' False only when an exception was handled.
  ''' </summary>
  Public Function CreateDataset(ByRef dsUpdateLog As Dataset) As Boolean
    Dim ret As Boolean = True
    Try
      dsUpdateLog = New DataSet
      With dsUpdateLog.Tables.Add("UpdateLog")
        ' In VB, pk(0) declares a one-element array, which holds the single key column.
        Dim pk(0) As DataColumn
                ' These column names must match the strings read and written by ToDataSet,
                ' FromDataSet and the bag methods.
                pk(0) = .Columns.Add("IDUpdateLog", Type.GetType("System.Int32"))
                .Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                .Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                .Columns.Add("ConfigTablesID", Type.GetType("System.Int32"))
                .Columns.Add("IDValue", Type.GetType("System.Int32"))
        .Columns.Add("Release", Type.GetType("System.Int32"))
        .Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
        .PrimaryKey = pk
      End With
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
      End If
      ret = False
    End Try
    Return ret
  End Function

  Public Overloads Function ToPropertyBag(Optional ByRef objUpdateLog As UpdateLog = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Dim pbBag As beldaVan.Core.Support.PropertyBag

    Try
      ' CreatePropertyBag fills pbBag by reference and returns the same bag, so a Nothing result
      ' means the layout could not be built.
      If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      ' With no object, values come from this instance's fields. Otherwise they come from the
      ' given record's public properties.
      If objUpdateLog Is Nothing Then
        pbBag.Properties("IDUpdateLog").InitializeValues(_IDUpdateLog)
                pbBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                pbBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                pbBag.Properties("ConfigTablesID").InitializeValues(_ConfigTablesID)
                pbBag.Properties("IDValue").InitializeValues(_IDValue)
        pbBag.Properties("Release").InitializeValues(_Release)
        pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
      Else
        pbBag.Properties("IDUpdateLog").InitializeValues(objUpdateLog.IDUpdateLog)
        pbBag.Properties("CreatedByUsersID").InitializeValues(objUpdateLog.CreatedByUsersID)
        pbBag.Properties("CreatedDate").InitializeValues(objUpdateLog.CreatedDate)
        pbBag.Properties("ConfigTablesID").InitializeValues(objUpdateLog.ConfigTablesID)
        pbBag.Properties("IDValue").InitializeValues(objUpdateLog.IDValue)
        pbBag.Properties("Release").InitializeValues(objUpdateLog.Release)
        pbBag.Properties("LastUpdated").InitializeValues(objUpdateLog.LastUpdated)
      End If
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

  Public Overloads Function ToPropertyBag(ByRef dsUpdateLog As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = nothing, Optional ByVal DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag
    ' Without a dataset, the result is a bag with the layout but no values, IDUpdateLog as its
    ' default property and no display property. The caller's DefaultProperty and DisplayProperty
    ' are not used on this path.
    If dsUpdateLog Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
        Dim pbBag As beldaVan.Core.Support.PropertyBag
    Try
      If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      Dim drv As DataRowView
            Dim dv As DataView = New DataView(dsUpdateLog.Tables(TableIndex))
            ' A RowIndex at or beyond the row count returns the layout with no values instead of
            ' failing. With two rows, RowIndex 2 gives an empty bag.
            If dv.Count > RowIndex Then
                drv = dv(RowIndex)
                ' Column values are passed as stored, so a DBNull reaches InitializeValues
                ' unchanged.
                pbBag.Properties("IDUpdateLog").InitializeValues(drv("IDUpdateLog"))
                pbBag.Properties("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                pbBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
                pbBag.Properties("ConfigTablesID").InitializeValues(drv("ConfigTablesID"))
                pbBag.Properties("IDValue").InitializeValues(drv("IDValue"))
        pbBag.Properties("Release").InitializeValues(drv("Release"))
        pbBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
      End If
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
  ''' Works like the dataset overload of ToPropertyBag, except that the layout comes from
  ''' CreatePreviewBag with IsReadOnly set to True.
  ''' </summary>
  Public Overloads Function ToPreviewBag(ByRef dsUpdateLog As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = nothing, Optional ByVal DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag
    ' Without a dataset, the bag comes from CreatePropertyBag, so this path does not set
    ' IsReadOnly on it.
    If dsUpdateLog Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
        Dim pbBag As beldaVan.Core.Support.PropertyBag
    Try
      If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
      Dim drv As DataRowView
            Dim dv As DataView = New DataView(dsUpdateLog.Tables(TableIndex))
            If dv.Count > RowIndex Then
                drv = dv(RowIndex)
                pbBag.Properties("IDUpdateLog").InitializeValues(drv("IDUpdateLog"))
                pbBag.Properties("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                pbBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
                pbBag.Properties("ConfigTablesID").InitializeValues(drv("ConfigTablesID"))
                pbBag.Properties("IDValue").InitializeValues(drv("IDValue"))
        pbBag.Properties("Release").InitializeValues(drv("Release"))
        pbBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
      End If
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
    ''' Builds one read-only preview bag per row. Each bag is stored as a Hashtable key, and its
    ''' value is either the row id or a replacement taken from aHash.
    ''' </summary>
    Public Overloads Function ToPreviewBags(ByRef dsUpdateLog As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = nothing, Optional ByVal DisplayProperty As String = nothing) As Hashtable
    Dim colBags As New HashTable
    ' A missing dataset yields an empty Hashtable, not Nothing.
    If dsUpdateLog Is Nothing Then Return colBags
    Try
      Dim dvUpdateLog As DataView = new DataView(dsUpdateLog.Tables(TableIndex))
      For Each drv As DataRowView In dvUpdateLog
        Dim pbBag As beldaVan.Core.Support.PropertyBag
        ' If a bag cannot be built, the method returns Nothing, and bags made for earlier rows are
        ' dropped.
        If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pbBag.Properties("IDUpdateLog").InitializeValues(drv("IDUpdateLog"))
                pbBag.Properties("CreatedByUsersID").InitializeValues(drv("CreatedByUsersID"))
                pbBag.Properties("CreatedDate").InitializeValues(drv("CreatedDate"))
                pbBag.Properties("ConfigTablesID").InitializeValues(drv("ConfigTablesID"))
                pbBag.Properties("IDValue").InitializeValues(drv("IDValue"))
        pbBag.Properties("Release").InitializeValues(drv("Release"))
        pbBag.Properties("LastUpdated").InitializeValues(drv("LastUpdated"))
        ' The lookup uses the id as text. A row with id 42 checks for the key "42". If that key is
        ' present, the stored value is that entry's value; otherwise it is the raw id.
        If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drv("IDUpdateLog"), String)) Then
          colBags.Add(pbBag, aHash(CType(drv("IDUpdateLog"), String)).value)
        Else
                    colBags.Add(pbBag, drv("IDUpdateLog"))
        End If
      Next
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
      End If
      ' After a handled exception, the caller gets a new empty Hashtable rather than the rows
      ' gathered so far.
      colBags = New HashTable
    End Try
    Return colBags
  End Function

  Public Overloads Function FromPropertyBag(ByRef pbUpdateLog As beldaVan.Core.Support.PropertyBag, Optional ByRef objUpdateLog As UpdateLog = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbUpdateLog Is Nothing Then Return false
        Dim ret As Boolean = true
    Try
      ' When CreateIfNothing is True and no record was given, a new UpdateLog receives the values
      ' and is handed back through the by-reference argument, leaving this instance unchanged.
      ' VB's And evaluates both sides here.
      If CreateIfNothing And objUpdateLog is Nothing then objUpdateLog = new UpdateLog
      If objUpdateLog Is Nothing Then
                ' Direct field writes, so no notification, dirty mark or Validate occurs on this
                ' instance.
                _IDUpdateLog = CType(pbUpdateLog.Properties("IDUpdateLog").Value, Integer)
                ' CreatedByUsersID and ConfigTablesID are read through RawValue.ToInt32, while the
                ' other values use Value.
                _CreatedByUsersID = CType(pbUpdateLog.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                _CreatedDate = CType(pbUpdateLog.Properties("CreatedDate").Value, Date)
                _ConfigTablesID = CType(pbUpdateLog.Properties("ConfigTablesID").RawValue.ToInt32, Integer)
                _IDValue = CType(pbUpdateLog.Properties("IDValue").Value, Integer)
        _Release = CType(pbUpdateLog.Properties("Release").Value, Integer)
        _LastUpdated = CType(pbUpdateLog.Properties("LastUpdated").Value, Date)
      Else
                ' These writes go through the setters. Each changed value can be vetoed by
                ' PropertyChange, and a vetoed value silently stays as it was. Accepted values
                ' mark the target record dirty.
                objUpdateLog.IDUpdateLog = CType(pbUpdateLog.Properties("IDUpdateLog").Value, Integer)
                objUpdateLog.CreatedByUsersID = CType(pbUpdateLog.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                objUpdateLog.CreatedDate = CType(pbUpdateLog.Properties("CreatedDate").Value, Date)
                objUpdateLog.ConfigTablesID = CType(pbUpdateLog.Properties("ConfigTablesID").RawValue.ToInt32, Integer)
                objUpdateLog.IDValue = CType(pbUpdateLog.Properties("IDValue").Value, Integer)
        objUpdateLog.Release = CType(pbUpdateLog.Properties("Release").Value, Integer)
        objUpdateLog.LastUpdated = CType(pbUpdateLog.Properties("LastUpdated").Value, Date)
      End If
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
      End If
      ' A failure partway through leaves the values already written in place and returns False.
      ret = False
    End Try
    Return ret
  End Function

  ''' <summary>
  ''' Builds the seven property specs in a fixed order. Only the id spec is marked read-only, and
  ''' CreatedByUsersID uses PropertyUserSpec instead of PropertySpec.
  ''' </summary>
  Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = nothing, Optional ByVal DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag
    Try
      pbBag = new beldaVan.Core.Support.PropertyBag
      Dim psProperty As beldaVan.Core.Support.PropertySpec
      ' Title, Category and Description come from the Me.Properties entries that LoadProperties
      ' adds under the same names.
      psProperty = new beldaVan.Core.Support.PropertySpec("IDUpdateLog", Me.Properties("IDUpdateLog").Title, GetType(Integer), Me.Properties("IDUpdateLog").Category, Me.Properties("IDUpdateLog").Description)
      psProperty.IsReadOnly = True
            pbBag.DisplayProperty = Displayproperty
            ' A missing DefaultProperty falls back to "IDUpdateLog". DisplayProperty is copied as
            ' given, even when it is Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDUpdateLog"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(Date), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("ConfigTablesID", Me.Properties("ConfigTablesID").Title, GetType(Integer), Me.Properties("ConfigTablesID").Category, Me.Properties("ConfigTablesID").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("IDValue", Me.Properties("IDValue").Title, GetType(Integer), Me.Properties("IDValue").Category, Me.Properties("IDValue").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
      pbBag.Properties.Add(psProperty)
    Catch ex As Exception
      If ThrowErrors Then
        RaiseError(Me, ex)
      Else
        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
      End If
            ' After a handled failure, both the by-reference bag and the return value are Nothing.
            pbBag = Nothing
    End Try
    Return pbBag
  End Function


  ''' <summary>
  ''' Has the same layout as CreatePropertyBag, plus a bag-level IsReadOnly flag that defaults to
  ''' True.
  ''' </summary>
  Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = nothing, Optional ByVal DisplayProperty As String = nothing) As beldaVan.Core.Support.PropertyBag
    Try
      pbBag = new beldaVan.Core.Support.PropertyBag
      Dim psProperty As beldaVan.Core.Support.PropertySpec

      psProperty = new beldaVan.Core.Support.PropertySpec("IDUpdateLog", Me.Properties("IDUpdateLog").Title, GetType(Integer), Me.Properties("IDUpdateLog").Category, Me.Properties("IDUpdateLog").Description)
      psProperty.IsReadOnly = True
            pbBag.DisplayProperty = Displayproperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDUpdateLog"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psProperty)
            psProperty = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(Date), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("ConfigTablesID", Me.Properties("ConfigTablesID").Title, GetType(Integer), Me.Properties("ConfigTablesID").Category, Me.Properties("ConfigTablesID").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("IDValue", Me.Properties("IDValue").Title, GetType(Integer), Me.Properties("IDValue").Category, Me.Properties("IDValue").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
      pbBag.Properties.Add(psProperty)
      psProperty = new beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
      pbBag.Properties.Add(psProperty)
      ' The bag-level flag is set last, after all specs are added. Within the specs, only the id
      ' is individually read-only.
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
  ''' Registers seven definitions keyed by the column names used throughout. The bag builders read
  ''' each key's Title, Category and Description from here.
  ''' </summary>
  Protected Overrides Sub LoadProperties()
        Properties.Add("IDUpdateLog", New beldaVan.Core.Support.PropertyDefinition("IDUpdateLog"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("ConfigTablesID", New beldaVan.Core.Support.PropertyDefinition("ConfigTablesID"))
        Properties.Add("IDValue", New beldaVan.Core.Support.PropertyDefinition("IDValue"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
    End Sub


  ''' <summary>
  ''' Reporting TypeCode.Object makes Convert treat the record as a non-primitive and call the
  ''' IConvertible members below.
  ''' </summary>
  Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
    Return TypeCode.Object
  End Function

  ''' <summary>
  ''' A positive id gives True. An id of 0 or a negative id gives False.
  ''' </summary>
  Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
    If _IDUpdateLog > 0 Then Return True Else Return False
  End Function

  ''' <summary>
  ''' Convert.ToByte accepts only 0 to 255: id 12 gives 12, and id 300 throws an OverflowException.
  ''' Like every member here, this one ignores the provider.
  ''' </summary>
  Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
    Return Convert.ToByte(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' Returns the character whose code is the id, so 65 gives 'A'. A negative id or one above 65535
  ''' throws an OverflowException.
  ''' </summary>
  Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
    Return Convert.ToChar(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' This is the only conversion that uses LastUpdated instead of the id.
  ''' </summary>
  Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
    Return _LastUpdated
  End Function

  Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
    Return Convert.ToDecimal(_IDUpdateLog)
  End Function

  Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
    Return Convert.ToDouble(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' Ids outside -32768 to 32767 throw an OverflowException.
  ''' </summary>
  Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
    Return Convert.ToInt16(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' Returns the id unchanged, with no range check needed.
  ''' </summary>
  Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
    Return _IDUpdateLog
  End Function

  Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
    Return Convert.ToInt64(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' Only ids from -128 to 127 convert; any other id throws an OverflowException.
  ''' </summary>
  Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
    Return Convert.ToSByte(_IDUpdateLog)
  End Function

  Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
    Return Convert.ToSingle(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' Gives the same text as the parameterless ToString, so id 42 becomes "42".
  ''' </summary>
  Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
    Return Convert.ToString(_IDUpdateLog)
  End Function

  ''' <summary>
  ''' Converts the integer id, not the record. String gives "42" for id 42, while DateTime raises an
  ''' InvalidCastException.
  ''' </summary>
  Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
    Return Convert.ChangeType(_IDUpdateLog, conversionType)
  End Function

  ''' <summary>
  ''' The unsigned conversions here and below throw an OverflowException for any negative id. UInt16
  ''' also rejects ids above 65535.
  ''' </summary>
  Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
    Return Convert.ToUInt16(_IDUpdateLog)
  End Function

  Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
    Return Convert.ToUInt32(_IDUpdateLog)
  End Function

  Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
    Return Convert.ToUInt64(_IDUpdateLog)
  End Function
End Class
End Namespace
