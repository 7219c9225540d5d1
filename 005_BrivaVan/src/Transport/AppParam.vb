' Holds one record of six fields (IDAppParam, AppletID, pName, pValue, Release, LastUpdated) and
' moves it between an in-memory object, an ADO.NET DataSet and PropertyBag grids used for editing
' and previews. CreateDataset defines the one-table schema that ToDataSet fills and FromDataSet
' reads back. CreatePropertyBag and CreatePreviewBag build grid specs whose titles come from the
' definitions LoadProperties registers, and the To*Bag and FromPropertyBag methods copy values
' into or out of those bags. Public setters go through PropertyChange, can be cancelled and mark
' the object dirty, while the DataSet and bag loaders that target this instance write the private
' fields directly. The DataSet and bag methods publish exceptions through ExceptionManager and
' return False, Nothing or an empty result instead of rethrowing.
#Region "using"
Imports System
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports System.ComponentModel
Imports System.Collections
Imports Microsoft.VisualBasic
#End Region

Namespace Transport

#Region "History"
    'Generated on 4/12/2006 10:03:34 AM
#End Region

    ''' <summary>
    ''' Serializable and XmlRoot let instances go through XmlSerializer; each public column property
    ''' is written as an XML attribute of the same name, while the inherited ID is marked XmlIgnore
    ''' so the id appears only once.
    ''' </summary>
    <Serializable(), XmlRoot("AppParam")> _
    Public Class AppParam
        Inherits beldaVan.Transport.Base
        Implements IConvertible

#Region "Variables"
        'Row Data
        Private _IDAppParam As Integer = 0
        Private _AppletID As Integer = 0
        Private _pName As String = ""
        Private _pValue As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Defaults to the moment of construction, so an instance that is never filled carries its
        ''' creation time rather than Date.MinValue.
        ''' </summary>
        Private _LastUpdated As Date = Now
#End Region

        ' Transport Class Constructor
#Region "Constructor"
        ''' <summary>
        ''' Sets _Valid unconditionally, so each constructor, Fill and every accepted setter call
        ''' leaves the instance valid; there is no per-field rule to satisfy.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub
        Public Sub New()
            MyBase.New("AppParam")
            Validate()
        End Sub

        ''' <summary>
        ''' Stores the supplied cache manager in the inherited Cache property before validating; the
        ''' other two constructors do not assign Cache.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.new("AppParam")
            Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Assigns the private fields directly, so unlike the property setters it raises no
        ''' PropertyChange and does not set _IsDirty.
        ''' </summary>
        Public Sub New(ByVal IDAppParam As Integer, ByVal AppletID As Integer, ByVal pName As String, ByVal pValue As String, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("AppParam")
            _IDAppParam = IDAppParam
            _AppletID = AppletID
            _pName = pName
            _pValue = pValue
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub
        ''' <summary>
        ''' Reuses an existing instance the same way as the full constructor; FromDataSet calls it
        ''' once per row when building an array, and it does not set _IsDirty itself.
        ''' </summary>
        Public Sub Fill(ByVal IDAppParam As Integer, ByVal AppletID As Integer, ByVal pName As String, ByVal pValue As String, ByVal Release As Integer, ByVal LastUpdated As Date)
            _IDAppParam = IDAppParam
            _AppletID = AppletID
            _pName = pName
            _pValue = pValue
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub


#End Region

        ''' <summary>
        ''' Returns only the id as text, e.g. id 42 gives "42", so two records with different names
        ''' but equal ids print the same.
        ''' </summary>
        Overrides Function ToString() As String
            Return _IDAppParam.ToString
        End Function
        ''' <summary>
        ''' Equality needs the exact same runtime type and an equal IDAppParam; the other fields are
        ''' ignored, so two fresh instances that both still have id 0 compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If
            Return CType(obj, AppParam).IDAppParam = IDAppParam
        End Function

