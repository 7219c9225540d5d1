' Holds one task record as seventeen typed fields and moves it between four shapes: the object
' itself, an ADO.NET DataSet row, a PropertyBag for property-grid style editing or read-only
' preview, and IConvertible conversions keyed on the record id. The property setters are the
' tracked path: each one compares the new value with the old, raises PropertyChange with a cancel
' flag, then marks the object dirty and revalidates. Fill, the full constructor and the
' load-into-self branches of FromDataSet and FromPropertyBag write the fields directly, so they
' raise no change events and leave the dirty flag alone. The DataSet schema built by
' CreateDataset, the bag specs and the names registered in LoadProperties must all use the same
' field names. Option Strict Off is needed because rows and bag values come back as Object and are
' assigned to typed fields through late-bound implicit conversion.
Option Strict Off
Option Explicit On

Imports System.Data
Imports beldaVan.Core.Support
Imports System.ComponentModel

Namespace Transport
    ''' <summary>
    ''' Each public field property is marked XmlAttribute, so XML serialization writes the whole
    ''' record as attributes of a single Tasks element. ID is both XmlIgnore and Browsable(False),
    ''' so IDTasks is the only form of the key that is serialized or shown in a property grid.
    ''' </summary>
    <Serializable(), Xml.Serialization.XmlRoot("Tasks")> _
    Public Class Tasks
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Backing fields for the seventeen columns. The column and bag-spec names used further
        ''' down match these names with the leading underscore removed, and that match is what lets
        ''' the DataSet and PropertyBag code move values in and out.
        ''' </summary>
        Private _IDTasks As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' A freshly constructed record carries this fixed date literal rather than the minimum
        ''' Date value. Code that needs to tell whether a creation date was ever set has to compare
        ''' against this literal.
        ''' </summary>
        Private _CreatedDate As Date = #1/1/1970#
        Private _PortalID As Integer = 0
        Private _Scope As Integer = 0
        Private _ScopeID As Integer = 0
        Private _UsersID As Integer = 0
        Private _TaskType As Integer = 0
        Private _TaskItemID As Integer = 0
        Private _TaskCode As Integer = 0
        Private _AppName As String = ""
        Private _Message As String = ""
        Private _ExtendedInfo As String = ""
        Private _Priority As Integer = 0
        Private _Status As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Now is evaluated each time an instance is constructed, so every new record starts
        ''' stamped with its own construction time until Fill, FromDataSet or a setter replaces the
        ''' value.
        ''' </summary>
        Private _LastUpdated As Date = Now

        ''' <summary>
        ''' Validation has no rules: every call marks the record valid. The constructors, Fill and
        ''' every committed setter call it, so adding a rule here takes effect at each of those
        ''' points at once.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' Builds an empty record whose fields keep their declared defaults. FromPropertyBag and
        ''' the array branch of FromDataSet use this constructor before filling the new instance.
        ''' </summary>
        Public Sub New()
            MyBase.New("Tasks")

            Validate()
        End Sub
        ''' <summary>
        ''' Same defaults as the parameterless constructor, but the given cache manager is stored in
        ''' the inherited Cache property before validation runs.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Tasks")

            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Sets all seventeen fields in declaration order without calling the property setters. The
        ''' new instance therefore raises no PropertyChange and does not set _IsDirty for these
        ''' initial values.
        ''' </summary>
        Public Sub New(ByVal IDTasks As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("Tasks")

            _IDTasks = IDTasks
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _PortalID = PortalID
            _Scope = Scope
            _ScopeID = ScopeID
            _UsersID = UsersID
            _TaskType = TaskType
            _TaskItemID = TaskItemID
            _TaskCode = TaskCode
            _AppName = AppName
            _Message = Message
            _ExtendedInfo = ExtendedInfo
            _Priority = Priority
            _Status = Status
            _Release = Release
            _LastUpdated = LastUpdated

            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites every field of an existing instance in one call. Like the full constructor,
        ''' it writes the fields directly, so listeners get no PropertyChange and the dirty flag
        ''' keeps whatever value it had. FromDataSet relies on this to load rows without the records
        ''' appearing edited. Values coming from DataRowView items are Object, and they are
        ''' converted to these typed parameters at the call site.
        ''' </summary>
        Public Sub Fill(ByVal IDTasks As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            _IDTasks = IDTasks
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _PortalID = PortalID
            _Scope = Scope
            _ScopeID = ScopeID
            _UsersID = UsersID
            _TaskType = TaskType
            _TaskItemID = TaskItemID
            _TaskCode = TaskCode
            _AppName = AppName
            _Message = Message
            _ExtendedInfo = ExtendedInfo
            _Priority = Priority
            _Status = Status
            _Release = Release
            _LastUpdated = LastUpdated

            Validate()
        End Sub

        ''' <summary>
        ''' Returns only the id as text; for example, an id of 42 gives "42". Because this is
        ''' declared Overloads, it is the method chosen when the caller's reference is typed as
        ''' Tasks.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDTasks.ToString()
        End Function

        ''' <summary>
        ''' Two records are equal when they have the same runtime type and the same id, whatever
        ''' their other fields hold.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Comparing the exact runtime types means an instance of a derived type is never equal
            ' to a plain Tasks, even when the ids match.
            If (obj Is Nothing OrElse Me.GetType IsNot obj.GetType) Then
                Return False
            End If

            Return CType(obj, Tasks).IDTasks = IDTasks
        End Function

#Region "Props"

        ''' <summary>
        ''' The inherited key property. Every id change goes through this setter, including writes
        ''' to IDTasks, so the change event, dirty flag and revalidation happen in one place. The
        ''' event is raised under the name "IDTasks", not "ID".
        ''' </summary>
        <Browsable(False), Xml.Serialization.XmlIgnore()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDTasks
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the value the field already holds does nothing: no event, no dirty
                ' flag, no validation.
                If Value <> _IDTasks Then
                    Dim cancel As Boolean
                    ' cancel starts False and is checked after the call, so PropertyChange can
                    ' veto the change; when it does, the field and dirty flag stay as they were.
                    PropertyChange(Me, "IDTasks", Value, _IDTasks, cancel)
                    If Not cancel Then
                        ' The dirty flag is set before the field is written, and it is only ever
                        ' set here, never cleared. Loading paths that bypass the setters leave it
                        ' untouched.
                        _IsDirty = True
                        _IDTasks = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' The serialized and browsable form of the key. It reads the same field as ID.
        ''' </summary>
        <Description("The unique id assigned to the record"), Xml.Serialization.XmlAttribute("IDTasks")> _
        Public Property IDTasks() As Integer
            Get
                Return _IDTasks
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID so that an id written through either property follows the same
                ' event and dirty-tracking path.
                Me.ID = Value
            End Set
        End Property


        ''' <summary>
        ''' Same guarded pattern as ID: skip if unchanged, let PropertyChange veto, then mark dirty,
        ''' store and revalidate. The properties that follow differ only in field, type and event
        ''' name.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("CreatedByUsersID")> _
        Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _CreatedByUsersID Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date counterpart of the guarded setter pattern.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("CreatedDate")> _
        Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' DateTime.Compare treats two dates as equal only when their ticks match exactly.
                ' A value differing by a single tick therefore still raises PropertyChange and
                ' marks the record dirty.
                If DateTime.Compare(Value, _CreatedDate) <> 0 Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer setter following the same veto-then-commit pattern. The event name passed to
        ''' PropertyChange is the property name, so listeners can switch on it.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("PortalID")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PortalID Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded setter; unchanged values are ignored before PropertyChange is raised.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("Scope")> _
        Public Property Scope() As Integer
            Get
                Return _Scope
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Scope Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Scope", Value, _Scope, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Scope = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded setter with the same veto and dirty-flag handling.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("ScopeID")> _
        Public Property ScopeID() As Integer
            Get
                Return _ScopeID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ScopeID Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "ScopeID", Value, _ScopeID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ScopeID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded setter; the event carries both the new value and the old value.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("UsersID")> _
        Public Property UsersID() As Integer
            Get
                Return _UsersID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _UsersID Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "UsersID", Value, _UsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _UsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded setter in the shared pattern.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("TaskType")> _
        Public Property TaskType() As Integer
            Get
                Return _TaskType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _TaskType Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "TaskType", Value, _TaskType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TaskType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded setter in the shared pattern.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("TaskItemID")> _
        Public Property TaskItemID() As Integer
            Get
                Return _TaskItemID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _TaskItemID Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "TaskItemID", Value, _TaskItemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TaskItemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded setter in the shared pattern.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("TaskCode")> _
        Public Property TaskCode() As Integer
            Get
                Return _TaskCode
            End Get
            Set(ByVal Value As Integer)
                If Value <> _TaskCode Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "TaskCode", Value, _TaskCode, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TaskCode = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' String setter following the same pattern as the numeric ones.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("AppName")> _
        Public Property AppName() As String
            Get
                Return _AppName
            End Get
            Set(ByVal Value As String)
                ' VB string <> treats Nothing and "" as equal. Assigning Nothing when the field
                ' holds "" is therefore ignored, and the field keeps "" rather than becoming
                ' Nothing.
                If Value <> _AppName Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "AppName", Value, _AppName, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AppName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' String setter; the Nothing-versus-empty comparison behaves as in AppName.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("Message")> _
        Public Property Message() As String
            Get
                Return _Message
            End Get
            Set(ByVal Value As String)
                If Value <> _Message Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Message", Value, _Message, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Message = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' String setter with the same comparison rules as AppName.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("ExtendedInfo")> _
        Public Property ExtendedInfo() As String
            Get
                Return _ExtendedInfo
            End Get
            Set(ByVal Value As String)
                If Value <> _ExtendedInfo Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "ExtendedInfo", Value, _ExtendedInfo, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ExtendedInfo = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded integer setter.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("Priority")> _
        Public Property Priority() As Integer
            Get
                Return _Priority
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Priority Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Priority", Value, _Priority, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Priority = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded integer setter.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("Status")> _
        Public Property Status() As Integer
            Get
                Return _Status
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Status Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "Status", Value, _Status, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Status = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guarded integer setter.
        ''' </summary>
        <Description(""), Xml.Serialization.XmlAttribute("Release")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim cancel As Boolean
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
        ''' Setting this explicitly is the only way to change the timestamp after construction apart
        ''' from Fill or the loaders; the setters for other fields do not touch it.
        ''' </summary>
        <Description("The last time the record was updated"), Xml.Serialization.XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Same exact-tick comparison as CreatedDate.
                If DateTime.Compare(Value, _LastUpdated) <> 0 Then
                    Dim cancel As Boolean
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

        '--To Create A Dataset for a single record or an array of records
        Public Function ToDataSet(Optional ByRef objTasks() As Tasks = Nothing) As DataSet
            ' Converts to a DataSet with one Tasks table. With no array argument the single row
            ' comes from this instance's fields. With an array, one row is added per element in
            ' array order, and this instance's own fields are ignored. An empty array yields a
            ' table with the schema and no rows. Any failure ends in Nothing.
            Try
                Dim dsTasks As DataSet

                ' The schema comes from CreateDataset. If it reports failure, the function skips
                ' straight to the final Return Nothing.
                If CreateDataset(dsTasks) Then
                    ' No need to loop as we are creating a dataset for a single record
                    If objTasks Is Nothing Then
                        ' Add our new row
                        Dim NewRow As DataRow

                        NewRow = dsTasks.Tables("Tasks").NewRow

                        ' Values are written under the same column names CreateDataset defines. A
                        ' misspelled name here throws, and the Catch turns that into a Nothing
                        ' result.
                        NewRow("IDTasks") = _IDTasks

                        NewRow("CreatedByUsersID") = _CreatedByUsersID

                        NewRow("CreatedDate") = _CreatedDate

                        NewRow("PortalID") = _PortalID

                        NewRow("Scope") = _Scope

                        NewRow("ScopeID") = _ScopeID

                        NewRow("UsersID") = _UsersID

                        NewRow("TaskType") = _TaskType

                        NewRow("TaskItemID") = _TaskItemID

                        NewRow("TaskCode") = _TaskCode

                        NewRow("AppName") = _AppName

                        NewRow("Message") = _Message

                        NewRow("ExtendedInfo") = _ExtendedInfo

                        NewRow("Priority") = _Priority

                        NewRow("Status") = _Status

                        NewRow("Release") = _Release

                        NewRow("LastUpdated") = _LastUpdated

                        ' The single row is only added after every column is set, so the table
                        ' never holds a half-filled row.
                        dsTasks.Tables("Tasks").Rows.Add(NewRow)
                    Else
                        ' Loop for an array of records in objTasks
                        Dim _Tasks As Tasks
                        Dim NewRow As DataRow

                        ' Elements are read through their public properties. A Nothing element
                        ' throws on the first property read, and the whole call then returns
                        ' Nothing instead of a partial DataSet.
                        For Each _Tasks In objTasks
                            NewRow = dsTasks.Tables("Tasks").NewRow

                            ' ID and IDTasks read the same field; either works for the key column.
                            NewRow("IDTasks") = _Tasks.ID

                            NewRow("CreatedByUsersID") = _Tasks.CreatedByUsersID

                            NewRow("CreatedDate") = _Tasks.CreatedDate

                            NewRow("PortalID") = _Tasks.PortalID

                            NewRow("Scope") = _Tasks.Scope

                            NewRow("ScopeID") = _Tasks.ScopeID

                            NewRow("UsersID") = _Tasks.UsersID

                            NewRow("TaskType") = _Tasks.TaskType

                            NewRow("TaskItemID") = _Tasks.TaskItemID

                            NewRow("TaskCode") = _Tasks.TaskCode

                            NewRow("AppName") = _Tasks.AppName

                            NewRow("Message") = _Tasks.Message

                            NewRow("ExtendedInfo") = _Tasks.ExtendedInfo

                            NewRow("Priority") = _Tasks.Priority

                            NewRow("Status") = _Tasks.Status

                            NewRow("Release") = _Tasks.Release

                            NewRow("LastUpdated") = _Tasks.LastUpdated

                            ' IDTasks is the table's primary key, so an array holding two records
                            ' with the same id makes this Add throw a constraint exception. The
                            ' DataSet is then discarded.
                            dsTasks.Tables("Tasks").Rows.Add(NewRow)
                        Next
                    End If

                    ' Reached only when CreateDataset succeeded and every row was added.
                    Return dsTasks
                End If
            Catch ex As Exception
                ' When ThrowErrors is set the exception goes to RaiseError; otherwise it is
                ' published through the Exception Management Application Block. In either case, if
                ' control returns here, the function falls through to Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try

            ' The shared exit for both a failed schema build and a caught exception.
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads from the table at TableIndex. Without an array argument, the first row is written
        ''' straight into this instance. With an array argument, the array is replaced by one new
        ''' record per row. It returns True on success, and False for a Nothing DataSet, an empty
        ''' table or any exception.
        ''' </summary>
        Public Function FromDataSet(ByRef dsTasks As DataSet, Optional ByRef objTasks() As Tasks = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim drvTasks As DataRowView

            ' A Nothing DataSet returns False before anything is touched, including the caller's
            ' array.
            If dsTasks Is Nothing Then
                Return False
            End If

            ' Assigning the function name sets the default result; the failure branches below
            ' overwrite it with False.
            FromDataSet = True

            Try
                ' A fresh unfiltered, unsorted view keeps the table's row order. An out-of-range
                ' TableIndex throws here and is caught below.
                Dim dvTasks As New DataView(dsTasks.Tables(TableIndex))

                ' An empty table is treated as failure rather than as an empty result.
                If dvTasks.Count > 0 Then
                    Dim i As Integer = 0

                    ' The array argument only selects the mode: Nothing means load into self, and
                    ' any array, even an empty one, means load into the array.
                    If objTasks Is Nothing Then
                        ' Load just the first row available in the dataview
                        drvTasks = dvTasks.Item(0)

                        ' Late binding converts each Object item to the field's type. A DBNull in
                        ' any column cannot convert and throws, leaving the fields already
                        ' assigned with the new row's values and the rest with their old ones.
                        _IDTasks = drvTasks.Item("IDTasks")

                        _CreatedByUsersID = drvTasks.Item("CreatedByUsersID")

                        _CreatedDate = drvTasks.Item("CreatedDate")

                        _PortalID = drvTasks.Item("PortalID")

                        _Scope = drvTasks.Item("Scope")

                        _ScopeID = drvTasks.Item("ScopeID")

                        _UsersID = drvTasks.Item("UsersID")

                        _TaskType = drvTasks.Item("TaskType")

                        _TaskItemID = drvTasks.Item("TaskItemID")

                        _TaskCode = drvTasks.Item("TaskCode")

                        _AppName = drvTasks.Item("AppName")

                        _Message = drvTasks.Item("Message")

                        _ExtendedInfo = drvTasks.Item("ExtendedInfo")

                        _Priority = drvTasks.Item("Priority")

                        _Status = drvTasks.Item("Status")

                        _Release = drvTasks.Item("Release")

                        ' This direct load skips PropertyChange, the dirty flag and Validate, so
                        ' the instance looks unmodified afterwards.
                        _LastUpdated = drvTasks.Item("LastUpdated")

                    Else
                        ' ReDim without Preserve discards whatever the caller passed in. For
                        ' example, a 3-row view gives indices 0 through 2.
                        ReDim objTasks(dvTasks.Count - 1)

                        ' Loop for an array of records in the dataview
                        For Each drvTasks In dvTasks
                            ' Each row gets its own new record, loaded with Fill so that none of
                            ' the new records is marked dirty.
                            objTasks(i) = New Tasks()
                            objTasks(i).Fill(drvTasks.Item("IDTasks"), drvTasks.Item("CreatedByUsersID"), drvTasks.Item("CreatedDate"), drvTasks.Item("PortalID"), drvTasks.Item("Scope"), drvTasks.Item("ScopeID"), drvTasks.Item("UsersID"), drvTasks.Item("TaskType"), drvTasks.Item("TaskItemID"), drvTasks.Item("TaskCode"), drvTasks.Item("AppName"), drvTasks.Item("Message"), drvTasks.Item("ExtendedInfo"), drvTasks.Item("Priority"), drvTasks.Item("Status"), drvTasks.Item("Release"), drvTasks.Item("LastUpdated"))

                            ' i tracks the array slot; each row visited by For Each fills the next
                            ' slot.
                            i = i + 1
                        Next
                    End If
                Else
                    ' On an empty table the caller's array is cleared to Nothing, which separates
                    ' "no rows" from a filled array.
                    objTasks = Nothing
                    FromDataSet = False
                End If
            Catch ex As Exception
                ' Same error routing as ToDataSet. In the array branch, slots after the failing
                ' row stay Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Whatever the error route, the function reports failure.
                FromDataSet = False
            End Try
        End Function

        ''' <summary>
        ''' Builds the empty schema both ToDataSet and callers rely on: one table named Tasks with
        ''' seventeen typed columns and IDTasks as the primary key. The new DataSet is handed back
        ''' through the ByRef argument, and the return value says whether the build finished.
        ''' </summary>
        Public Function CreateDataset(ByRef dsTasks As DataSet) As Boolean
            Dim _PK As DataColumn
            CreateDataset = True

            Try
                ' A new DataSet replaces any DataSet the caller passed in, so the argument's
                ' previous contents never reach the result.
                dsTasks = New DataSet
                Dim trsTasks As DataTable

                ' The table name "Tasks" is what ToDataSet later looks up, so the two must match.
                trsTasks = dsTasks.Tables.Add("Tasks")

                With trsTasks.Columns
                    ' The key column is kept so it can become the primary key after all columns
                    ' exist.
                    _PK = .Add("IDTasks", System.Type.GetType("System.Int32"))

                    .Add("CreatedByUsersID", System.Type.GetType("System.Int32"))

                    .Add("CreatedDate", System.Type.GetType("System.DateTime"))

                    .Add("PortalID", System.Type.GetType("System.Int32"))

                    .Add("Scope", System.Type.GetType("System.Int32"))

                    .Add("ScopeID", System.Type.GetType("System.Int32"))

                    .Add("UsersID", System.Type.GetType("System.Int32"))

                    .Add("TaskType", System.Type.GetType("System.Int32"))

                    .Add("TaskItemID", System.Type.GetType("System.Int32"))

                    .Add("TaskCode", System.Type.GetType("System.Int32"))

                    ' The three text columns carry no length limit in the DataSet; the limits live
                    ' only in the bag specs built by CreatePropertyBag.
                    .Add("AppName", System.Type.GetType("System.String"))

                    .Add("Message", System.Type.GetType("System.String"))

                    .Add("ExtendedInfo", System.Type.GetType("System.String"))

                    .Add("Priority", System.Type.GetType("System.Int32"))

                    .Add("Status", System.Type.GetType("System.Int32"))

                    .Add("Release", System.Type.GetType("System.Int32"))

                    .Add("LastUpdated", System.Type.GetType("System.DateTime"))

                End With

                ' Making IDTasks the primary key makes the table reject duplicate ids and Nothing
                ' ids, which is what stops ToDataSet from adding two records with one id.
                trsTasks.PrimaryKey = New DataColumn() {_PK}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the ByRef DataSet may be left partly built, so callers must check the
                ' returned flag before using it.
                CreateDataset = False

            End Try
        End Function

        '--To Create A PropertyBag for a single record or return properties array from a dataset
        Public Function ToPropertyBag(Optional ByRef objTasks As Tasks = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            ' Builds an editable bag from this instance, or from objTasks when one is given.
            ' DefaultProperty and DisplayProperty are passed through to CreatePropertyBag. It
            ' returns Nothing when the bag cannot be built or any value fails.
            Try
                Dim pbTasks As PropertyBag

                ' CreatePropertyBag fills pbTasks through its ByRef argument and also returns it;
                ' a Nothing return means the specs could not be built.
                If CreatePropertyBag(pbTasks, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                ' Without an argument the values come straight from the backing fields, so no
                ' getters run.
                If objTasks Is Nothing Then
                    pbTasks.Properties("IDTasks").InitializeValues(_IDTasks)

                    pbTasks.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)

                    pbTasks.Properties("CreatedDate").InitializeValues(_CreatedDate)

                    pbTasks.Properties("PortalID").InitializeValues(_PortalID)

                    pbTasks.Properties("Scope").InitializeValues(_Scope)

                    pbTasks.Properties("ScopeID").InitializeValues(_ScopeID)

                    pbTasks.Properties("UsersID").InitializeValues(_UsersID)

                    pbTasks.Properties("TaskType").InitializeValues(_TaskType)

                    pbTasks.Properties("TaskItemID").InitializeValues(_TaskItemID)

                    pbTasks.Properties("TaskCode").InitializeValues(_TaskCode)

                    pbTasks.Properties("AppName").InitializeValues(_AppName)

                    pbTasks.Properties("Message").InitializeValues(_Message)

                    pbTasks.Properties("ExtendedInfo").InitializeValues(_ExtendedInfo)

                    pbTasks.Properties("Priority").InitializeValues(_Priority)

                    pbTasks.Properties("Status").InitializeValues(_Status)

                    pbTasks.Properties("Release").InitializeValues(_Release)

                    pbTasks.Properties("LastUpdated").InitializeValues(_LastUpdated)

                Else
                    ' With an argument the values are read through the other record's public
                    ' properties.
                    pbTasks.Properties("IDTasks").InitializeValues(objTasks.IDTasks)

                    pbTasks.Properties("CreatedByUsersID").InitializeValues(objTasks.CreatedByUsersID)

                    pbTasks.Properties("CreatedDate").InitializeValues(objTasks.CreatedDate)

                    pbTasks.Properties("PortalID").InitializeValues(objTasks.PortalID)

                    pbTasks.Properties("Scope").InitializeValues(objTasks.Scope)

                    pbTasks.Properties("ScopeID").InitializeValues(objTasks.ScopeID)

                    pbTasks.Properties("UsersID").InitializeValues(objTasks.UsersID)

                    pbTasks.Properties("TaskType").InitializeValues(objTasks.TaskType)

                    pbTasks.Properties("TaskItemID").InitializeValues(objTasks.TaskItemID)

                    pbTasks.Properties("TaskCode").InitializeValues(objTasks.TaskCode)

                    pbTasks.Properties("AppName").InitializeValues(objTasks.AppName)

                    pbTasks.Properties("Message").InitializeValues(objTasks.Message)

                    pbTasks.Properties("ExtendedInfo").InitializeValues(objTasks.ExtendedInfo)

                    pbTasks.Properties("Priority").InitializeValues(objTasks.Priority)

                    pbTasks.Properties("Status").InitializeValues(objTasks.Status)

                    pbTasks.Properties("Release").InitializeValues(objTasks.Release)

                    pbTasks.Properties("LastUpdated").InitializeValues(objTasks.LastUpdated)

                End If

                ' The bag returned holds the full spec list, each spec seeded with one value.
                Return pbTasks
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
        ''' Builds an editable bag from the row at RowIndex of the table at TableIndex. If the index
        ''' is past the end of the view, the bag is returned with its specs but without row values.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsTasks As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim drvTasks As DataRowView
            Dim pbTasks As PropertyBag

            ' With no DataSet this returns a spec-only bag built with the default property
            ' settings. The DefaultProperty and DisplayProperty arguments are not used on this
            ' path, and it runs outside the Try.
            If dsTasks Is Nothing Then
                ' pbTasks is filled ByRef by the call, and the same bag is returned.
                Return CreatePropertyBag(pbTasks)
            End If

            Try
                If CreatePropertyBag(pbTasks, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                ' An out-of-range TableIndex throws here and the caller receives Nothing.
                Dim dvTasks As New DataView(dsTasks.Tables(TableIndex))

                ' For example, with 3 rows a RowIndex of 3 skips loading. A negative RowIndex
                ' passes this test, then fails in the item lookup and ends in the Catch.
                If dvTasks.Count > RowIndex Then
                    ' Load just the records for the selected index passed in
                    drvTasks = dvTasks.Item(RowIndex)

                    ' Row items are passed through as Object, so DBNull reaches InitializeValues
                    ' unconverted.
                    pbTasks.Properties("IDTasks").InitializeValues(drvTasks.Item("IDTasks"))

                    pbTasks.Properties("CreatedByUsersID").InitializeValues(drvTasks.Item("CreatedByUsersID"))

                    pbTasks.Properties("CreatedDate").InitializeValues(drvTasks.Item("CreatedDate"))

                    pbTasks.Properties("PortalID").InitializeValues(drvTasks.Item("PortalID"))

                    pbTasks.Properties("Scope").InitializeValues(drvTasks.Item("Scope"))

                    pbTasks.Properties("ScopeID").InitializeValues(drvTasks.Item("ScopeID"))

                    pbTasks.Properties("UsersID").InitializeValues(drvTasks.Item("UsersID"))

                    pbTasks.Properties("TaskType").InitializeValues(drvTasks.Item("TaskType"))

                    pbTasks.Properties("TaskItemID").InitializeValues(drvTasks.Item("TaskItemID"))

                    pbTasks.Properties("TaskCode").InitializeValues(drvTasks.Item("TaskCode"))

                    pbTasks.Properties("AppName").InitializeValues(drvTasks.Item("AppName"))

                    pbTasks.Properties("Message").InitializeValues(drvTasks.Item("Message"))

                    pbTasks.Properties("ExtendedInfo").InitializeValues(drvTasks.Item("ExtendedInfo"))

                    pbTasks.Properties("Priority").InitializeValues(drvTasks.Item("Priority"))

                    pbTasks.Properties("Status").InitializeValues(drvTasks.Item("Status"))

                    pbTasks.Properties("Release").InitializeValues(drvTasks.Item("Release"))

                    pbTasks.Properties("LastUpdated").InitializeValues(drvTasks.Item("LastUpdated"))

                End If

                ' The bag is returned whether or not a row was loaded.
                Return pbTasks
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
        ''' Same row selection as the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag with IsReadOnly set to True.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsTasks As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim drvTasks As DataRowView
            Dim pbTasks As PropertyBag

            If dsTasks Is Nothing Then
                ' With no DataSet this returns an editable spec-only bag from CreatePropertyBag,
                ' not a preview bag.
                Return CreatePropertyBag(pbTasks)
            End If

            Try
                ' True asks CreatePreviewBag to mark the whole bag read-only after its specs are
                ' added.
                If CreatePreviewBag(pbTasks, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim dvTasks As New DataView(dsTasks.Tables(TableIndex))

                ' The same past-the-end and negative RowIndex cases apply as in ToPropertyBag.
                If dvTasks.Count > RowIndex Then
                    ' Load just the records for the selected index passed in
                    drvTasks = dvTasks.Item(RowIndex)

                    pbTasks.Properties("IDTasks").InitializeValues(drvTasks.Item("IDTasks"))

                    pbTasks.Properties("CreatedByUsersID").InitializeValues(drvTasks.Item("CreatedByUsersID"))

                    pbTasks.Properties("CreatedDate").InitializeValues(drvTasks.Item("CreatedDate"))

                    pbTasks.Properties("PortalID").InitializeValues(drvTasks.Item("PortalID"))

                    pbTasks.Properties("Scope").InitializeValues(drvTasks.Item("Scope"))

                    pbTasks.Properties("ScopeID").InitializeValues(drvTasks.Item("ScopeID"))

                    pbTasks.Properties("UsersID").InitializeValues(drvTasks.Item("UsersID"))

                    pbTasks.Properties("TaskType").InitializeValues(drvTasks.Item("TaskType"))

                    pbTasks.Properties("TaskItemID").InitializeValues(drvTasks.Item("TaskItemID"))

                    pbTasks.Properties("TaskCode").InitializeValues(drvTasks.Item("TaskCode"))

                    pbTasks.Properties("AppName").InitializeValues(drvTasks.Item("AppName"))

                    pbTasks.Properties("Message").InitializeValues(drvTasks.Item("Message"))

                    pbTasks.Properties("ExtendedInfo").InitializeValues(drvTasks.Item("ExtendedInfo"))

                    pbTasks.Properties("Priority").InitializeValues(drvTasks.Item("Priority"))

                    pbTasks.Properties("Status").InitializeValues(drvTasks.Item("Status"))

                    pbTasks.Properties("Release").InitializeValues(drvTasks.Item("Release"))

                    pbTasks.Properties("LastUpdated").InitializeValues(drvTasks.Item("LastUpdated"))

                End If

                Return pbTasks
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
        ''' Builds one read-only preview bag per row of the chosen table. The Hashtable returned is
        ''' keyed by the bag, and each value is either the row's id or, when aHash has an entry for
        ''' that id, the value stored in aHash under it.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsTasks As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim drvTasks As DataRowView
            Dim pbTasks As PropertyBag

            ' The function name is the result variable, and it starts as an empty table so a
            ' Nothing DataSet returns empty rather than Nothing.
            ToPreviewBags = New Hashtable()
            ' No DataSet means an empty result, not an error.
            If dsTasks Is Nothing Then
                Return ToPreviewBags
            End If

            Try
                ' Rows are visited in table order; an invalid TableIndex throws and is caught.
                Dim dvTasks As New DataView(dsTasks.Tables(TableIndex))


                ' pbTasks is replaced by a new bag on each pass, so each Hashtable entry holds its
                ' own bag.
                For Each drvTasks In dvTasks

                    ' If a bag cannot be built, the whole call returns Nothing. That differs from
                    ' the empty table returned for a missing DataSet or a caught exception.
                    If CreatePreviewBag(pbTasks, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If


                    pbTasks.Properties("IDTasks").InitializeValues(drvTasks.Item("IDTasks"))

                    pbTasks.Properties("CreatedByUsersID").InitializeValues(drvTasks.Item("CreatedByUsersID"))

                    pbTasks.Properties("CreatedDate").InitializeValues(drvTasks.Item("CreatedDate"))

                    pbTasks.Properties("PortalID").InitializeValues(drvTasks.Item("PortalID"))

                    pbTasks.Properties("Scope").InitializeValues(drvTasks.Item("Scope"))

                    pbTasks.Properties("ScopeID").InitializeValues(drvTasks.Item("ScopeID"))

                    pbTasks.Properties("UsersID").InitializeValues(drvTasks.Item("UsersID"))

                    pbTasks.Properties("TaskType").InitializeValues(drvTasks.Item("TaskType"))

                    pbTasks.Properties("TaskItemID").InitializeValues(drvTasks.Item("TaskItemID"))

                    pbTasks.Properties("TaskCode").InitializeValues(drvTasks.Item("TaskCode"))

                    pbTasks.Properties("AppName").InitializeValues(drvTasks.Item("AppName"))

                    pbTasks.Properties("Message").InitializeValues(drvTasks.Item("Message"))

                    pbTasks.Properties("ExtendedInfo").InitializeValues(drvTasks.Item("ExtendedInfo"))

                    pbTasks.Properties("Priority").InitializeValues(drvTasks.Item("Priority"))

                    pbTasks.Properties("Status").InitializeValues(drvTasks.Item("Status"))

                    pbTasks.Properties("Release").InitializeValues(drvTasks.Item("Release"))

                    pbTasks.Properties("LastUpdated").InitializeValues(drvTasks.Item("LastUpdated"))

                    ' aHash is looked up by the id as a string; for example, id 42 is looked up as
                    ' "42". AndAlso keeps ContainsKey from running when aHash is Nothing.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvTasks.Item("IDTasks"))) Then
                        ' When the id is mapped, the entry's value replaces the id as the
                        ' Hashtable value.
                        ToPreviewBags.Add(pbTasks, aHash.Item(CStr(drvTasks.Item("IDTasks"))).value)
                    Else
                        ' Without a mapping the raw id item, an Object, becomes the value.
                        ToPreviewBags.Add(pbTasks, drvTasks.Item("IDTasks"))
                    End If

                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' After an error, a new empty Hashtable is returned, so entries added for earlier
                ' rows are dropped.
                Return New Hashtable
            End Try

        End Function

        ''' <summary>
        ''' Copies bag values into this instance or into objTasks. With CreateIfNothing set and no
        ''' object passed, a new record is created, filled and handed back through objTasks. It
        ''' returns False for a Nothing bag or any exception.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbTasks As PropertyBag, Optional ByRef objTasks As Tasks = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag fails before any record is created or touched.
            If pbTasks Is Nothing Then
                Return False
            End If

            ' Success is assumed; only the Catch turns it to False.
            FromPropertyBag = True

            Try
                ' VB's And evaluates both sides, which is harmless here because both are simple
                ' checks. A created record then takes the Else branch below.
                If CreateIfNothing And objTasks Is Nothing Then
                    objTasks = New Tasks()
                End If

                ' Writing into self sets the fields directly, so no PropertyChange fires and the
                ' dirty flag is not set.
                If objTasks Is Nothing Then
                    ' No instance passed, store our properties internal
                    _IDTasks = pbTasks.Properties("IDTasks").Value

                    ' These five fields read RawValue and convert with ToInt32, while the others
                    ' take Value and rely on Option Strict Off to convert. A change of spec type
                    ' must keep each field's read style consistent with it.
                    _CreatedByUsersID = pbTasks.Properties("CreatedByUsersID").RawValue.ToInt32()

                    _CreatedDate = pbTasks.Properties("CreatedDate").Value

                    _PortalID = pbTasks.Properties("PortalID").RawValue.ToInt32()

                    _Scope = pbTasks.Properties("Scope").Value

                    _ScopeID = pbTasks.Properties("ScopeID").RawValue.ToInt32()

                    _UsersID = pbTasks.Properties("UsersID").RawValue.ToInt32()

                    _TaskType = pbTasks.Properties("TaskType").Value

                    _TaskItemID = pbTasks.Properties("TaskItemID").RawValue.ToInt32()

                    _TaskCode = pbTasks.Properties("TaskCode").Value

                    _AppName = pbTasks.Properties("AppName").Value

                    _Message = pbTasks.Properties("Message").Value

                    _ExtendedInfo = pbTasks.Properties("ExtendedInfo").Value

                    _Priority = pbTasks.Properties("Priority").Value

                    _Status = pbTasks.Properties("Status").Value

                    _Release = pbTasks.Properties("Release").Value

                    _LastUpdated = pbTasks.Properties("LastUpdated").Value

                Else
                    ' Writing into another record goes through its setters: each changed value
                    ' raises PropertyChange, can be vetoed, and marks that record dirty. The id
                    ' goes through the ID setter.
                    objTasks.IDTasks = pbTasks.Properties("IDTasks").Value

                    ' Same RawValue.ToInt32 read as in the self branch, applied through the
                    ' setter.
                    objTasks.CreatedByUsersID = pbTasks.Properties("CreatedByUsersID").RawValue.ToInt32()

                    objTasks.CreatedDate = pbTasks.Properties("CreatedDate").Value

                    objTasks.PortalID = pbTasks.Properties("PortalID").RawValue.ToInt32()

                    objTasks.Scope = pbTasks.Properties("Scope").Value

                    objTasks.ScopeID = pbTasks.Properties("ScopeID").RawValue.ToInt32()

                    objTasks.UsersID = pbTasks.Properties("UsersID").RawValue.ToInt32()

                    objTasks.TaskType = pbTasks.Properties("TaskType").Value

                    objTasks.TaskItemID = pbTasks.Properties("TaskItemID").RawValue.ToInt32()

                    objTasks.TaskCode = pbTasks.Properties("TaskCode").Value

                    objTasks.AppName = pbTasks.Properties("AppName").Value

                    objTasks.Message = pbTasks.Properties("Message").Value

                    objTasks.ExtendedInfo = pbTasks.Properties("ExtendedInfo").Value

                    objTasks.Priority = pbTasks.Properties("Priority").Value

                    objTasks.Status = pbTasks.Properties("Status").Value

                    objTasks.Release = pbTasks.Properties("Release").Value

                    objTasks.LastUpdated = pbTasks.Properties("LastUpdated").Value

                End If
            Catch ex As Exception
                ' An exception stops the copy partway, so fields before the failing one are
                ' already updated when False comes back.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                FromPropertyBag = False
            End Try
        End Function

        ''' <summary>
        ''' Builds the editable spec list, one spec per field in declaration order. The titles,
        ''' categories and descriptions come from the Properties entries registered by
        ''' LoadProperties. The bag goes back both through pbBag and as the return value, and both
        ''' are Nothing on failure.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' A new bag replaces whatever the caller passed in pbBag.
                pbBag = New PropertyBag()
                Dim psSpec As PropertySpec

                ' Each metadata lookup uses the same key that LoadProperties adds, so renaming a
                ' field means changing both places.
                psSpec = New PropertySpec("IDTasks", Properties("IDTasks").Title, GetType(Integer), Properties("IDTasks").Category, Properties("IDTasks").Description)

                ' The id spec is always read-only in the editable bag.
                psSpec.IsReadOnly = True

                ' DisplayProperty is passed on as given, including Nothing.
                pbBag.DisplayProperty = DisplayProperty
                ' With no DefaultProperty the id becomes the default; for example, calling with
                ' only pbBag makes "IDTasks" the default.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTasks"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                ' Both user-id fields, CreatedByUsersID and UsersID, get PropertyUserSpec rather
                ' than a plain spec; every other integer field uses PropertySpec.
                psSpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Scope", Properties("Scope").Title, GetType(Integer), Properties("Scope").Category, Properties("Scope").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("ScopeID", Properties("ScopeID").Title, GetType(Integer), Properties("ScopeID").Category, Properties("ScopeID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("TaskType", Properties("TaskType").Title, GetType(Integer), Properties("TaskType").Category, Properties("TaskType").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("TaskItemID", Properties("TaskItemID").Title, GetType(Integer), Properties("TaskItemID").Category, Properties("TaskItemID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("TaskCode", Properties("TaskCode").Title, GetType(Integer), Properties("TaskCode").Category, Properties("TaskCode").Description)

                pbBag.Properties.Add(psSpec)

                ' The three text fields use PropertyTextSpec, each with an empty-string argument
                ' and its own numeric argument; the other fields take no such extra values.
                psSpec = New PropertyTextSpec("AppName", Properties("AppName").Title, GetType(String), Properties("AppName").Category, Properties("AppName").Description, "", 150)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("Message", Properties("Message").Title, GetType(String), Properties("Message").Category, Properties("Message").Description, "", 4000)

                pbBag.Properties.Add(psSpec)

                ' ExtendedInfo follows the same text-spec shape as AppName and Message, differing
                ' only in its numeric argument.
                psSpec = New PropertyTextSpec("ExtendedInfo", Properties("ExtendedInfo").Title, GetType(String), Properties("ExtendedInfo").Category, Properties("ExtendedInfo").Description, "", 1073741823)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Priority", Properties("Priority").Title, GetType(Integer), Properties("Priority").Category, Properties("Priority").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Status", Properties("Status").Title, GetType(Integer), Properties("Status").Category, Properties("Status").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)

                pbBag.Properties.Add(psSpec)


            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Clearing the ByRef bag means callers comparing either the argument or the return
                ' value with Nothing see the failure.
                pbBag = Nothing
            End Try
            ' Both the success and failure paths return pbBag.
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the preview variant of the spec list. It uses the same fields, order,
        ''' default-property handling and metadata as CreatePropertyBag, but it puts
        ''' PropertyRoleSpec on the text fields and finally applies IsReadOnly to the whole bag.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag()
                Dim psSpec As PropertySpec

                psSpec = New PropertySpec("IDTasks", Properties("IDTasks").Title, GetType(Integer), Properties("IDTasks").Category, Properties("IDTasks").Description)

                psSpec.IsReadOnly = True

                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTasks"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Scope", Properties("Scope").Title, GetType(Integer), Properties("Scope").Category, Properties("Scope").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("ScopeID", Properties("ScopeID").Title, GetType(Integer), Properties("ScopeID").Category, Properties("ScopeID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("TaskType", Properties("TaskType").Title, GetType(Integer), Properties("TaskType").Category, Properties("TaskType").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("TaskItemID", Properties("TaskItemID").Title, GetType(Integer), Properties("TaskItemID").Category, Properties("TaskItemID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("TaskCode", Properties("TaskCode").Title, GetType(Integer), Properties("TaskCode").Category, Properties("TaskCode").Description)

                pbBag.Properties.Add(psSpec)
                ' In the preview bag, AppName, Message and ExtendedInfo use PropertyRoleSpec with
                ' True instead of the length-bearing text specs.
                psSpec = New PropertyRoleSpec("AppName", Properties("AppName").Title, GetType(String), Properties("AppName").Category, Properties("AppName").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyRoleSpec("Message", Properties("Message").Title, GetType(String), Properties("Message").Category, Properties("Message").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyRoleSpec("ExtendedInfo", Properties("ExtendedInfo").Title, GetType(String), Properties("ExtendedInfo").Category, Properties("ExtendedInfo").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Priority", Properties("Priority").Title, GetType(Integer), Properties("Priority").Category, Properties("Priority").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Status", Properties("Status").Title, GetType(Integer), Properties("Status").Category, Properties("Status").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)

                pbBag.Properties.Add(psSpec)

                ' The bag-wide read-only flag is set only after every spec has been added. If any
                ' step throws, no flag is set and the bag is discarded.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure both the ByRef bag and the return value are Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        ''' <summary>
        ''' Registers one PropertyDefinition per field under its field name. Both bag builders read
        ''' Title, Category and Description from these entries, so every name used there must be
        ''' added here.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Dim prop As PropertyDefinition
            ' The id definition is created through a local variable, but it is registered the same
            ' way as the rest.
            prop = New PropertyDefinition("IDTasks")
            Properties.Add("IDTasks", prop)
            Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("PortalID", New PropertyDefinition("PortalID"))
            Properties.Add("Scope", New PropertyDefinition("Scope"))
            Properties.Add("ScopeID", New PropertyDefinition("ScopeID"))
            Properties.Add("UsersID", New PropertyDefinition("UsersID"))
            Properties.Add("TaskType", New PropertyDefinition("TaskType"))
            Properties.Add("TaskItemID", New PropertyDefinition("TaskItemID"))
            Properties.Add("TaskCode", New PropertyDefinition("TaskCode"))
            Properties.Add("AppName", New PropertyDefinition("AppName"))
            Properties.Add("Message", New PropertyDefinition("Message"))
            Properties.Add("ExtendedInfo", New PropertyDefinition("ExtendedInfo"))
            Properties.Add("Priority", New PropertyDefinition("Priority"))
            Properties.Add("Status", New PropertyDefinition("Status"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))

        End Sub

        ''' <summary>
        ''' Reports Object, so callers of IConvertible treat the record as a non-primitive. The To
        ''' methods below turn it into the id, or for ToDateTime into the last-updated time.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Any positive id gives True; an id of 0 or below, such as an unsaved record with the
        ''' default 0, gives False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDTasks > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255; for example, an id of 300
        ''' fails here.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDTasks)
        End Function

        ''' <summary>
        ''' Treats the id as a UTF-16 code unit; Convert throws OverflowException for a negative id
        ''' or one above 65535.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDTasks)
        End Function

        ''' <summary>
        ''' The only conversion not based on the id: it returns the last-updated timestamp.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Widening from Integer, so every id converts exactly.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDTasks)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            ' Widening from Integer; every id converts exactly.
            Return Convert.ToDouble(_IDTasks)
        End Function

        ''' <summary>
        ''' Throws OverflowException for ids outside -32768 to 32767.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDTasks)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the id unchanged; the provider is ignored here as in every conversion in
            ' this set.
            Return _IDTasks
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            ' Widening, so every id converts.
            Return Convert.ToInt64(_IDTasks)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' Throws OverflowException for ids outside -128 to 127.
            Return Convert.ToSByte(_IDTasks)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' Converts the id to Single; ids above 2^24 in magnitude can come back rounded.
            Return Convert.ToSingle(_IDTasks)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' The provider is ignored, so the id text is the same as the parameterless ToString.
            Return Convert.ToString(_IDTasks)
        End Function

        Public Overloads Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the id, not the record, to the requested type; for example, asking for
            ' String with id 42 gives "42". Types Convert cannot reach from Int32 throw
            ' InvalidCastException.
            Return Convert.ChangeType(_IDTasks, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' Throws OverflowException for negative ids or ids above 65535.
            Return Convert.ToUInt16(_IDTasks)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Throws OverflowException for negative ids.
            Return Convert.ToUInt32(_IDTasks)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Throws OverflowException for negative ids; every non-negative id fits.
            Return Convert.ToUInt64(_IDTasks)
        End Function

    End Class
End Namespace
