' Holds one task-state record of ten fields and moves it between several forms: the object's own
' fields, a one-table DataSet, editable or read-only PropertyBags, and IConvertible conversions
' keyed mostly on the ID. The property setters send each change through the inherited
' PropertyChange, so a listener can cancel it before the dirty flag is set. The constructors,
' Fill, and the no-target paths of FromDataSet and FromPropertyBag write fields directly, without
' that notification. CreateDataset defines the schema that ToDataSet and FromDataSet read and
' write by column name, and both bag builders take their labels from the definitions registered in
' LoadProperties. Option Strict Off lets Object-typed cell and bag values be assigned to typed
' fields by implicit conversion.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Cache

Namespace Transport


    <Serializable()> _
    <XmlRoot("TaskState")> Partial Public Class TaskState
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Marks the instance valid with no checks. It runs after every accepted setter change,
        ''' after the constructors and after Fill, so any rule added here is evaluated on each edit.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' Nothing on an Integer field stores 0, so a new instance has ID 0 until one is assigned.
        ''' CreatedDate starts at the fixed date 1/1/1970, while LastUpdated takes the local time of
        ''' construction. FromDataSet's array path and FromPropertyBag's CreateIfNothing path both
        ''' build instances through this constructor.
        ''' </summary>
        Public Sub New()
            MyBase.new("TaskState")

            'defaults
            _IDTaskState = Nothing
            _CreatedByUsersID = Nothing
            _CreatedDate = #1/1/1970#
            _PortalID = Nothing
            _Scope = Nothing
            _ScopeID = Nothing
            _UsersID = Nothing
            ' Message starts as an empty string rather than Nothing, so ToDataSet and the bag
            ' builders always receive a string value for it.
            _Message = ""
            _Release = Nothing
            _LastUpdated = Now

            Validate()
        End Sub

        ''' <summary>
        ''' Applies the same defaults as the parameterless constructor and also keeps the given
        ''' cache in the inherited Cache member. ByRef only matters if this code reassigned the
        ''' parameter, which it does not.
        ''' </summary>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.new("TaskState")

            'defaults
            _IDTaskState = Nothing
            _CreatedByUsersID = Nothing
            _CreatedDate = #1/1/1970#
            _PortalID = Nothing
            _Scope = Nothing
            _ScopeID = Nothing
            _UsersID = Nothing
            _Message = ""
            _Release = Nothing
            _LastUpdated = Now

            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' The defaults are written first and then every one of them is replaced by an argument.
        ''' Assignments go straight to the fields, so no PropertyChange is raised and _IsDirty is
        ''' left untouched.
        ''' </summary>
        Public Sub New(ByVal IDTaskState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.new("TaskState")

            'defaults
            _IDTaskState = Nothing
            _CreatedByUsersID = Nothing
            _CreatedDate = #1/1/1970#
            _PortalID = Nothing
            _Scope = Nothing
            _ScopeID = Nothing
            _UsersID = Nothing
            _Message = ""
            _Release = Nothing
            _LastUpdated = Now

            _IDTaskState = IDTaskState
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _PortalID = PortalID
            _Scope = Scope
            _ScopeID = ScopeID
            _UsersID = UsersID
            _Message = Message
            _Release = Release
            _LastUpdated = LastUpdated

            Validate()

        End Sub

        ''' <summary>
        ''' Overwrites all ten fields in one step, bypassing the setters. No change notification
        ''' fires, no cancel is possible and the dirty flag stays as it was. FromDataSet relies on
        ''' this so that freshly loaded objects are not marked dirty.
        ''' </summary>
        Public Sub Fill(ByVal IDTaskState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer, ByVal LastUpdated As Date)

            _IDTaskState = IDTaskState
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _PortalID = PortalID
            _Scope = Scope
            _ScopeID = ScopeID
            _UsersID = UsersID
            _Message = Message
            _Release = Release
            _LastUpdated = LastUpdated

            Validate()

        End Sub

        ''' <summary>
        ''' Gives the ID as text, for example "42" for ID 42. The other fields do not appear in the
        ''' result.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDTaskState.ToString
        End Function

        ''' <summary>
        ''' Two instances are equal when they have the same runtime type and the same ID. All other
        ''' fields are ignored, so two unsaved objects that both still have ID 0 compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) OrElse Not (Me.GetType Is obj.GetType) Then
                Return False
            End If
            Return CType(obj, TaskState).IDTaskState = _IDTaskState
        End Function

        '************************************************************
        ' Accessors
        '************************************************************
        <XmlIgnore(), Browsable(False)> Public Overrides Property ID() As Integer
            Get
                Return _IDTaskState
            End Get
            Set(ByVal Value As Integer)

                ' Repeats the guard-notify-commit pattern used by every setter. An equal value is
                ' ignored, so no event fires and the dirty flag is not set. Otherwise
                ' PropertyChange gets the new and old values plus a Cancel flag passed by
                ' reference.
                If Value <> _IDTaskState Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "IDTaskState", Value, _IDTaskState, Cancel)

                    ' When a handler sets Cancel, the old value, the dirty flag and the validity
                    ' are all kept. The caller gets no error or other sign that the change was
                    ' refused.
                    If Not Cancel Then
                        ' The field is marked dirty before the value is stored, and Validate runs
                        ' afterwards so that it sees the new value.
                        _IsDirty = True
                        _IDTaskState = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        '///<Summary>The unique id assigned to the record</Summary>
        <Description("The unique id assigned to the record"), XmlAttribute("IDTaskState")> Public Property IDTaskState() As Integer
            Get
                Return _IDTaskState
            End Get
            Set(ByVal Value As Integer)
                ' Routes through ID so the change check, the event and the dirty handling live in
                ' one place. The event is named "IDTaskState" whichever property is used.
                Me.ID = Value
            End Set
        End Property

        <Description(""), XmlAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)

                ' Same pattern as ID. Assigning the value already held, for example 5 over 5,
                ' changes nothing and raises no event.
                If Value <> _CreatedByUsersID Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("CreatedDate")> Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)

                ' Dates are compared to the tick, so a value that differs only by milliseconds
                ' still counts as a change and raises the event.
                If Value <> _CreatedDate Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("PortalID")> Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)

                If Value <> _PortalID Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("Scope")> Public Property Scope() As Integer
            Get
                Return _Scope
            End Get
            Set(ByVal Value As Integer)

                If Value <> _Scope Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "Scope", Value, _Scope, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _Scope = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("ScopeID")> Public Property ScopeID() As Integer
            Get
                Return _ScopeID
            End Get
            Set(ByVal Value As Integer)

                If Value <> _ScopeID Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "ScopeID", Value, _ScopeID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _ScopeID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("UsersID")> Public Property UsersID() As Integer
            Get
                Return _UsersID
            End Get
            Set(ByVal Value As Integer)

                If Value <> _UsersID Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _UsersID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("Message")> Public Property Message() As String
            Get
                Return _Message
            End Get
            Set(ByVal Value As String)

                ' Under VB string comparison, Nothing equals "". Setting Message to Nothing while
                ' it holds "" is therefore treated as no change and raises no event.
                If Value <> _Message Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "Message", Value, _Message, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _Message = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description(""), XmlAttribute("Release")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)

                ' Follows the same guarded pattern as the other integer fields. A cancelled change
                ' leaves the previous Release value in place.
                If Value <> _Release Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "Release", Value, _Release, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If

            End Set
        End Property

        <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)

                ' No setter in this class touches LastUpdated. It changes only when it is assigned
                ' here, when Fill or a constructor sets it, or when a load method writes it.
                If Value <> _LastUpdated Then
                    Dim Cancel As Boolean
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)

                    If Not Cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If

            End Set
        End Property


        '************************************************************

        Public Function ToDataSet(Optional ByRef objTaskState() As TaskState = Nothing) As DataSet
            ' Builds a DataSet from this instance when no array is passed, or from each element of
            ' the array when one is. The single "TaskState" table comes from CreateDataset, and
            ' the column names here must match that schema.
            Try

                Dim objTaskStateBase As TaskState

                Dim dsTaskState As DataSet
                Dim drTaskState As DataRow

                ' If CreateDataset fails, the method falls through without a Return, so the result
                ' is Nothing.
                If CreateDataset(dsTaskState) Then

                    ' With no array, exactly one row is made from this instance's fields. With an
                    ' array, this instance's own values are not used at all, and an empty array
                    ' yields a table with no rows.
                    If IsNothing(objTaskState) Then

                        drTaskState = dsTaskState.Tables("TaskState").NewRow
                        drTaskState("IDTaskState") = _IDTaskState
                        drTaskState("CreatedByUsersID") = _CreatedByUsersID
                        drTaskState("CreatedDate") = _CreatedDate
                        drTaskState("PortalID") = _PortalID
                        drTaskState("Scope") = _Scope
                        drTaskState("ScopeID") = _ScopeID
                        drTaskState("UsersID") = _UsersID
                        drTaskState("Message") = _Message
                        drTaskState("Release") = _Release
                        drTaskState("LastUpdated") = _LastUpdated
                        dsTaskState.Tables("TaskState").Rows.Add(drTaskState)

                    Else
                        ' Each element is read through its public getters. Because IDTaskState is
                        ' the primary key, two elements with the same ID make Rows.Add throw,
                        ' which lands in the Catch, and the method returns Nothing.
                        For Each objTaskStateBase In objTaskState

                            drTaskState = dsTaskState.Tables("TaskState").NewRow
                            drTaskState("IDTaskState") = objTaskStateBase.ID
                            drTaskState("CreatedByUsersID") = objTaskStateBase.CreatedByUsersID
                            drTaskState("CreatedDate") = objTaskStateBase.CreatedDate
                            drTaskState("PortalID") = objTaskStateBase.PortalID
                            drTaskState("Scope") = objTaskStateBase.Scope
                            drTaskState("ScopeID") = objTaskStateBase.ScopeID
                            drTaskState("UsersID") = objTaskStateBase.UsersID
                            drTaskState("Message") = objTaskStateBase.Message
                            drTaskState("Release") = objTaskStateBase.Release
                            drTaskState("LastUpdated") = objTaskStateBase.LastUpdated
                            dsTaskState.Tables("TaskState").Rows.Add(drTaskState)

                        Next
                    End If

                    Return dsTaskState
                End If

            Catch exp As Exception
                ' The pattern shared by every method here: with ThrowErrors set, the base class
                ' raises the error; otherwise it is published through the Exception Management
                ' Application Block and the method returns its failure value.
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try

        End Function

        ''' <summary>
        ''' Loads either this instance from the first row, or a new array with one object per row,
        ''' from the table at TableIndex. It returns False when the dataset is Nothing, when the
        ''' table has no rows, or when any read fails.
        ''' </summary>
        Public Function FromDataSet(ByRef dsTaskState As DataSet, Optional ByRef objTaskState() As TaskState = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            Dim cnt As Integer
            Dim drvTaskState As DataRowView
            Dim rtn As Boolean = True

            If dsTaskState Is Nothing Then
                Return False
            End If

            Try

                ' A TableIndex with no matching table throws. The exception is caught below and
                ' the method returns False.
                Dim dvTaskState As New DataView(dsTaskState.Tables(TableIndex))

                If dvTaskState.Count > 0 Then
                    cnt = 0

                    ' The caller chooses array mode by passing any non-Nothing array, even an
                    ' empty one. Passing nothing loads the first row into this instance instead.
                    If IsNothing(objTaskState) Then

                        ' Only row 0 is read; any later rows are ignored. Fields are written
                        ' directly, so no change events fire and the dirty flag is not set. A
                        ' DBNull cell makes CType throw, which leaves the fields written before
                        ' that one already overwritten.
                        drvTaskState = dvTaskState(0)
                        _IDTaskState = CType(drvTaskState("IDTaskState"), Integer)
                        _CreatedByUsersID = CType(drvTaskState("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(drvTaskState("CreatedDate"), Date)
                        _PortalID = CType(drvTaskState("PortalID"), Integer)
                        _Scope = CType(drvTaskState("Scope"), Integer)
                        _ScopeID = CType(drvTaskState("ScopeID"), Integer)
                        _UsersID = CType(drvTaskState("UsersID"), Integer)
                        _Message = CType(drvTaskState("Message"), String)
                        _Release = CType(drvTaskState("Release"), Integer)
                        _LastUpdated = CType(drvTaskState("LastUpdated"), Date)

                    Else
                        ' Replaces the caller's array through ByRef. For example, a table of 3
                        ' rows gives an array indexed 0 to 2, and any earlier contents are
                        ' discarded.
                        ReDim objTaskState(dvTaskState.Count - 1)

                        For Each drvTaskState In dvTaskState
                            ' Each element starts with the default constructor's values and then
                            ' receives all ten cells through Fill, so none of the new objects is
                            ' marked dirty.
                            objTaskState(cnt) = New TaskState
                            objTaskState(cnt).Fill(CType(drvTaskState("IDTaskState"), Integer), CType(drvTaskState("CreatedByUsersID"), Integer), CType(drvTaskState("CreatedDate"), Date), CType(drvTaskState("PortalID"), Integer), CType(drvTaskState("Scope"), Integer), CType(drvTaskState("ScopeID"), Integer), CType(drvTaskState("UsersID"), Integer), CType(drvTaskState("Message"), String), CType(drvTaskState("Release"), Integer), CType(drvTaskState("LastUpdated"), Date))
                            cnt = cnt + 1
                        Next

                    End If


                Else
                    ' An empty table also clears the caller's array. This instance keeps its
                    ' current values.
                    objTaskState = Nothing
                    rtn = False

                End If

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                rtn = False
            End Try

            Return rtn

        End Function

        ''' <summary>
        ''' Builds a new DataSet with one "TaskState" table of ten typed columns and returns True on
        ''' success. Its ByRef argument receives the result, replacing whatever the caller held.
        ''' </summary>
        Public Function CreateDataset(ByRef dsTaskState As DataSet) As Boolean

            Dim ok As Boolean = True
            Dim colID As DataColumn

            Try

                dsTaskState = New DataSet
                With dsTaskState.Tables.Add("TaskState")

                    ' These column names are the same strings that ToDataSet, FromDataSet,
                    ' ToPropertyBag and ToPreviewBag index by. Renaming one here without changing
                    ' those methods breaks them at run time.
                    colID = .Columns.Add("IDTaskState", Type.GetType("System.Int32"))
                    .Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
                    .Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                    .Columns.Add("PortalID", Type.GetType("System.Int32"))
                    .Columns.Add("Scope", Type.GetType("System.Int32"))
                    .Columns.Add("ScopeID", Type.GetType("System.Int32"))
                    .Columns.Add("UsersID", Type.GetType("System.Int32"))
                    .Columns.Add("Message", Type.GetType("System.String"))
                    .Columns.Add("Release", Type.GetType("System.Int32"))
                    .Columns.Add("LastUpdated", Type.GetType("System.DateTime"))

                    ' Making IDTaskState the primary key requires each row's ID to be unique and
                    ' not null. ToDataSet depends on this when it adds several objects.
                    .PrimaryKey = New DataColumn() {colID}

                End With

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ok = False
            End Try

            Return ok

        End Function

        ''' <summary>
        ''' Fills a new edit bag from this instance when objTaskState is Nothing, or from the given
        ''' object otherwise. On failure it returns Nothing.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objTaskState As TaskState = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                ' The function's own return variable is passed ByRef, so CreatePropertyBag both
                ' builds the bag into it and returns it. A Nothing result means the schema could
                ' not be built.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                If objTaskState Is Nothing Then

                    With ToPropertyBag
                        .Properties("IDTaskState").InitializeValues(_IDTaskState)
                        .Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                        .Properties("CreatedDate").InitializeValues(_CreatedDate)
                        .Properties("PortalID").InitializeValues(_PortalID)
                        .Properties("Scope").InitializeValues(_Scope)
                        .Properties("ScopeID").InitializeValues(_ScopeID)
                        .Properties("UsersID").InitializeValues(_UsersID)
                        .Properties("Message").InitializeValues(_Message)
                        .Properties("Release").InitializeValues(_Release)
                        .Properties("LastUpdated").InitializeValues(_LastUpdated)
                    End With
                Else

                    With ToPropertyBag
                        ' Values come from the other object's public getters, and this instance's
                        ' fields are not read.
                        .Properties("IDTaskState").InitializeValues(objTaskState.IDTaskState)
                        .Properties("CreatedByUsersID").InitializeValues(objTaskState.CreatedByUsersID)
                        .Properties("CreatedDate").InitializeValues(objTaskState.CreatedDate)
                        .Properties("PortalID").InitializeValues(objTaskState.PortalID)
                        .Properties("Scope").InitializeValues(objTaskState.Scope)
                        .Properties("ScopeID").InitializeValues(objTaskState.ScopeID)
                        .Properties("UsersID").InitializeValues(objTaskState.UsersID)
                        .Properties("Message").InitializeValues(objTaskState.Message)
                        .Properties("Release").InitializeValues(objTaskState.Release)
                        .Properties("LastUpdated").InitializeValues(objTaskState.LastUpdated)
                    End With
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' Clearing the return variable makes any error, including a missing property key,
                ' come back as Nothing.
                ToPropertyBag = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds an edit bag from one row of a table chosen by TableIndex, placing the raw cell
        ''' objects, which may include DBNull, into the bag.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsTaskState As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            If dsTaskState Is Nothing Then
                ' A Nothing dataset gives a bag with the full schema but no values. In that case
                ' the caller's DefaultProperty and DisplayProperty are ignored and the default
                ' property is "IDTaskState".
                Return CreatePropertyBag(Nothing, Nothing, Nothing)
            End If

            Dim rtn As Boolean = True
            Dim drvTaskState As DataRowView

            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim dvTaskState As New DataView(dsTaskState.Tables(TableIndex))

                ' A row index past the end still returns the schema-only bag. For example, with 2
                ' rows a RowIndex of 2 fails 2 > 2, so no values are set. A negative index passes
                ' this test but fails when it is used, and the Catch then returns Nothing.
                If dvTaskState.Count > RowIndex Then

                    drvTaskState = dvTaskState(RowIndex)

                    With ToPropertyBag
                        .Properties("IDTaskState").InitializeValues(drvTaskState("IDTaskState"))
                        .Properties("CreatedByUsersID").InitializeValues(drvTaskState("CreatedByUsersID"))
                        .Properties("CreatedDate").InitializeValues(drvTaskState("CreatedDate"))
                        .Properties("PortalID").InitializeValues(drvTaskState("PortalID"))
                        .Properties("Scope").InitializeValues(drvTaskState("Scope"))
                        .Properties("ScopeID").InitializeValues(drvTaskState("ScopeID"))
                        .Properties("UsersID").InitializeValues(drvTaskState("UsersID"))
                        .Properties("Message").InitializeValues(drvTaskState("Message"))
                        .Properties("Release").InitializeValues(drvTaskState("Release"))
                        .Properties("LastUpdated").InitializeValues(drvTaskState("LastUpdated"))
                    End With
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ToPropertyBag = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Works like the DataSet overload of ToPropertyBag, but builds the bag through
        ''' CreatePreviewBag with read-only set to True.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsTaskState As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            If dsTaskState Is Nothing Then
                ' A Nothing dataset returns the editable schema from CreatePropertyBag, not a
                ' preview bag.
                Return CreatePropertyBag(Nothing, Nothing, Nothing)
            End If

            Dim rtn As Boolean = True
            Dim drvTaskState As DataRowView

            Try
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If

                Dim dvTaskState As New DataView(dsTaskState.Tables(TableIndex))

                If dvTaskState.Count > RowIndex Then

                    drvTaskState = dvTaskState(RowIndex)

                    With ToPreviewBag
                        .Properties("IDTaskState").InitializeValues(drvTaskState("IDTaskState"))
                        .Properties("CreatedByUsersID").InitializeValues(drvTaskState("CreatedByUsersID"))
                        .Properties("CreatedDate").InitializeValues(drvTaskState("CreatedDate"))
                        .Properties("PortalID").InitializeValues(drvTaskState("PortalID"))
                        .Properties("Scope").InitializeValues(drvTaskState("Scope"))
                        .Properties("ScopeID").InitializeValues(drvTaskState("ScopeID"))
                        .Properties("UsersID").InitializeValues(drvTaskState("UsersID"))
                        .Properties("Message").InitializeValues(drvTaskState("Message"))
                        .Properties("Release").InitializeValues(drvTaskState("Release"))
                        .Properties("LastUpdated").InitializeValues(drvTaskState("LastUpdated"))
                    End With
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ToPreviewBag = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Makes one read-only preview bag per row and returns them in a Hashtable. Each bag is the
        ''' key; the value is either a lookup result from aHash or the row's raw ID.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsTaskState As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim rtn As New Hashtable

            If dsTaskState Is Nothing Then
                ' A Nothing dataset gives an empty Hashtable rather than Nothing.
                Return rtn
            End If

            Dim pbTaskState As PropertyBag

            Dim drvTaskState As DataRowView

            Try

                Dim dvTaskState As New DataView(dsTaskState.Tables(TableIndex))
                Dim pb As PropertyBag

                For Each drvTaskState In dvTaskState

                    ' A new bag is built for each row, so no two keys share an instance. If
                    ' building one fails, the method returns Nothing instead of a table, and any
                    ' bags already made are dropped.
                    If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If

                    With pb
                        .Properties("IDTaskState").InitializeValues(drvTaskState("IDTaskState"))
                        .Properties("CreatedByUsersID").InitializeValues(drvTaskState("CreatedByUsersID"))
                        .Properties("CreatedDate").InitializeValues(drvTaskState("CreatedDate"))
                        .Properties("PortalID").InitializeValues(drvTaskState("PortalID"))
                        .Properties("Scope").InitializeValues(drvTaskState("Scope"))
                        .Properties("ScopeID").InitializeValues(drvTaskState("ScopeID"))
                        .Properties("UsersID").InitializeValues(drvTaskState("UsersID"))
                        .Properties("Message").InitializeValues(drvTaskState("Message"))
                        .Properties("Release").InitializeValues(drvTaskState("Release"))
                        .Properties("LastUpdated").InitializeValues(drvTaskState("LastUpdated"))

                    End With

                    ' The ID is turned into a string to query aHash. For example, for a row with
                    ' ID 7, if aHash contains "7", the value stored is that entry's value member;
                    ' otherwise the value is the ID itself.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drvTaskState("IDTaskState"), String)) Then
                        rtn.Add(pb, aHash(CType(drvTaskState("IDTaskState"), String)).value)
                    Else
                        rtn.Add(pb, drvTaskState("IDTaskState"))

                    End If

                Next

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' After an error the caller gets an empty Hashtable, not the partly filled one.
                rtn = New Hashtable
            End Try

            Return rtn

        End Function

        ''' <summary>
        ''' Copies bag values into this instance, into a given object, or into a newly created one.
        ''' It returns False when the bag is Nothing or when any read or assignment fails.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbTaskState As PropertyBag, Optional ByRef objTaskState As TaskState = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            If pbTaskState Is Nothing Then
                Return False
            End If

            Dim rtn As Boolean = True

            Try
                ' When CreateIfNothing is set and no object is given, a new instance is created
                ' and handed back through the ByRef argument. This instance is then left
                ' unchanged.
                If CreateIfNothing And objTaskState Is Nothing Then
                    objTaskState = New TaskState
                End If

                ' When there is no target object, the fields are written directly, with no change
                ' events, no cancel and no dirty flag.
                If objTaskState Is Nothing Then

                    ' IDTaskState, CreatedDate, Scope, Message, Release and LastUpdated are read
                    ' from Value and converted implicitly under Option Strict Off. The other four
                    ' are read through RawValue.ToInt32. An unconvertible value throws, and fields
                    ' assigned before it keep their new values.
                    _IDTaskState = pbTaskState.Properties("IDTaskState").Value
                    _CreatedByUsersID = pbTaskState.Properties("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = pbTaskState.Properties("CreatedDate").Value
                    _PortalID = pbTaskState.Properties("PortalID").RawValue.ToInt32
                    _Scope = pbTaskState.Properties("Scope").Value
                    _ScopeID = pbTaskState.Properties("ScopeID").RawValue.ToInt32
                    _UsersID = pbTaskState.Properties("UsersID").RawValue.ToInt32
                    _Message = pbTaskState.Properties("Message").Value
                    _Release = pbTaskState.Properties("Release").Value
                    _LastUpdated = pbTaskState.Properties("LastUpdated").Value
                Else

                    ' The target object is updated through its setters. Each real change raises
                    ' PropertyChange and marks that object dirty, and a cancelled change silently
                    ' keeps the old value while the method still returns True.
                    objTaskState.IDTaskState = pbTaskState.Properties("IDTaskState").Value
                    objTaskState.CreatedByUsersID = pbTaskState.Properties("CreatedByUsersID").RawValue.ToInt32
                    objTaskState.CreatedDate = pbTaskState.Properties("CreatedDate").Value
                    objTaskState.PortalID = pbTaskState.Properties("PortalID").RawValue.ToInt32
                    objTaskState.Scope = pbTaskState.Properties("Scope").Value
                    objTaskState.ScopeID = pbTaskState.Properties("ScopeID").RawValue.ToInt32
                    objTaskState.UsersID = pbTaskState.Properties("UsersID").RawValue.ToInt32
                    objTaskState.Message = pbTaskState.Properties("Message").Value
                    objTaskState.Release = pbTaskState.Properties("Release").Value
                    objTaskState.LastUpdated = pbTaskState.Properties("LastUpdated").Value
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                rtn = False
            End Try

            Return rtn

        End Function

        ''' <summary>
        ''' Builds the editable bag schema: ten specs whose titles, categories and descriptions come
        ''' from the definitions registered in LoadProperties. The result is returned and also
        ''' assigned to the ByRef argument.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag

                Dim ps As PropertySpec
                ' Each Properties(...) lookup depends on LoadProperties having registered that
                ' exact name. A missing key throws, and the Catch then returns Nothing.
                ps = New PropertySpec("IDTaskState", Properties("IDTaskState").Title, GetType(Integer), Properties("IDTaskState").Category, Properties("IDTaskState").Description)
                ' The ID is the only spec marked read-only, so the editor shows it without
                ' allowing changes.
                ps.IsReadOnly = True

                pbBag.DisplayProperty = DisplayProperty

                ' With no DefaultProperty given, the ID becomes the bag's default. DisplayProperty
                ' is passed through even when it is Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTaskState"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(ps)

                ' Both user-id fields, CreatedByUsersID and UsersID, use PropertyUserSpec, while
                ' the other integers use a plain PropertySpec.
                ps = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("Scope", Properties("Scope").Title, GetType(Integer), Properties("Scope").Category, Properties("Scope").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("ScopeID", Properties("ScopeID").Title, GetType(Integer), Properties("ScopeID").Category, Properties("ScopeID").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)

                pbBag.Properties.Add(ps)

                ' Only in the edit bag is Message described by a PropertyTextSpec, which receives
                ' an empty string and 4000 as extra arguments.
                ps = New PropertyTextSpec("Message", Properties("Message").Title, GetType(String), Properties("Message").Category, Properties("Message").Description, "", 4000)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)

                pbBag.Properties.Add(ps)


            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ' On failure both the ByRef argument and the return value become Nothing, which is
                ' what the callers test for.
                pbBag = Nothing
            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Builds the same ten specs as CreatePropertyBag, with two differences: Message uses a
        ''' PropertyRoleSpec, and the bag as a whole takes the IsReadOnly flag, which defaults to
        ''' True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag

                Dim ps As PropertySpec
                ps = New PropertySpec("IDTaskState", Properties("IDTaskState").Title, GetType(Integer), Properties("IDTaskState").Category, Properties("IDTaskState").Description)
                ps.IsReadOnly = True

                pbBag.DisplayProperty = DisplayProperty

                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDTaskState"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                pbBag.Properties.Add(ps)

                ps = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("Scope", Properties("Scope").Title, GetType(Integer), Properties("Scope").Category, Properties("Scope").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("ScopeID", Properties("ScopeID").Title, GetType(Integer), Properties("ScopeID").Category, Properties("ScopeID").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)

                pbBag.Properties.Add(ps)

                ' Here Message is described by a PropertyRoleSpec with True, unlike the text spec
                ' used in the edit bag.
                ps = New PropertyRoleSpec("Message", Properties("Message").Title, GetType(String), Properties("Message").Category, Properties("Message").Description, True)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)

                pbBag.Properties.Add(ps)

                ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)

                pbBag.Properties.Add(ps)

                ' The read-only flag is set on the bag only after every spec has been added.
                pbBag.IsReadOnly = IsReadOnly

            Catch exp As Exception
                If ThrowErrors Then
                    MyBase.RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                pbBag = Nothing
            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Registers one definition per field under the same names the bag builders look up. Adding
        ''' a field to the bags requires a matching entry here first.
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            Properties.Add("IDTaskState", New Support.PropertyDefinition("IDTaskState"))
            Properties.Add("CreatedByUsersID", New Support.PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New Support.PropertyDefinition("CreatedDate"))
            Properties.Add("PortalID", New Support.PropertyDefinition("PortalID"))
            Properties.Add("Scope", New Support.PropertyDefinition("Scope"))
            Properties.Add("ScopeID", New Support.PropertyDefinition("ScopeID"))
            Properties.Add("UsersID", New Support.PropertyDefinition("UsersID"))
            Properties.Add("Message", New Support.PropertyDefinition("Message"))
            Properties.Add("Release", New Support.PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New Support.PropertyDefinition("LastUpdated"))

        End Sub


        ''' <summary>
        ''' Reports Object, so System.Convert treats the instance as a general object and calls the
        ''' To* methods below.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Non-zero positive IDs convert to True, while 0 and negative IDs convert to False; for
        ''' example, ID 5 gives True and ID 0 gives False. The provider argument is ignored here and
        ''' in every other conversion.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDTaskState > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255. For example, ID 300 fails,
        ''' while 200 gives 200.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDTaskState)
        End Function

        ''' <summary>
        ''' Produces the character whose code equals the ID, for example 65 gives "A". IDs outside 0
        ''' to 65535 throw OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDTaskState)
        End Function

        ''' <summary>
        ''' Converts to LastUpdated rather than to anything derived from the ID.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDTaskState)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDTaskState)
        End Function

        ''' <summary>
        ''' IDs above 32767 or below -32768 throw OverflowException.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Int16 Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDTaskState)
        End Function

        ''' <summary>
        ''' Returns the ID unchanged, so this conversion cannot fail.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Int32 Implements System.IConvertible.ToInt32
            Return _IDTaskState
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Int64 Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDTaskState)
        End Function

        ''' <summary>
        ''' Only IDs from -128 to 127 convert; any other ID throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDTaskState)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDTaskState)
        End Function

        ''' <summary>
        ''' Gives the same text as the parameterless ToString.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDTaskState)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the ID to the requested type. For example, String gives "42" for ID 42, and
            ' a type that Int32 cannot convert to throws InvalidCastException.
            Return Convert.ChangeType(_IDTaskState, conversionType)
        End Function

        ''' <summary>
        ''' Negative IDs throw OverflowException here and in the other unsigned conversions.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDTaskState)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDTaskState)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDTaskState)
        End Function


    End Class 'TaskState

End Namespace