#Region "Public Properties"
#Region "Generic Base"

        'Row Data and Getter/Setters 
        ' Generic base class implementation
        <XmlIgnore(), Browsable(False)> Overrides Property ID() As Integer
            Get
                Return _IDAppParam
            End Get
            Set(ByVal Value As Integer)
                ' An unchanged value returns early with no notification. PropertyChange receives
                ' the new value, the old value and lcancel; only if lcancel is still False
                ' afterwards is the field written, the object marked dirty and Validate rerun.
                ' Each column setter below repeats this pattern.
                If Not Value = _IDAppParam Then
                    Dim lcancel As Boolean = False
                    PropertyChange(Me, "IDAppParam", Value, _IDAppParam, lcancel)
                    If lcancel = False Then
                        _IsDirty = True
                        _IDAppParam = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region
        <XmlAttribute("IDAppParam"), Description("The unique id assigned to the record")> _
        Public Property IDAppParam() As Integer
            Get
                Return _IDAppParam
            End Get
            Set(ByVal Value As Integer)
                ' Routes through ID so the id has a single change path; the notification is raised
                ' with the name "IDAppParam" whichever property the caller used.
                ID = Value
            End Set
        End Property

        <XmlAttribute("AppletID"), Description("")> _
        Public Property AppletID() As Integer
            Get
                Return _AppletID
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _AppletID Then
                    Dim lcancel As Boolean = False
                    PropertyChange(Me, "AppletID", Value, _AppletID, lcancel)
                    If lcancel = False Then
                        _IsDirty = True
                        _AppletID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("pName"), Description("")> _
        Public Property pName() As String
            Get
                Return _pName
            End Get
            Set(ByVal Value As String)
                ' VB's = operator treats Nothing and an empty string as equal, so assigning one
                ' over the other is skipped and raises no change.
                If Not Value = _pName Then
                    Dim lcancel As Boolean = False
                    PropertyChange(Me, "pName", Value, _pName, lcancel)
                    If lcancel = False Then
                        _IsDirty = True
                        _pName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("pValue"), Description("")> _
        Public Property pValue() As String
            Get
                Return _pValue
            End Get
            Set(ByVal Value As String)
                If Not Value = _pValue Then
                    Dim lcancel As Boolean = False
                    PropertyChange(Me, "pValue", Value, _pValue, lcancel)
                    If lcancel = False Then
                        _IsDirty = True
                        _pValue = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release"), Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Not Value = _Release Then
                    Dim lcancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, lcancel)
                    If lcancel = False Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Dates compare to the tick, so re-assigning the same timestamp is ignored, while
                ' a value one tick different counts as a change.
                If Not Value = _LastUpdated Then
                    Dim lcancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, lcancel)
                    If lcancel = False Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region "Dataset Methods"
