' Holds one configuration setting record and moves it between four forms: the object's own fields,
' a DataSet table named ConfigSettings, property bags for editing or preview, and IConvertible
' conversions that mostly use the record ID. CreateDataset and LoadProperties define the column
' names and property definitions. ToDataSet, FromDataSet, CreatePropertyBag and CreatePreviewBag
' depend on those names, so a field added in one place must be added to all of them under the same
' key. Public property setters send each change through PropertyChange, which can veto it, and
' then mark the object dirty. The value constructor, Fill, and the single-object branches of
' FromDataSet and FromPropertyBag write the fields directly and skip that path. The conversion
' methods pass errors to RaiseError or publish them through ExceptionManager, depending on
' ThrowErrors, and then return a failure value (Nothing, False or an empty table) instead of their
' normal result.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    ''' <summary>
    ''' Serializes to XML as a ConfigSettings element, with each public property written as an
    ''' attribute. ID carries XmlIgnore, so the record ID appears only once, under the
    ''' IDConfigSettings attribute.
    ''' </summary>
    <Serializable(), XmlRoot("ConfigSettings")> Public Class ConfigSettings
        Inherits Base
        Implements IConvertible

#Region "Private Variables"
        ''' <summary>
        ''' Backing fields for the fourteen record columns. Each has a matching DataSet column and
        ''' property bag key. _cType and _IsNewer are exposed as cTypes and IsNewer but stored under
        ''' the keys cType and IsNew.
        ''' </summary>
        Private _IDConfigSettings As Integer = 0
        Private _ConfigID As Integer = 0
        Private _Title As String = ""
        Private _Name As String = ""
        Private _Description As String = ""
        Private _cType As Integer = 0
        Private _aValue As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Set to the current time when the instance is created. A default-constructed setting
        ''' keeps that moment until a constructor, Fill, a setter or a load overwrites it.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _Required As Integer = 0
        Private _IsNewer As Integer = 0
        Private _SectionID As Integer = 0
        Private _SectionType As Integer = 0
        Private _SectionPortalID As Integer = 0
#End Region

        ''' <summary>
        ''' Marks the object valid with no checks. It runs after every constructor, after Fill and
        ''' after each accepted property change, so any check added here is applied at all of those
        ''' points. The direct field loads in FromDataSet and FromPropertyBag do not call it.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

#Region "Constructors"
        ''' <summary>
        ''' The default constructor accepting no parameters.
        ''' </summary>
        Public Sub New()
            ' The string passed to the base constructor is the same name CreateDataset gives the
            ' table.
            MyBase.New("ConfigSettings")
            Validate()
        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ConfigSettings")
            ' The cache manager is stored before validation, so it is available to anything
            ' Validate might later use; the other constructors leave Cache unset.
            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' This constructor is used to fill the values of the object when they are known.
        ''' </summary>
        Public Sub New( _
            ByVal IDConfigSettings As Integer, _
            ByVal ConfigID As Integer, _
            ByVal Title As String, _
            ByVal Name As String, _
            ByVal Description As String, _
            ByVal cTypes As Integer, _
            ByVal aValue As String, _
            ByVal Release As Int32, _
            ByVal LastUpdated As Date, _
            ByVal Required As Int32, _
            ByVal IsNew As Int32, _
            ByVal SectionID As Integer, _
            ByVal SectionType As Integer, _
            ByVal SectionPortalID As Integer _
        )
            ' Copies each argument straight into its field, so no PropertyChange is raised and the
            ' object is not marked dirty. The cTypes and IsNew arguments land in _cType and
            ' _IsNewer.
            MyBase.New("ConfigSettings")
            _IDConfigSettings = IDConfigSettings
            _ConfigID = ConfigID
            _Title = Title
            _Name = Name
            _Description = Description
            _cType = cTypes
            _aValue = aValue
            _Release = Release
            _LastUpdated = LastUpdated
            _Required = Required
            _IsNewer = IsNew
            _SectionID = SectionID
            _SectionType = SectionType
            _SectionPortalID = SectionPortalID
            Validate()
        End Sub
#End Region

        ''' <summary>
        ''' This method can fill an already created object when the values are known.
        ''' </summary>
        Public Sub Fill( _
            ByVal IDConfigSettings As Integer, _
            ByVal ConfigID As Integer, _
            ByVal Title As String, _
            ByVal Name As String, _
            ByVal Description As String, _
            ByVal cTypes As Integer, _
            ByVal aValue As String, _
            ByVal Release As Int32, _
            ByVal LastUpdated As Date, _
            ByVal Required As Int32, _
            ByVal IsNew As Int32, _
            ByVal SectionID As Integer, _
            ByVal SectionType As Integer, _
            ByVal SectionPortalID As Integer _
        )
            ' Uses the same direct field copy as the value constructor, so listeners get no
            ' PropertyChange and _IsDirty keeps its previous value. FromDataSet calls this to
            ' populate each new array element after the parameterless constructor.
            _IDConfigSettings = IDConfigSettings
            _ConfigID = ConfigID
            _Title = Title
            _Name = Name
            _Description = Description
            _cType = cTypes
            _aValue = aValue
            _Release = Release
            _LastUpdated = LastUpdated
            _Required = Required
            _IsNewer = IsNew
            _SectionID = SectionID
            _SectionType = SectionType
            _SectionPortalID = SectionPortalID
            Validate()
        End Sub

        ''' <summary>
        ''' This returns the ID as text, so ID 42 gives "42", also through an Object reference.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            ' A setting built with the parameterless constructor and never loaded prints "0",
            ' because _IDConfigSettings starts at 0.
            Return _IDConfigSettings.ToString
        End Function

        ''' <summary>
        ''' Two settings are equal when they have the same runtime type and the same ID; every other
        ''' field is ignored. A loaded copy with an edited Title still equals the original. A
        ''' subclass instance never equals a plain ConfigSettings, because the types must match
        ''' exactly.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then Return False
            Dim p As ConfigSettings = CType(obj, ConfigSettings)
            Return p.IDConfigSettings = IDConfigSettings
        End Function