#Region "To Dataset  AppParam"
        ''' <summary>
        ''' With no array the DataSet holds one row built from this instance's fields; with an array
        ''' it holds one row per element read through the public getters, and this instance's own
        ''' values are not added. Returns Nothing when schema creation fails or a row cannot be
        ''' added.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objAppParam As AppParam() = Nothing) As DataSet

            Try
                Dim dsAppParams As DataSet
                If CreateDataset(dsAppParams) Then
                    If objAppParam Is Nothing Then
                        ' Create and Initialize AppParam from Existing Object
                        Dim rowAppParam As DataRow = dsAppParams.Tables("AppParam").NewRow
                        rowAppParam("IDAppParam") = _IDAppParam
                        rowAppParam("AppletID") = _AppletID
                        rowAppParam("pName") = _pName
                        rowAppParam("pValue") = _pValue
                        rowAppParam("Release") = _Release
                        rowAppParam("LastUpdated") = _LastUpdated
                        dsAppParams.Tables("AppParam").Rows.Add(rowAppParam)
                    Else
                        ' Create and Initialize AppParam from Array of Objects
                        Dim objItem As AppParam
                        ' IDAppParam is the table's primary key, so two elements with the same id
                        ' make Rows.Add throw a ConstraintException; the catch publishes it and
                        ' Nothing is returned rather than a partial set. A Nothing element fails
                        ' the same way. An empty array yields the schema with zero rows.
                        For Each objItem In objAppParam
                            ' Create and Initialize AppParam from Existing Object
                            Dim rowAppParam As DataRow = dsAppParams.Tables("AppParam").NewRow
                            rowAppParam("IDAppParam") = objItem.ID
                            rowAppParam("AppletID") = objItem.AppletID
                            rowAppParam("pName") = objItem.pName
                            rowAppParam("pValue") = objItem.pValue
                            rowAppParam("Release") = objItem.Release
                            rowAppParam("LastUpdated") = objItem.LastUpdated
                            dsAppParams.Tables("AppParam").Rows.Add(rowAppParam)
                        Next
                    End If
                    Return dsAppParams
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            Return Nothing

        End Function


#End Region
#Region "From Dataset - AppParam"
        ''' <summary>
        ''' Reads the table at TableIndex, default 0. Without an array, only the first row of the
        ''' view is copied into this instance; with an array, the array is replaced by one new
        ''' AppParam per row. An empty table sets the array to Nothing and returns False, and any
        ''' exception, such as an out-of-range TableIndex, is published and also gives False.
        ''' </summary>
        Public Function FromDataSet(ByRef dsAppParam As DataSet, Optional ByRef objAppParam As AppParam() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If (dsAppParam Is Nothing) Then Return False
            Dim lretVal As Boolean = True
            Try
                Dim dvData As New DataView(dsAppParam.Tables(TableIndex))
                If (dvData.Count > 0) Then
                    Dim i As Integer = 0
                    If (objAppParam Is Nothing) Then
                        ' Populate Single AppParam Object in Base Class
                        Dim drowselectedrow As DataRowView = dvData(0)
                        ' Fields are written in order straight from the row with implicit
                        ' conversions and no PropertyChange, dirty flag or Validate; if a later
                        ' column fails to convert, the fields already assigned keep their new
                        ' values.
                        _IDAppParam = drowSelectedRow("IDAppParam")
                        _AppletID = drowSelectedRow("AppletID")
                        _pName = drowSelectedRow("pName")
                        _pValue = drowSelectedRow("pValue")
                        _Release = drowSelectedRow("Release")
                        _LastUpdated = drowSelectedRow("LastUpdated")
                    Else
                        ' Populate Array of AppParam Objects
                        ReDim objAppParam(dvData.Count - 1)
                        For Each drowSelectedRow As DataRowView In dvData
                            objAppParam(i) = New AppParam
                            objAppParam(i).Fill(drowSelectedRow("IDAppParam"), drowSelectedRow("AppletID"), drowSelectedRow("pName"), drowSelectedRow("pValue"), drowSelectedRow("Release"), drowSelectedRow("LastUpdated"))
                            i = i + 1
                        Next
                    End If
                Else
                    objAppParam = Nothing
                    lretVal = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                lretVal = False
            End Try
            Return lretVal


        End Function
#End Region
#Region " Create Dataset - AppParam"
        ''' <summary>
        ''' Builds a new DataSet into the ByRef argument, replacing whatever the caller passed. The
        ''' table name and the six column names must match the strings ToDataSet, FromDataSet and
        ''' the bag methods index by, so a rename has to be made in all of them.
        ''' </summary>
        Public Function CreateDataset(ByRef dsAppParam As DataSet) As Boolean
            Dim lRetval As Boolean = True
            Try
                dsAppParam = New DataSet

                'AppParam Table
                Dim tbl As DataTable = dsAppParam.Tables.Add("AppParam")
                Dim key As DataColumn = tbl.Columns.Add("IDAppParam", Type.GetType("System.Int32"))
                tbl.Columns.Add("AppletID", Type.GetType("System.Int32"))
                tbl.Columns.Add("pName", Type.GetType("System.String"))
                tbl.Columns.Add("pValue", Type.GetType("System.String"))
                tbl.Columns.Add("Release", Type.GetType("System.Int32"))
                tbl.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                ' Making IDAppParam the primary key rejects duplicate ids on insert and lets
                ' callers look rows up by id with Rows.Find.
                tbl.PrimaryKey = New DataColumn() {key}

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                lRetval = False
            End Try
            Return lRetval
        End Function
#End Region

#End Region

#Region "ToPropertyBag"
        ''' <summary>
        ''' The bag is assigned to the function name, which VB returns implicitly at End Function.
        ''' It is filled from this instance's fields when objAppParam is Nothing, otherwise from
        ''' that one instance's getters. Both a spec-creation failure and an exception while filling
        ''' give Nothing.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objAppParam As AppParam = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try


                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If (objAppParam Is Nothing) Then
                    ' Create and Initialize AppParam from Existing Object
                    ToPropertyBag.Properties("IDAppParam").InitializeValues(_IDAppParam)
                    ToPropertyBag.Properties("AppletID").InitializeValues(_AppletID)
                    ToPropertyBag.Properties("pName").InitializeValues(_pName)
                    ToPropertyBag.Properties("pValue").InitializeValues(_pValue)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ' Create and Initialize AppParam from Array of Objects
                    ToPropertyBag.Properties("IDAppParam").InitializeValues(objAppParam.IDAppParam)
                    ToPropertyBag.Properties("AppletID").InitializeValues(objAppParam.AppletID)
                    ToPropertyBag.Properties("pName").InitializeValues(objAppParam.pName)
                    ToPropertyBag.Properties("pValue").InitializeValues(objAppParam.pValue)
                    ToPropertyBag.Properties("Release").InitializeValues(objAppParam.Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objAppParam.LastUpdated)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ToPropertyBag = Nothing
            End Try


        End Function


        ''' <summary>
        ''' Fills a bag from the row at RowIndex of the table at TableIndex. A Nothing DataSet gives
        ''' an empty bag built with default options rather than Nothing. A RowIndex at or beyond the
        ''' row count, e.g. 3 in a 3-row table, returns the bag with its specs but no values loaded.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsAppParam As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If (dsAppParam Is Nothing) Then Return CreatePropertyBag(ToPropertyBag)
            Dim lretVal As Boolean = True
            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvData As New DataView(dsAppParam.Tables(TableIndex))
                If (dvData.Count > RowIndex) Then
                    Dim drowselectedrow As DataRowView = dvData(RowIndex)
                    ToPropertyBag.Properties("IDAppParam").InitializeValues(drowSelectedRow("IDAppParam"))
                    ToPropertyBag.Properties("AppletID").InitializeValues(drowSelectedRow("AppletID"))
                    ToPropertyBag.Properties("pName").InitializeValues(drowSelectedRow("pName"))
                    ToPropertyBag.Properties("pValue").InitializeValues(drowSelectedRow("pValue"))
                    ToPropertyBag.Properties("Release").InitializeValues(drowSelectedRow("Release"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(drowSelectedRow("LastUpdated"))

                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ToPropertyBag = Nothing
            End Try
            Return ToPropertyBag

        End Function

        ''' <summary>
        ''' Same row lookup as the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag with IsReadOnly True, so the whole bag is marked read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsAppParam As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If (dsAppParam Is Nothing) Then Return CreatePreviewBag(ToPreviewBag, True)
            Dim lretVal As Boolean = True
            Try
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvData As New DataView(dsAppParam.Tables(TableIndex))
                If (dvData.Count > RowIndex) Then
                    Dim drowselectedrow As DataRowView = dvData(RowIndex)
                    ToPreviewBag.Properties("IDAppParam").InitializeValues(drowSelectedRow("IDAppParam"))
                    ToPreviewBag.Properties("AppletID").InitializeValues(drowSelectedRow("AppletID"))
                    ToPreviewBag.Properties("pName").InitializeValues(drowSelectedRow("pName"))
                    ToPreviewBag.Properties("pValue").InitializeValues(drowSelectedRow("pValue"))
                    ToPreviewBag.Properties("Release").InitializeValues(drowSelectedRow("Release"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(drowSelectedRow("LastUpdated"))

                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ToPreviewBag = Nothing
            End Try
            Return ToPreviewBag

        End Function

        ''' <summary>
        ''' Builds one read-only bag per row and returns them as Hashtable keys. Each value is the
        ''' entry aHash holds for that row's id when aHash contains it, otherwise the id itself;
        ''' e.g. id 7 mapped in aHash gives that mapped value, while id 8 absent from aHash gives 8.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsAppParam As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim aResult As New Hashtable
            If (dsAppParam Is Nothing) Then Return aResult
            Try
                Dim dvData As New DataView(dsAppParam.Tables(TableIndex))
                For Each drowSelectedRow As DataRowView In dvData
                    Dim objPropertyBag As PropertyBag
                    ' A spec-creation failure returns Nothing and drops the bags already built. An
                    ' exception from a row is caught below and yields a new empty Hashtable, as
                    ' does a Nothing DataSet.
                    If CreatePreviewBag(objPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    objPropertyBag.Properties("IDAppParam").InitializeValues(drowSelectedRow("IDAppParam"))
                    objPropertyBag.Properties("AppletID").InitializeValues(drowSelectedRow("AppletID"))
                    objPropertyBag.Properties("pName").InitializeValues(drowSelectedRow("pName"))
                    objPropertyBag.Properties("pValue").InitializeValues(drowSelectedRow("pValue"))
                    objPropertyBag.Properties("Release").InitializeValues(drowSelectedRow("Release"))
                    objPropertyBag.Properties("LastUpdated").InitializeValues(drowSelectedRow("LastUpdated"))
                    If (Not aHash Is Nothing) AndAlso (aHash.ContainsKey(drowSelectedRow("IDAppParam"))) Then
                        aResult.Add(objPropertyBag, aHash.Items(drowSelectedRow("IDAppParam")).value)
                    Else
                        aResult.Add(objPropertyBag, drowSelectedRow("IDAppParam"))
                    End If
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                aResult = New Hashtable
            End Try
            Return aResult

        End Function


        ''' <summary>
        ''' Copies the bag's values either into this instance or into objAppParam. With
        ''' CreateIfNothing True and no object supplied, a new AppParam is created and, because the
        ''' parameter is ByRef, handed back to the caller; that path then fills the new object, not
        ''' this one.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbAppParam As PropertyBag, Optional ByRef objAppParam As AppParam = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If (pbAppParam Is Nothing) Then Return False
            Dim lretVal As Boolean = True
            Try
                If CreateIfNothing And objAppParam Is Nothing Then
                    objAppParam = New AppParam
                End If

                If (objAppParam Is Nothing) Then
                    ' Populate Single AppParam Object in Base Class
                    _IDAppParam = pbAppParam.Properties("IDAppParam").Value
                    _AppletID = pbAppParam.Properties("AppletID").RawValue.ToInt32
                    _pName = pbAppParam.Properties("pName").Value
                    _pValue = pbAppParam.Properties("pValue").Value
                    _Release = pbAppParam.Properties("Release").Value
                    _LastUpdated = pbAppParam.Properties("LastUpdated").Value

                Else

                    ' Here the public setters are used, so each changed field raises
                    ' PropertyChange, can be cancelled and marks the target dirty; unchanged
                    ' values are skipped.
                    objAppParam.IDAppParam = pbAppParam.Properties("IDAppParam").Value
                    objAppParam.AppletID = pbAppParam.Properties("AppletID").RawValue.ToInt32
                    objAppParam.pName = pbAppParam.Properties("pName").Value
                    objAppParam.pValue = pbAppParam.Properties("pValue").Value
                    objAppParam.Release = pbAppParam.Properties("Release").Value
                    objAppParam.LastUpdated = pbAppParam.Properties("LastUpdated").Value

                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                lretVal = False

            End Try
            Return lretVal

        End Function

        ''' <summary>
        ''' Creates the editable bag's six specs in column order, taking each title, category and
        ''' description from the Properties definitions that LoadProperties registers, so the six
        ''' keys must stay identical in both places. The id spec is read-only; pName and pValue use
        ''' PropertyTextSpec and the rest use PropertySpec, typed to match the DataSet columns.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim pspec As PropertySpec
                pspec = New PropertySpec("IDAppParam", Properties("IDAppParam").Title, GetType(Integer), Properties("IDAppParam").Category, Properties("IDAppParam").Description)
                pspec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' DefaultProperty falls back to "IDAppParam" when not given, while DisplayProperty
                ' is stored as passed, even Nothing.
                If (DefaultProperty Is Nothing) Then
                    pbBag.DefaultProperty = "IDAppParam"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pspec)
                pspec = New PropertySpec("AppletID", Properties("AppletID").Title, GetType(Integer), Properties("AppletID").Category, Properties("AppletID").Description)
                pbBag.Properties.Add(pspec)
                pspec = New PropertyTextSpec("pName", Properties("pName").Title, GetType(String), Properties("pName").Category, Properties("pName").Description, True)
                pbBag.Properties.Add(pspec)
                pspec = New PropertyTextSpec("pValue", Properties("pValue").Title, GetType(String), Properties("pValue").Category, Properties("pValue").Description, True)
                pbBag.Properties.Add(pspec)
                pspec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pspec)
                pspec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pspec)


            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function


        ''' <summary>
        ''' Builds the same specs as CreatePropertyBag and also sets the bag-level IsReadOnly flag,
        ''' True by default; the two spec lists must be kept in step when a column is added.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim pspec As PropertySpec
                pspec = New PropertySpec("IDAppParam", Properties("IDAppParam").Title, GetType(Integer), Properties("IDAppParam").Category, Properties("IDAppParam").Description)
                pspec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If (DefaultProperty Is Nothing) Then
                    pbBag.DefaultProperty = "IDAppParam"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pspec)
                pspec = New PropertySpec("AppletID", Properties("AppletID").Title, GetType(Integer), Properties("AppletID").Category, Properties("AppletID").Description)
                pbBag.Properties.Add(pspec)
                pspec = New PropertyTextSpec("pName", Properties("pName").Title, GetType(String), Properties("pName").Category, Properties("pName").Description, True)
                pbBag.Properties.Add(pspec)
                pspec = New PropertyTextSpec("pValue", Properties("pValue").Title, GetType(String), Properties("pValue").Category, Properties("pValue").Description, True)
                pbBag.Properties.Add(pspec)
                pspec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pspec)
                pspec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pspec)
                pbBag.IsReadOnly = IsReadOnly


            Catch ex As Exception
                ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region
        ''' <summary>
        ''' Registers the six definitions whose Title, Category and Description the Create*Bag
        ''' methods look up by key. Only Release and LastUpdated are given a display title,
        ''' description and category; the other four get only their name.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDAppParam", New beldaVan.Core.Support.PropertyDefinition("IDAppParam"))
            Properties.Add("AppletID", New beldaVan.Core.Support.PropertyDefinition("AppletID"))
            Properties.Add("pName", New beldaVan.Core.Support.PropertyDefinition("pName"))
            Properties.Add("pValue", New beldaVan.Core.Support.PropertyDefinition("pValue"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))

        End Sub