#Region "Public Properties"
        ''' <summary>
        ''' The single write path for the record ID; IDConfigSettings delegates here. It is hidden
        ''' from XML and from property grids, so the value is not shown or serialized twice.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDConfigSettings
            End Get
            Set(ByVal Value As Integer)
                Dim cancel As Boolean
                ' Assigning the current value does nothing: no notification, no dirty flag and no
                ' validation.
                If Not Value = _IDConfigSettings Then
                    ' PropertyChange receives the new value, the old value and the cancel flag.
                    ' The change is applied only if cancel is still False afterwards, so a handler
                    ' can veto it. The notification name is IDConfigSettings, not ID.
                    PropertyChange(Me, "IDConfigSettings", Value, _IDConfigSettings, cancel)
                    If Not cancel Then
                        ' The dirty flag is set before the field changes. No code in this class
                        ' sets it back to False, so it stays True after the first accepted change.
                        _IsDirty = True
                        _IDConfigSettings = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The public, serialized name for the record ID. Writes go through ID, so both names share
        ''' one notification and dirty-flag path.
        ''' </summary>
        <XmlAttribute("IDConfigSettings"), Description("The unique id assigned to the record")> Public Property IDConfigSettings() As Integer
            Get
                Return _IDConfigSettings
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        <XmlAttribute("ConfigID"), Description("")> Public Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
            Set(ByVal Value As Integer)
                Dim cancel As Boolean
                If Not Value = _ConfigID Then
                    ' The name passed to PropertyChange matches the DataSet column and bag key. A
                    ' handler can use the same string across all three.
                    PropertyChange(Me, "ConfigID", Value, _ConfigID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Title"), Description("")> Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                Dim cancel As Boolean
                ' VB string comparison treats Nothing and "" as equal. Assigning Nothing while
                ' Title holds "" therefore counts as no change, and the field keeps "".
                If Not Value = _Title Then
                    PropertyChange(Me, "Title", Value, _Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Name"), Description("")> Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                Dim cancel As Boolean
                ' As with Title, assigning Nothing over an empty Name is treated as no change, and
                ' no notification is raised.
                If Not Value = _Name Then
                    PropertyChange(Me, "Name", Value, _Name, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Name = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Description"), Description("")> Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                Dim cancel As Boolean
                ' The same Nothing versus "" rule applies here. Any other different text,
                ' including a change only in whitespace, is announced and stored.
                If Not Value = _Description Then
                    PropertyChange(Me, "Description", Value, _Description, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The property is named cTypes, but the XML attribute, PropertyChange name, DataSet column
        ''' and bag key are all cType. Handlers and lookups must use cType.
        ''' </summary>
        <XmlAttribute("cType"), Description("")> Public Property cTypes() As Integer
            Get
                Return _cType
            End Get
            Set(ByVal Value As Integer)
                Dim cancel As Boolean
                If Not Value = _cType Then
                    PropertyChange(Me, "cType", Value, _cType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _cType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as text whatever cType holds; this class never converts aValue or checks it
        ''' against the type. Nothing over "" is ignored, as in the other string setters.
        ''' </summary>
        <XmlAttribute("aValue"), Description("")> Public Property aValue() As String
            Get
                Return _aValue
            End Get
            Set(ByVal Value As String)
                Dim cancel As Boolean
                If Not Value = _aValue Then
                    PropertyChange(Me, "aValue", Value, _aValue, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _aValue = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' In bags this is edited from a list of release options built in CreatePropertyBag. The
        ''' property itself accepts any integer and does not check it against that list.
        ''' </summary>
        <XmlAttribute("Release"), Description("")> Public Property Release() As Int32
            Get
                Return _Release
            End Get
            Set(ByVal Value As Int32)
                Dim cancel As Boolean
                If Not Value = _Release Then
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Not refreshed when other properties change; only this setter, a constructor, Fill or a
        ''' load updates it. ToDateTime returns this value.
        ''' </summary>
        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                Dim cancel As Boolean
                If Not Value = _LastUpdated Then
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kept as an Int32 rather than a Boolean, and no range is enforced, so any integer is
        ''' stored as given.
        ''' </summary>
        <XmlAttribute("Required"), Description("")> Public Property Required() As Int32
            Get
                Return _Required
            End Get
            Set(ByVal Value As Int32)
                Dim cancel As Boolean
                If Not Value = _Required Then
                    PropertyChange(Me, "Required", Value, _Required, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Required = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Exposed as IsNewer but serialized, announced and stored under IsNew. The value
        ''' constructor and Fill take it as a parameter named IsNew.
        ''' </summary>
        <XmlAttribute("IsNew"), Description("")> Public Property IsNewer() As Int32
            Get
                Return _IsNewer
            End Get
            Set(ByVal Value As Int32)
                Dim cancel As Boolean
                If Not Value = _IsNewer Then
                    PropertyChange(Me, "IsNew", Value, _IsNewer, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IsNewer = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' FromPropertyBag reads this key through RawValue.ToInt32 rather than Value, as it does
        ''' for ConfigID and SectionPortalID.
        ''' </summary>
        <XmlAttribute("SectionID"), Description("")> Public Property SectionID() As Integer
            Get
                Return _SectionID
            End Get
            Set(ByVal Value As Integer)
                Dim cancel As Boolean
                If Not Value = _SectionID Then
                    PropertyChange(Me, "SectionID", Value, _SectionID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SectionID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Follows the same veto, dirty and validate order as the other setters; any integer is
        ''' accepted.
        ''' </summary>
        <XmlAttribute("SectionType"), Description("")> Public Property SectionType() As Integer
            Get
                Return _SectionType
            End Get
            Set(ByVal Value As Integer)
                Dim cancel As Boolean
                If Not Value = _SectionType Then
                    PropertyChange(Me, "SectionType", Value, _SectionType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SectionType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The last of the fourteen setters. Its PropertyChange name, column and bag key are all
        ''' SectionPortalID.
        ''' </summary>
        <XmlAttribute("SectionPortalID"), Description("")> Public Property SectionPortalID() As Integer
            Get
                Return _SectionPortalID
            End Get
            Set(ByVal Value As Integer)
                Dim cancel As Boolean
                If Not Value = _SectionPortalID Then
                    PropertyChange(Me, "SectionPortalID", Value, _SectionPortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SectionPortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region "Methods"
        ''' <summary>
        ''' Builds a fresh one-table DataSet through CreateDataset. With no argument, it adds one
        ''' row taken from this object's fields. With an array, it adds one row per element, read
        ''' through the element's public properties, and an empty array gives a table with no rows.
        ''' IDConfigSettings is the primary key, so two elements with the same ID make Rows.Add
        ''' throw. The exception is reported and Nothing is returned instead of a partial set.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objConfigSettings As ConfigSettings() = Nothing) As DataSet
            Try
                Dim dsConfigSettings As DataSet
                ' If CreateDataset fails it has already reported the error. Execution then falls
                ' through to Return Nothing.
                If CreateDataset(dsConfigSettings) Then
                    ' Nothing selects single-record mode, in which the row comes from this
                    ' instance's fields rather than from any element.
                    If objConfigSettings Is Nothing Then
                        Dim drConfigSettings As DataRow
                        drConfigSettings = dsConfigSettings.Tables("ConfigSettings").NewRow
                        drConfigSettings("IDConfigSettings") = _IDConfigSettings
                        drConfigSettings("ConfigID") = _ConfigID
                        drConfigSettings("Title") = _Title
                        drConfigSettings("Name") = _Name
                        drConfigSettings("Description") = _Description
                        drConfigSettings("cType") = _cType
                        drConfigSettings("aValue") = _aValue
                        drConfigSettings("Release") = _Release
                        drConfigSettings("LastUpdated") = _LastUpdated
                        drConfigSettings("Required") = _Required
                        drConfigSettings("IsNew") = _IsNewer
                        drConfigSettings("SectionID") = _SectionID
                        drConfigSettings("SectionType") = _SectionType
                        drConfigSettings("SectionPortalID") = _SectionPortalID
                        dsConfigSettings.Tables("ConfigSettings").Rows.Add(drConfigSettings)
                    Else
                        Dim drConfigSettings As DataRow
                        ' A Nothing element throws when its ID is read. That also ends with the
                        ' error reported and Nothing returned.
                        For Each objConfigSettingsLocal As ConfigSettings In objConfigSettings
                            drConfigSettings = dsConfigSettings.Tables("ConfigSettings").NewRow
                            drConfigSettings("IDConfigSettings") = objConfigSettingsLocal.ID
                            drConfigSettings("ConfigID") = objConfigSettingsLocal.ConfigID
                            drConfigSettings("Title") = objConfigSettingsLocal.Title
                            drConfigSettings("Name") = objConfigSettingsLocal.Name
                            drConfigSettings("Description") = objConfigSettingsLocal.Description
                            drConfigSettings("cType") = objConfigSettingsLocal.cTypes
                            drConfigSettings("aValue") = objConfigSettingsLocal.aValue
                            drConfigSettings("Release") = objConfigSettingsLocal.Release
                            drConfigSettings("LastUpdated") = objConfigSettingsLocal.LastUpdated
                            drConfigSettings("Required") = objConfigSettingsLocal.Required
                            drConfigSettings("IsNew") = objConfigSettingsLocal.IsNewer
                            drConfigSettings("SectionID") = objConfigSettingsLocal.SectionID
                            drConfigSettings("SectionType") = objConfigSettingsLocal.SectionType
                            drConfigSettings("SectionPortalID") = objConfigSettingsLocal.SectionPortalID
                            dsConfigSettings.Tables("ConfigSettings").Rows.Add(drConfigSettings)
                        Next
                    End If
                    Return dsConfigSettings
                End If
            Catch ex As Exception
                ' ThrowErrors decides whether the failure goes to RaiseError or is only published
                ' through ExceptionManager. In both cases the DataSet built so far is discarded.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached when CreateDataset reports failure, or after the handler has dealt with an
            ' exception.
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table at TableIndex (default 0) through an unsorted DataView, so rows come in
        ''' table order. With no array it loads only the first row into this object's fields. With
        ''' an array it replaces the caller's array with one new ConfigSettings per row. Returns
        ''' False for a Nothing DataSet, an empty table or any exception.
        ''' </summary>
        Public Function FromDataSet(ByRef dsConfigSettings As DataSet, Optional ByRef objConfigSettings As ConfigSettings() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If Not dsConfigSettings Is Nothing Then
                Dim bolTransfered As Boolean = True
                Try
                    ' An out-of-range TableIndex throws here and is reported like any other
                    ' failure, returning False.
                    Dim dvConfigSettings As New DataView(dsConfigSettings.Tables(TableIndex))
                    If dvConfigSettings.Count > 0 Then
                        Dim intCount As Integer = 0
                        Dim drConfigSettings As DataRowView
                        If objConfigSettings Is Nothing Then
                            ' Only row 0 is used and extra rows are ignored. Fields are assigned
                            ' one by one without notification. If a column holds DBNull or an
                            ' unconvertible value, CType throws partway, and the fields already
                            ' assigned keep their new values.
                            drConfigSettings = dvConfigSettings.Item(0)
                            _IDConfigSettings = CType(drConfigSettings("IDConfigSettings"), Integer)
                            _ConfigID = CType(drConfigSettings("ConfigID"), Integer)
                            _Title = CType(drConfigSettings("Title"), String)
                            _Name = CType(drConfigSettings("Name"), String)
                            _Description = CType(drConfigSettings("Description"), String)
                            _cType = CType(drConfigSettings("cType"), Integer)
                            _aValue = CType(drConfigSettings("aValue"), String)
                            _Release = CType(drConfigSettings("Release"), Integer)
                            _LastUpdated = CType(drConfigSettings("LastUpdated"), Date)
                            _Required = CType(drConfigSettings("Required"), Integer)
                            _IsNewer = CType(drConfigSettings("IsNew"), Integer)
                            _SectionID = CType(drConfigSettings("SectionID"), Integer)
                            _SectionType = CType(drConfigSettings("SectionType"), Integer)
                            _SectionPortalID = CType(drConfigSettings("SectionPortalID"), Integer)
                        Else
                            ' The array argument only selects this branch; its contents are
                            ' discarded. ReDim without Preserve replaces it with Count slots: for
                            ' 3 rows, Count - 1 = 2 gives slots 0 to 2, and intCount walks them in
                            ' row order.
                            ReDim objConfigSettings(dvConfigSettings.Count - 1)
                            For Each drConfigSettings In dvConfigSettings
                                ' Each element starts from the parameterless constructor and is
                                ' then loaded with Fill, so it is neither marked dirty nor
                                ' announced.
                                objConfigSettings(intCount) = New ConfigSettings
                                objConfigSettings(intCount).Fill(CType(drConfigSettings("IDConfigSettings"), Integer), CType(drConfigSettings("ConfigID"), Integer), CType(drConfigSettings("Title"), String), CType(drConfigSettings("Name"), String), CType(drConfigSettings("Description"), String), CType(drConfigSettings("cType"), Integer), CType(drConfigSettings("aValue"), String), CType(drConfigSettings("Release"), Integer), CType(drConfigSettings("LastUpdated"), Date), CType(drConfigSettings("Required"), Integer), CType(drConfigSettings("IsNew"), Integer), CType(drConfigSettings("SectionID"), Integer), CType(drConfigSettings("SectionType"), Integer), CType(drConfigSettings("SectionPortalID"), Integer))
                                intCount += 1
                            Next
                        End If
                    Else
                        ' An empty table sets the caller's array to Nothing and reports False.
                        ' Callers can therefore tell "no rows" apart from a successful load.
                        objConfigSettings = Nothing
                        bolTransfered = False
                    End If
                Catch ex As Exception
                    If ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                    ' If a row fails partway, the resized array keeps the elements filled so far,
                    ' and the later slots stay Nothing.
                    bolTransfered = False
                End Try
                Return bolTransfered
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Defines the schema shared by the other methods: a DataSet with one table named
        ''' ConfigSettings and fourteen typed columns. The column names are the keys that ToDataSet,
        ''' FromDataSet and the bag methods use. The DataSet is handed back through the ByRef
        ''' argument; the return value only reports success.
        ''' </summary>
        Public Function CreateDataset(ByRef dsConfigSettings As DataSet) As Boolean
            Dim bolCreated As Boolean = True
            Try
                ' The caller's variable is replaced first. After an exception it may hold a partly
                ' built DataSet while the function returns False.
                dsConfigSettings = New DataSet
                Dim dtConfigSettings As DataTable = dsConfigSettings.Tables.Add("ConfigSettings")
                Dim colKey As DataColumn = dtConfigSettings.Columns.Add("IDConfigSettings", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("ConfigID", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("Title", Type.GetType("System.String"))
                dtConfigSettings.Columns.Add("Name", Type.GetType("System.String"))
                dtConfigSettings.Columns.Add("Description", Type.GetType("System.String"))
                dtConfigSettings.Columns.Add("cType", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("aValue", Type.GetType("System.String"))
                dtConfigSettings.Columns.Add("Release", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                dtConfigSettings.Columns.Add("Required", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("IsNew", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("SectionID", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("SectionType", Type.GetType("System.Int32"))
                dtConfigSettings.Columns.Add("SectionPortalID", Type.GetType("System.Int32"))
                ' IDConfigSettings becomes the primary key, so the table rejects a second row with
                ' the same ID and a row whose ID is null.
                dtConfigSettings.PrimaryKey = New DataColumn() {colKey}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bolCreated = False
            End Try
            Return bolCreated
        End Function

        ''' <summary>
        ''' Builds an editable bag with CreatePropertyBag and seeds each spec with a current value.
        ''' Values come from this object's fields when no object is passed, or from the given
        ''' object's properties otherwise. Keys are the column names, so cTypes and IsNewer are
        ''' found under cType and IsNew.
        ''' </summary>
        Public Overloads Function ToPropertyBag(Optional ByRef objConfigSettings As ConfigSettings = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim aBag As beldaVan.Core.Support.PropertyBag
            Try
                ' CreatePropertyBag assigns aBag through its ByRef argument and returns the same
                ' reference. A Nothing result means no bag exists to fill, and the failure has
                ' already been reported.
                If CreatePropertyBag(aBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objConfigSettings Is Nothing Then
                    aBag.Properties("IDConfigSettings").InitializeValues(_IDConfigSettings)
                    aBag.Properties("ConfigID").InitializeValues(_ConfigID)
                    aBag.Properties("Title").InitializeValues(_Title)
                    aBag.Properties("Name").InitializeValues(_Name)
                    aBag.Properties("Description").InitializeValues(_Description)
                    aBag.Properties("cType").InitializeValues(_cType)
                    aBag.Properties("aValue").InitializeValues(_aValue)
                    aBag.Properties("Release").InitializeValues(_Release)
                    aBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    aBag.Properties("Required").InitializeValues(_Required)
                    aBag.Properties("IsNew").InitializeValues(_IsNewer)
                    aBag.Properties("SectionID").InitializeValues(_SectionID)
                    aBag.Properties("SectionType").InitializeValues(_SectionType)
                    aBag.Properties("SectionPortalID").InitializeValues(_SectionPortalID)
                Else
                    aBag.Properties("IDConfigSettings").InitializeValues(objConfigSettings.IDConfigSettings)
                    aBag.Properties("ConfigID").InitializeValues(objConfigSettings.ConfigID)
                    aBag.Properties("Title").InitializeValues(objConfigSettings.Title)
                    aBag.Properties("Name").InitializeValues(objConfigSettings.Name)
                    aBag.Properties("Description").InitializeValues(objConfigSettings.Description)
                    aBag.Properties("cType").InitializeValues(objConfigSettings.cTypes)
                    aBag.Properties("aValue").InitializeValues(objConfigSettings.aValue)
                    aBag.Properties("Release").InitializeValues(objConfigSettings.Release)
                    aBag.Properties("LastUpdated").InitializeValues(objConfigSettings.LastUpdated)
                    aBag.Properties("Required").InitializeValues(objConfigSettings.Required)
                    aBag.Properties("IsNew").InitializeValues(objConfigSettings.IsNewer)
                    aBag.Properties("SectionID").InitializeValues(objConfigSettings.SectionID)
                    aBag.Properties("SectionType").InitializeValues(objConfigSettings.SectionType)
                    aBag.Properties("SectionPortalID").InitializeValues(objConfigSettings.SectionPortalID)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any lookup or initialization failure discards the bag, so the caller gets
                ' Nothing rather than a partly seeded bag.
                Return Nothing
            End Try
            Return aBag
        End Function

        ''' <summary>
        ''' Fills an editable bag from row RowIndex (default 0) of the table at TableIndex. The raw
        ''' column objects go to InitializeValues, so a DBNull column is passed on as DBNull rather
        ''' than converted.
        ''' </summary>
        Public Overloads Function ToPropertyBag(ByRef dsConfigSettings As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim aBag As beldaVan.Core.Support.PropertyBag
            ' With no DataSet the caller still gets a blank bag with the standard specs. It is
            ' built without DefaultProperty and DisplayProperty, so its default property falls
            ' back to IDConfigSettings.
            If dsConfigSettings Is Nothing Then Return CreatePropertyBag(aBag)
            Dim bolTransfered As Boolean = True
            Try
                If CreatePropertyBag(aBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvConfigSettings As New DataView(dsConfigSettings.Tables(TableIndex))
                ' If the row does not exist, the bag is returned with specs but no values. For 2
                ' rows and RowIndex 2, the test 2 > 2 fails and the bag stays blank. A negative
                ' RowIndex passes the test, but Item throws and Nothing is returned.
                If dvConfigSettings.Count > RowIndex Then
                    Dim drConfigSettings As DataRowView = dvConfigSettings.Item(RowIndex)
                    aBag.Properties("IDConfigSettings").InitializeValues(drConfigSettings("IDConfigSettings"))
                    aBag.Properties("ConfigID").InitializeValues(drConfigSettings("ConfigID"))
                    aBag.Properties("Title").InitializeValues(drConfigSettings("Title"))
                    aBag.Properties("Name").InitializeValues(drConfigSettings("Name"))
                    aBag.Properties("Description").InitializeValues(drConfigSettings("Description"))
                    aBag.Properties("cType").InitializeValues(drConfigSettings("cType"))
                    aBag.Properties("aValue").InitializeValues(drConfigSettings("aValue"))
                    aBag.Properties("Release").InitializeValues(drConfigSettings("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drConfigSettings("LastUpdated"))
                    aBag.Properties("Required").InitializeValues(drConfigSettings("Required"))
                    aBag.Properties("IsNew").InitializeValues(drConfigSettings("IsNew"))
                    aBag.Properties("SectionID").InitializeValues(drConfigSettings("SectionID"))
                    aBag.Properties("SectionType").InitializeValues(drConfigSettings("SectionType"))
                    aBag.Properties("SectionPortalID").InitializeValues(drConfigSettings("SectionPortalID"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
            Return aBag
        End Function

        ''' <summary>
        ''' Performs the same row-to-bag copy as the DataSet overload of ToPropertyBag, but the bag
        ''' comes from CreatePreviewBag and is marked read-only.
        ''' </summary>
        Public Overloads Function ToPreviewBag(ByRef dsConfigSettings As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim aBag As beldaVan.Core.Support.PropertyBag
            ' A Nothing dataset returns an empty read-only bag built by CreatePreviewBag.
            If dsConfigSettings Is Nothing Then Return CreatePreviewBag(aBag)
            Dim bolTransfered As Boolean = True
            Try
                ' IsReadOnly is passed as True explicitly, which matches the default, so a preview
                ' bag cannot be edited whatever the caller passes.
                If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvConfigSettings As New DataView(dsConfigSettings.Tables(TableIndex))
                ' Uses the same bounds rule as ToPropertyBag: a missing row leaves a read-only bag
                ' with specs but no values.
                If dvConfigSettings.Count > RowIndex Then
                    Dim drConfigSettings As DataRowView = dvConfigSettings.Item(RowIndex)
                    aBag.Properties("IDConfigSettings").InitializeValues(drConfigSettings("IDConfigSettings"))
                    aBag.Properties("ConfigID").InitializeValues(drConfigSettings("ConfigID"))
                    aBag.Properties("Title").InitializeValues(drConfigSettings("Title"))
                    aBag.Properties("Name").InitializeValues(drConfigSettings("Name"))
                    aBag.Properties("Description").InitializeValues(drConfigSettings("Description"))
                    aBag.Properties("cType").InitializeValues(drConfigSettings("cType"))
                    aBag.Properties("aValue").InitializeValues(drConfigSettings("aValue"))
                    aBag.Properties("Release").InitializeValues(drConfigSettings("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drConfigSettings("LastUpdated"))
                    aBag.Properties("Required").InitializeValues(drConfigSettings("Required"))
                    aBag.Properties("IsNew").InitializeValues(drConfigSettings("IsNew"))
                    aBag.Properties("SectionID").InitializeValues(drConfigSettings("SectionID"))
                    aBag.Properties("SectionType").InitializeValues(drConfigSettings("SectionType"))
                    aBag.Properties("SectionPortalID").InitializeValues(drConfigSettings("SectionPortalID"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
            Return aBag
        End Function


        ''' <summary>
        ''' Turns each row of the table into its own read-only preview bag and returns a Hashtable
        ''' keyed by those bag objects. Each bag's value is a display label. The label is the value
        ''' of the aHash entry keyed by the row ID as text, when aHash has one, or otherwise the
        ''' row's Title.
        ''' </summary>
        Public Overloads Function ToPreviewBags(ByRef dsConfigSettings As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim aHashTable As New Hashtable
            ' A Nothing DataSet gives an empty Hashtable rather than Nothing.
            If dsConfigSettings Is Nothing Then Return aHashTable
            Try
                Dim dvConfigSettings As New DataView(dsConfigSettings.Tables(TableIndex))
                Dim aBag As Core.Support.PropertyBag
                For Each drConfigSettings As DataRowView In dvConfigSettings
                    ' A new bag is created for each row, so entries never share one instance. If
                    ' creating one fails, the method returns Nothing and drops the rows already
                    ' added, unlike the exception path.
                    If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    aBag.Properties("IDConfigSettings").InitializeValues(drConfigSettings("IDConfigSettings"))
                    aBag.Properties("ConfigID").InitializeValues(drConfigSettings("ConfigID"))
                    aBag.Properties("Title").InitializeValues(drConfigSettings("Title"))
                    aBag.Properties("Name").InitializeValues(drConfigSettings("Name"))
                    aBag.Properties("Description").InitializeValues(drConfigSettings("Description"))
                    aBag.Properties("cType").InitializeValues(drConfigSettings("cType"))
                    aBag.Properties("aValue").InitializeValues(drConfigSettings("aValue"))
                    aBag.Properties("Release").InitializeValues(drConfigSettings("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drConfigSettings("LastUpdated"))
                    aBag.Properties("Required").InitializeValues(drConfigSettings("Required"))
                    aBag.Properties("IsNew").InitializeValues(drConfigSettings("IsNew"))
                    aBag.Properties("SectionID").InitializeValues(drConfigSettings("SectionID"))
                    aBag.Properties("SectionType").InitializeValues(drConfigSettings("SectionType"))
                    aBag.Properties("SectionPortalID").InitializeValues(drConfigSettings("SectionPortalID"))
                    ' The ID is converted to a string for the lookup, so aHash must be keyed by
                    ' text. A row with ID 7 matches only the key "7", and the label becomes that
                    ' entry's value.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drConfigSettings("IDConfigSettings"), String)) Then
                        aHashTable.Add(aBag, aHash(CType(drConfigSettings("IDConfigSettings"), String)).value)
                    Else
                        aHashTable.Add(aBag, drConfigSettings("Title"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception discards the partly built table and returns an empty one, so this
                ' path never yields a partial list.
                aHashTable = New Hashtable
            End Try
            Return aHashTable
        End Function

        ''' <summary>
        ''' Copies bag values back into a ConfigSettings. With no target, values go straight into
        ''' this instance's fields, with no notifications or dirty flag. With a target, they go
        ''' through its setters, so each changed value raises PropertyChange and can be vetoed. If
        ''' CreateIfNothing is True and there is no target, a new instance is created, filled
        ''' through its setters and returned through the ByRef argument, leaving this instance
        ''' unchanged.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbConfigSettings As beldaVan.Core.Support.PropertyBag, Optional ByRef objConfigSettings As ConfigSettings = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag is rejected before any field is touched.
            If pbConfigSettings Is Nothing Then Return False
            Dim bolTransfered As Boolean = True
            Try
                If CreateIfNothing And objConfigSettings Is Nothing Then objConfigSettings = New ConfigSettings
                If objConfigSettings Is Nothing Then
                    ' Each read uses a key defined in CreatePropertyBag. A missing key or a value
                    ' that cannot be cast throws, leaving the fields assigned before it already
                    ' changed.
                    _IDConfigSettings = CType(pbConfigSettings.Properties("IDConfigSettings").Value, Integer)
                    ' ConfigID, SectionID and SectionPortalID are read through RawValue.ToInt32(),
                    ' while the other integer keys go through Value and CType.
                    _ConfigID = CType(pbConfigSettings.Properties("ConfigID").RawValue.ToInt32(), Integer)
                    _Title = CType(pbConfigSettings.Properties("Title").Value, String)
                    _Name = CType(pbConfigSettings.Properties("Name").Value, String)
                    _Description = CType(pbConfigSettings.Properties("Description").Value, String)
                    _cType = CType(pbConfigSettings.Properties("cType").Value, Integer)
                    _aValue = CType(pbConfigSettings.Properties("aValue").Value, String)
                    _Release = CType(pbConfigSettings.Properties("Release").Value, Integer)
                    _LastUpdated = CType(pbConfigSettings.Properties("LastUpdated").Value, Date)
                    _Required = CType(pbConfigSettings.Properties("Required").Value, Integer)
                    _IsNewer = CType(pbConfigSettings.Properties("IsNew").Value, Integer)
                    _SectionID = CType(pbConfigSettings.Properties("SectionID").RawValue.ToInt32(), Integer)
                    _SectionType = CType(pbConfigSettings.Properties("SectionType").Value, Integer)
                    _SectionPortalID = CType(pbConfigSettings.Properties("SectionPortalID").RawValue.ToInt32(), Integer)
                Else
                    ' Setting IDConfigSettings goes through ID, so a handler sees that change
                    ' under the name IDConfigSettings, and a veto keeps the target's old ID.
                    objConfigSettings.IDConfigSettings = CType(pbConfigSettings.Properties("IDConfigSettings").Value, Integer)
                    objConfigSettings.ConfigID = CType(pbConfigSettings.Properties("ConfigID").RawValue.ToInt32(), Integer)
                    objConfigSettings.Title = CType(pbConfigSettings.Properties("Title").Value, String)
                    objConfigSettings.Name = CType(pbConfigSettings.Properties("Name").Value, String)
                    objConfigSettings.Description = CType(pbConfigSettings.Properties("Description").Value, String)
                    objConfigSettings.cTypes = CType(pbConfigSettings.Properties("cType").Value, Integer)
                    objConfigSettings.aValue = CType(pbConfigSettings.Properties("aValue").Value, String)
                    objConfigSettings.Release = CType(pbConfigSettings.Properties("Release").Value, Integer)
                    objConfigSettings.LastUpdated = CType(pbConfigSettings.Properties("LastUpdated").Value, Date)
                    objConfigSettings.Required = CType(pbConfigSettings.Properties("Required").Value, Integer)
                    objConfigSettings.IsNewer = CType(pbConfigSettings.Properties("IsNew").Value, Integer)
                    objConfigSettings.SectionID = CType(pbConfigSettings.Properties("SectionID").RawValue.ToInt32(), Integer)
                    objConfigSettings.SectionType = CType(pbConfigSettings.Properties("SectionType").Value, Integer)
                    objConfigSettings.SectionPortalID = CType(pbConfigSettings.Properties("SectionPortalID").RawValue.ToInt32(), Integer)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the target keeps whatever values were set before the exception, and
                ' the method reports False.
                Return False
            End Try
            Return bolTransfered
        End Function

        ''' <summary>
        ''' Builds a new bag with one spec per column, in the same order as the DataSet schema. Each
        ''' title, category and description comes from the definitions registered in LoadProperties,
        ''' so every key used here must exist there. The bag is returned both through pbBag and as
        ''' the result; both are Nothing after a failure.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim aSpec As beldaVan.Core.Support.PropertySpec
                aSpec = New beldaVan.Core.Support.PropertySpec("IDConfigSettings", Properties("IDConfigSettings").Title, GetType(Integer), Properties("IDConfigSettings").Category, Properties("IDConfigSettings").Description)
                ' The ID spec is read-only even in the editable bag, so the record ID can be shown
                ' but not changed from it.
                aSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' Without a DefaultProperty the bag defaults to the ID key. DisplayProperty is
                ' stored as given, including Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigSettings"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
                pbBag.Properties.Add(aSpec)
                ' Title, Name and aValue use text specs, and Description uses an HTML spec.
                ' CreatePreviewBag passes the same final True argument for each of them.
                aSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("cType", Properties("cType").Title, GetType(Integer), Properties("cType").Category, Properties("cType").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyTextSpec("aValue", Properties("aValue").Title, GetType(String), Properties("aValue").Category, Properties("aValue").Description, True)
                pbBag.Properties.Add(aSpec)
                ' Release is chosen from a list. ReleaseDropdown fills a new DropDownList, and
                ' ReturnHashTable turns it into the spec's ListItems, so the choices come from
                ' that helper rather than from this class.
                aSpec = New beldaVan.Core.Support.PropertyListSpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                CType(aSpec, beldaVan.Core.Support.PropertyListSpec).ListItems = beldaVan.Core.Support.Utilities.ReturnHashTable(beldaVan.Core.Support.DropDowns.ReleaseDropdown(New DropDownList, 0, True, "Internal Only", ""))
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("Required", Properties("Required").Title, GetType(Int32), Properties("Required").Category, Properties("Required").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("IsNew", Properties("IsNew").Title, GetType(Int32), Properties("IsNew").Category, Properties("IsNew").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("SectionID", Properties("SectionID").Title, GetType(Integer), Properties("SectionID").Category, Properties("SectionID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("SectionType", Properties("SectionType").Title, GetType(Integer), Properties("SectionType").Category, Properties("SectionType").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("SectionPortalID", Properties("SectionPortalID").Title, GetType(Integer), Properties("SectionPortalID").Category, Properties("SectionPortalID").Description)
                pbBag.Properties.Add(aSpec)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The partly built bag is dropped, so callers checking for Nothing never receive a
                ' bag with missing specs.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same specs as CreatePropertyBag, in the same order, then applies IsReadOnly
        ''' to the whole bag. The two methods must be changed together when a column is added or
        ''' renamed.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim aSpec As beldaVan.Core.Support.PropertySpec
                aSpec = New beldaVan.Core.Support.PropertySpec("IDConfigSettings", Properties("IDConfigSettings").Title, GetType(Integer), Properties("IDConfigSettings").Category, Properties("IDConfigSettings").Description)
                aSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigSettings"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("ConfigID", Properties("ConfigID").Title, GetType(Integer), Properties("ConfigID").Category, Properties("ConfigID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyTextSpec("Name", Properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("cType", Properties("cType").Title, GetType(Integer), Properties("cType").Category, Properties("cType").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyTextSpec("aValue", Properties("aValue").Title, GetType(String), Properties("aValue").Category, Properties("aValue").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertyListSpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                CType(aSpec, beldaVan.Core.Support.PropertyListSpec).ListItems = beldaVan.Core.Support.Utilities.ReturnHashTable(beldaVan.Core.Support.DropDowns.ReleaseDropdown(New DropDownList, 0, True, "Internal Only", ""))
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("Required", Properties("Required").Title, GetType(Int32), Properties("Required").Category, Properties("Required").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("IsNew", Properties("IsNew").Title, GetType(Int32), Properties("IsNew").Category, Properties("IsNew").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("SectionID", Properties("SectionID").Title, GetType(Integer), Properties("SectionID").Category, Properties("SectionID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("SectionType", Properties("SectionType").Title, GetType(Integer), Properties("SectionType").Category, Properties("SectionType").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New beldaVan.Core.Support.PropertySpec("SectionPortalID", Properties("SectionPortalID").Title, GetType(Integer), Properties("SectionPortalID").Category, Properties("SectionPortalID").Description)
                pbBag.Properties.Add(aSpec)
                ' Read-only is applied after every spec has been added. With the default of True,
                ' the preview bag cannot be edited.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' As in CreatePropertyBag, a failure leaves both pbBag and the result as Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region

#Region "Conversions"

        ''' <summary>
        ''' Registers the display definition for each key: the key, the title shown in bags, a
        ''' description and a category. CreatePropertyBag and CreatePreviewBag look these up by key,
        ''' so the keys here must match the column names, including cType and IsNew.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDConfigSettings", New beldaVan.Core.Support.PropertyDefinition("IDConfigSettings", "Unique ID", "The unique id assigned to the record", "Miscellaneous"))
            Properties.Add("ConfigID", New beldaVan.Core.Support.PropertyDefinition("ConfigID", "Configuration", "The configuration the setting belongs to", "Miscellaneous"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The public title displayed online", "General Information"))
            Properties.Add("Name", New beldaVan.Core.Support.PropertyDefinition("Name", "Name", "Internal name for setting", "General Information"))
            Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description", "Description", "A description about the setting", "General Information"))
            ' The cType key is shown with the title Type, and the Release key below with the title
            ' Status. Bag labels therefore differ from the property names.
            Properties.Add("cType", New beldaVan.Core.Support.PropertyDefinition("cType", "Type", "The type of the value specified", "General Information"))
            Properties.Add("aValue", New beldaVan.Core.Support.PropertyDefinition("aValue", "Value", "The value of the setting", "General Information"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status of the section", "Miscellaneous"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "The date the record was last updated", "Miscellaneous"))
            Properties.Add("Required", New beldaVan.Core.Support.PropertyDefinition("Required", "Required", "Whether the setting is required to function properly", "Detailed Information"))
            Properties.Add("IsNew", New beldaVan.Core.Support.PropertyDefinition("IsNew", "New", "Whether the setting is new or existing", "Detailed Information"))
            Properties.Add("SectionID", New beldaVan.Core.Support.PropertyDefinition("SectionID", "Section Value", "The specific record of the section", "Detailed Information"))
            Properties.Add("SectionType", New beldaVan.Core.Support.PropertyDefinition("SectionType", "Section Type", "The type of data to reference", "Detailed Information"))
            Properties.Add("SectionPortalID", New beldaVan.Core.Support.PropertyDefinition("SectionPortalID", "Section Portal", "The portal the section type references", "Detailed Information"))
        End Sub

        ''' <summary>
        ''' Reports Object, so Convert calls on a ConfigSettings go through the methods below. For
        ''' example, Convert.ToInt32 yields the record ID.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive ID. An ID of 0, the default for an unloaded setting, and any
        ''' negative ID give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDConfigSettings > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Range-checked by Convert: ID 200 gives 200, while ID 300 or any negative ID throws
        ''' OverflowException.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDConfigSettings)
        End Function
        ''' <summary>
        ''' Gives the character whose code is the ID; for example, ID 65 gives "A". A negative ID or
        ''' one above 65535 throws OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDConfigSettings)
        End Function
        ''' <summary>
        ''' The only conversion not based on the ID. It returns LastUpdated unchanged and ignores
        ''' provider.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function
        ''' <summary>
        ''' Decimal, Double, Int64 and Single can hold every Int32, so these ID conversions never
        ''' overflow.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDConfigSettings)
        End Function
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDConfigSettings)
        End Function
        ''' <summary>
        ''' Throws OverflowException for IDs outside -32768 to 32767; for example, ID 40000 throws.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDConfigSettings)
        End Function
        ''' <summary>
        ''' Returns the ID directly, with no Convert call and no range check.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDConfigSettings
        End Function
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDConfigSettings)
        End Function
        ''' <summary>
        ''' Accepts IDs from -128 to 127 only; ID 128 throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDConfigSettings)
        End Function
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDConfigSettings)
        End Function
        ''' <summary>
        ''' provider is ignored, so the result is the same text as the parameterless ToString.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDConfigSettings)
        End Function
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the ID, not the whole object, to the requested type: String gives "42" for
            ' ID 42. Boolean gives True for any nonzero ID, so a negative ID differs from
            ' ToBoolean here. provider is not forwarded.
            Return Convert.ChangeType(_IDConfigSettings, conversionType)
        End Function
        ''' <summary>
        ''' Throws OverflowException for any negative ID and for IDs above 65535.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDConfigSettings)
        End Function
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Negative IDs throw OverflowException; every non-negative Int32 fits, as it does for
            ' ToUInt64 below.
            Return Convert.ToUInt32(_IDConfigSettings)
        End Function
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDConfigSettings)
        End Function

#End Region

    End Class

End Namespace