#Region "ToTypes"

        ''' <summary>
        ''' IConvertible treats the object as its id: most To* methods pass _IDAppParam to Convert,
        ''' which throws OverflowException when the id does not fit the target, e.g. id 300 in
        ''' ToByte or ToSByte, or any negative id in the unsigned conversions.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True for any positive id, so an instance still holding id 0, or a negative id, converts
        ''' to False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            Return _IDAppParam > 0
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDAppParam)
        End Function

        ''' <summary>
        ''' Convert.ToChar treats the id as a UTF-16 code unit, so a value outside 0 to 65535 throws
        ''' OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDAppParam)
        End Function

        ''' <summary>
        ''' The only conversion not based on the id: it returns the LastUpdated timestamp unchanged.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDAppParam)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDAppParam)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDAppParam)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDAppParam
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDAppParam)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDAppParam)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDAppParam)
        End Function

        ''' <summary>
        ''' The provider is ignored, so the result equals the parameterless ToString.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDAppParam)
        End Function

        ''' <summary>
        ''' Delegates to Convert.ChangeType on the id and ignores provider; e.g. requesting String
        ''' gives the id text, and a target with no conversion from Int32 throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDAppParam, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDAppParam)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDAppParam)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDAppParam)
        End Function
#End Region


    End Class
End Namespace
