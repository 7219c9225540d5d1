' Represents one PageState record as a change-tracked object and moves it between several shapes:
' XML through serialization attributes, a DataSet table built by CreateDataset, property bags for
' editing or read-only preview, and IConvertible results taken mostly from the record id. Public
' setters pass each change through the inherited PropertyChange hook, which can cancel it, and
' only then mark the object dirty and revalidate. Constructors, Fill and the loaders called with
' no target object write fields directly and raise nothing. The column names in CreateDataset, the
' keys registered in LoadProperties and the spec names in the bag builders are the same twelve
' strings and must stay in step. Errors in the conversion methods go to RaiseError when
' ThrowErrors is set and are otherwise published through the exception management block.
Imports beldaVan.Core.Support
Imports System.ComponentModel
Imports System.Xml.Serialization


Namespace Transport

''' <summary>
''' Serializable allows runtime serialization. XmlRoot names the element, and every public field
''' property carries XmlAttribute, so an instance serializes as a single PageState element whose
''' values are attributes.
''' </summary>
<System.Serializable(), XmlRoot("PageState")> _
Public Class PageState
    Inherits Base
    Implements System.IConvertible

#Region " Class Member Declarations "
    ''' <summary>
    ''' Record key. It drives ToString, Equals, every IConvertible member except ToDateTime, and the
    ''' primary key of the table built by CreateDataset. Zero is the unsaved default and makes
    ''' ToBoolean return False.
    ''' </summary>
    Private _IDPageState As Integer = 0
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' Fixed literal default, used until a constructor, Fill or a loader supplies a real value.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    Private _UsersID As Integer = 0
    Private _ElementsID As Integer = 0
    Private _ModulesID As Integer = 0
    Private _Sort As Integer = 0
    Private _psPaneName As String = ""
    Private _psCollapsible As Integer = 0
    Private _psDockable As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Now is evaluated per instance at construction, so a parameterless object carries its
    ''' creation time until it is overwritten. ToDateTime returns this field.
    ''' </summary>
    Private _LastUpdated As Date = Now
#End Region

    ''' <summary>
    ''' Sets the inherited valid flag unconditionally and checks no field, so every state counts as
    ''' valid. Each setter and constructor calls it after a change.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub
    ''' <summary>
    ''' Public parameterless constructor, as XML serialization requires. FromDataSet and
    ''' FromPropertyBag also use it to create blank instances before filling them.
    ''' </summary>
    Public Sub New()
        MyBase.New("PageState")
        Validate()
    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor, but it stores the given cache manager in the
    ''' inherited Cache property before validating. aCache is ByRef but is only read here.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("PageState")
        Me.Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Sets every field directly rather than through the properties. No PropertyChange call is made
    ''' and the object is not marked dirty, which suits building an instance from stored data.
    ''' </summary>
    Public Sub New(ByVal IDPageState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModulesID As Integer, ByVal Sort As Integer, ByVal psPaneName As String, ByVal psCollapsible As Integer, ByVal psDockable As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
        MyBase.New("PageState")
        Me._IDPageState = IDPageState
        Me._CreatedByUsersID = CreatedByUsersID
        Me._CreatedDate = CreatedDate
        Me._UsersID = UsersID
        Me._ElementsID = ElementsID
        Me._ModulesID = ModulesID
        Me._Sort = Sort
        Me._psPaneName = psPaneName
        Me._psCollapsible = psCollapsible
        Me._psDockable = psDockable
        Me._Release = Release
        Me._LastUpdated = LastUpdated
        Validate()
    End Sub

    ''' <summary>
    ''' Overwrites all twelve fields on an existing instance, following the same direct-assignment
    ''' rules as the full constructor. FromDataSet uses it to populate each array element in one
    ''' call.
    ''' </summary>
    Public Sub Fill(ByVal IDPageState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModulesID As Integer, ByVal Sort As Integer, ByVal psPaneName As String, ByVal psCollapsible As Integer, ByVal psDockable As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
        Me._IDPageState = IDPageState
        Me._CreatedByUsersID = CreatedByUsersID
        Me._CreatedDate = CreatedDate
        Me._UsersID = UsersID
        Me._ElementsID = ElementsID
        Me._ModulesID = ModulesID
        Me._Sort = Sort
        Me._psPaneName = psPaneName
        Me._psCollapsible = psCollapsible
        Me._psDockable = psDockable
        Me._Release = Release
        Me._LastUpdated = LastUpdated
        Validate()
    End Sub

    ''' <summary>
    ''' Returns only the id as text. An object with IDPageState 42 displays as "42", and every
    ''' unsaved object shows "0".
    ''' </summary>
    Public Overrides Function [ToString]() As String
        Return _IDPageState.ToString
    End Function

    ''' <summary>
    ''' Two objects are equal only when their runtime types match exactly and their ids match. The
    ''' other eleven fields are ignored, so two unsaved objects with id 0 compare equal, and an
    ''' instance of a derived type never equals a plain PageState.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim Temp As PageState
        ' Comparing GetType before the cast guarantees the CType below cannot fail.
        If obj Is Nothing OrElse Not (Me.GetType Is obj.GetType) Then Return False
        Temp = CType(obj, PageState)
        Return (Temp.IDPageState = IDPageState)
    End Function

#Region " Class Property Declarations "
    ''' <summary>
    ''' Hidden from XML and from property grids because IDPageState exposes the same value under its
    ''' own attribute name. This override is the single place where an id change is applied.
    ''' </summary>
    <XmlIgnore(), Browsable(False)> _
    Public Overrides Property [ID]() As Integer
        Get
            Return _IDPageState
        End Get
        Set(ByVal Value As Integer)
            ' Change pattern shared by every setter. An unchanged value does nothing. Otherwise
            ' PropertyChange receives the new and old values and a Cancel flag, and only if Cancel
            ' is still False afterwards does the field change, the object become dirty and
            ' Validate run.
            If Not Value = Me._IDPageState Then
                Dim Cancel As Boolean = False
                ' The name passed is "IDPageState", not "ID", so listeners see the same name
                ' whichever of the two properties the caller used.
                PropertyChange(Me, "IDPageState", Value, _IDPageState, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._IDPageState = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    <XmlAttribute("IDPageState"), Description("The unique id assigned to the record")> _
    Property IDPageState() As Integer
        Get
            Return _IDPageState
        End Get
        Set(ByVal Value As Integer)
            ' Routes through ID so that change notification, cancellation and the dirty flag are
            ' handled in one place for both properties.
            Me.ID = Value
        End Set
    End Property

    <XmlAttribute("CreatedByUsersID"), Description("")> _
    Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._CreatedByUsersID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._CreatedByUsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedDate"), Description("")> _
    Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            ' Date equality compares the full value including the time. Assigning the same day at
            ' a different time still counts as a change and calls PropertyChange.
            If Not Value = Me._CreatedDate Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._CreatedDate = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("UsersID"), Description("")> _
    Property UsersID() As Integer
        Get
            Return _UsersID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._UsersID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._UsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ElementsID"), Description("")> _
    Property ElementsID() As Integer
        Get
            Return _ElementsID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._ElementsID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "ElementsID", Value, _ElementsID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._ElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ModulesID"), Description("")> _
    Property ModulesID() As Integer
        Get
            Return _ModulesID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._ModulesID Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "ModulesID", Value, _ModulesID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._ModulesID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Sort"), Description("")> _
    Property Sort() As Integer
        Get
            Return _Sort
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._Sort Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Sort", Value, _Sort, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._Sort = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("psPaneName"), Description("")> _
    Property psPaneName() As String
        Get
            Return _psPaneName
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and an empty string as equal. Assigning Nothing
            ' while the field holds "" (its default) is therefore ignored, and the field stays "".
            If Not Value = Me._psPaneName Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "psPaneName", Value, _psPaneName, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._psPaneName = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("psCollapsible"), Description("")> _
    Property psCollapsible() As Integer
        Get
            Return _psCollapsible
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._psCollapsible Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "psCollapsible", Value, _psCollapsible, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._psCollapsible = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("psDockable"), Description("")> _
    Property psDockable() As Integer
        Get
            Return _psDockable
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._psDockable Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "psDockable", Value, _psDockable, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._psDockable = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Release"), Description("")> _
    Property [Release]() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Not Value = Me._Release Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Release", Value, _Release, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._Release = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
    Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            ' LastUpdated follows the same cancellable path as the other fields. Nothing in this
            ' class updates it automatically when another property changes.
            If Not Value = Me._LastUpdated Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    Me._LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' With no argument, the result holds one row built from this instance's fields. With an array,
    ''' it holds one row per element, and this instance's own values are left out. Returns Nothing
    ''' when CreateDataset fails or any row cannot be added.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objPageState() As PageState = Nothing) As DataSet
        Dim dsPageState As DataSet
        Dim objitem As PageState
        Dim drItem As DataRow

        Try
            ' CreateDataset returns False after handling its own error, and in that case the
            ' function falls through to Return Nothing.
            If CreateDataset(dsPageState) Then
                If (objPageState Is Nothing) Then

                    drItem = dsPageState.Tables("PageState").NewRow
                    drItem("IDPageState") = _IDPageState
                    drItem("CreatedByUsersID") = _CreatedByUsersID
                    drItem("CreatedDate") = _CreatedDate
                    drItem("UsersID") = _UsersID
                    drItem("ElementsID") = _ElementsID
                    drItem("ModulesID") = _ModulesID
                    drItem("Sort") = _Sort
                    drItem("psPaneName") = _psPaneName
                    drItem("psCollapsible") = _psCollapsible
                    drItem("psDockable") = _psDockable
                    drItem("Release") = _Release
                    drItem("LastUpdated") = _LastUpdated
                    ' IDPageState is the table's primary key, so adding two rows with the same id
                    ' raises a ConstraintException, which the Catch below handles.
                    dsPageState.Tables("PageState").Rows.Add(drItem)
                Else
                    ' An empty array still takes this branch and yields a table with columns but
                    ' no rows. A Nothing element throws when its properties are read.
                    For Each objitem In objPageState
                        drItem = dsPageState.Tables("PageState").NewRow
                        drItem("IDPageState") = objitem.ID
                        drItem("CreatedByUsersID") = objitem.CreatedByUsersID
                        drItem("CreatedDate") = objitem.CreatedDate
                        drItem("UsersID") = objitem.UsersID
                        drItem("ElementsID") = objitem.ElementsID
                        drItem("ModulesID") = objitem.ModulesID
                        drItem("Sort") = objitem.Sort
                        drItem("psPaneName") = objitem.psPaneName
                        drItem("psCollapsible") = objitem.psCollapsible
                        drItem("psDockable") = objitem.psDockable
                        drItem("Release") = objitem.Release
                        drItem("LastUpdated") = objitem.LastUpdated
                        dsPageState.Tables("PageState").Rows.Add(drItem)
                    Next
                End If
                ' Reached only on success. Each call builds a new DataSet rather than reusing one
                ' held by this instance.
                Return dsPageState
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try
        ' Reached when CreateDataset fails or after an exception is handled, so callers must check
        ' for Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads rows from the table at TableIndex. Without an array argument, the first row is copied
    ''' into this instance. With any non-Nothing array, even an empty one, the array is resized to
    ''' the row count and refilled with new objects. Returns False for a Nothing DataSet, an empty
    ''' table or a conversion error.
    ''' </summary>
    Public Function FromDataSet(ByRef dsPageState As DataSet, Optional ByRef objPageState() As PageState = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        Dim vwPageState As DataView
        Dim drvMember As DataRowView
        Dim Ctr As Integer

        ' A Nothing DataSet returns before the Try and leaves both this instance and the array
        ' untouched.
        If dsPageState Is Nothing Then Return False
        Dim Success As Boolean = True
        Try
            vwPageState = New DataView(dsPageState.Tables(TableIndex))
            If vwPageState.Count > 0 Then

                Ctr = 0
                If objPageState Is Nothing Then

                    ' Only row 0 is used, and further rows are ignored in this mode. Fields are
                    ' written directly, so no PropertyChange call is made, Validate is not run and
                    ' the dirty flag keeps its previous value.
                    drvMember = vwPageState.Item(0)
                    Me._IDPageState = CInt(drvMember("IDPageState"))
                    Me._CreatedByUsersID = CInt(drvMember("CreatedByUsersID"))
                    ' CInt, CDate and CStr throw on DBNull or unconvertible values. The Catch then
                    ' makes the function return False, and any fields assigned before the failing
                    ' column have already changed.
                    Me._CreatedDate = CDate(drvMember("CreatedDate"))
                    Me._UsersID = CInt(drvMember("UsersID"))
                    Me._ElementsID = CInt(drvMember("ElementsID"))
                    Me._ModulesID = CInt(drvMember("ModulesID"))
                    Me._Sort = CInt(drvMember("Sort"))
                    Me._psPaneName = CStr(drvMember("psPaneName"))
                    Me._psCollapsible = CInt(drvMember("psCollapsible"))
                    Me._psDockable = CInt(drvMember("psDockable"))
                    Me._Release = CInt(drvMember("Release"))
                    Me._LastUpdated = CDate(drvMember("LastUpdated"))
                Else
                    ' ReDim takes the upper bound, so three rows give Count - 1 = 2 and indexes 0
                    ' to 2, matching Ctr as it counts up from 0.
                    ReDim objPageState(vwPageState.Count - 1)
                    For Each drvMember In vwPageState
                        ' Each element is a fresh PageState filled through Fill. The new objects
                        ' are therefore not dirty and carry no cache manager.
                        objPageState(Ctr) = New PageState
                        objPageState(Ctr).Fill(CType(drvMember("IDPageState"), Integer), CType(drvMember("CreatedByUsersID"), Integer), CType(drvMember("CreatedDate"), Date), CType(drvMember("UsersID"), Integer), CType(drvMember("ElementsID"), Integer), CType(drvMember("ModulesID"), Integer), CType(drvMember("Sort"), Integer), CType(drvMember("psPaneName"), String), CType(drvMember("psCollapsible"), Integer), CType(drvMember("psDockable"), Integer), CType(drvMember("Release"), Integer), CType(drvMember("LastUpdated"), Date))
                        Ctr = Ctr + 1
                    Next
                End If
            Else
                ' An empty table clears the caller's array reference as well as reporting failure.
                ' In single-object mode this instance is left unchanged.
                objPageState = Nothing
                Success = False
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Success = False
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Builds a new DataSet with one table named PageState. Its twelve columns carry the names and
    ''' types used by ToDataSet, FromDataSet and the bag methods. The ByRef argument is replaced,
    ''' not extended.
    ''' </summary>
    Public Function CreateDataset(ByRef dsPageState As DataSet) As Boolean
        Dim Success As Boolean = True
        Dim dcCol As DataColumn
        Dim dtTable As DataTable

        Try
            dsPageState = New DataSet
            dtTable = dsPageState.Tables.Add("PageState")
            dcCol = dtTable.Columns.Add("IDPageState", Type.GetType("System.Int32"))
            dtTable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
            dtTable.Columns.Add("UsersID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("ElementsID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("ModulesID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("Sort", Type.GetType("System.Int32"))
            dtTable.Columns.Add("psPaneName", Type.GetType("System.String"))
            dtTable.Columns.Add("psCollapsible", Type.GetType("System.Int32"))
            dtTable.Columns.Add("psDockable", Type.GetType("System.Int32"))
            dtTable.Columns.Add("Release", Type.GetType("System.Int32"))
            dtTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            ' Making IDPageState the primary key means rows with a duplicate or null id are
            ' rejected when they are added.
            dtTable.PrimaryKey = New DataColumn() {dcCol}

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure dsPageState may hold a partly built DataSet. Only the False result tells
            ' callers not to use it.
            Success = False
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Builds an editable bag with CreatePropertyBag and seeds it from this instance or, when
    ''' objPageState is given, from that object instead. Returns Nothing if the bag cannot be built
    ''' or seeding fails.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objPageState As PageState = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim pbBag As PropertyBag
        Try
            ' CreatePropertyBag both assigns pbBag through its ByRef argument and returns it, so a
            ' Nothing result means there is no usable bag.
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If (objPageState Is Nothing) Then

                pbBag.Properties("IDPageState").InitializeValues(_IDPageState)
                pbBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                pbBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                pbBag.Properties("UsersID").InitializeValues(_UsersID)
                pbBag.Properties("ElementsID").InitializeValues(_ElementsID)
                pbBag.Properties("ModulesID").InitializeValues(_ModulesID)
                pbBag.Properties("Sort").InitializeValues(_Sort)
                pbBag.Properties("psPaneName").InitializeValues(_psPaneName)
                pbBag.Properties("psCollapsible").InitializeValues(_psCollapsible)
                pbBag.Properties("psDockable").InitializeValues(_psDockable)
                pbBag.Properties("Release").InitializeValues(_Release)
                pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
            Else
                ' Reads through the passed object's public properties, so its id comes from
                ' IDPageState rather than from a field.
                pbBag.Properties("IDPageState").InitializeValues(objPageState.IDPageState)
                pbBag.Properties("CreatedByUsersID").InitializeValues(objPageState.CreatedByUsersID)
                pbBag.Properties("CreatedDate").InitializeValues(objPageState.CreatedDate)
                pbBag.Properties("UsersID").InitializeValues(objPageState.UsersID)
                pbBag.Properties("ElementsID").InitializeValues(objPageState.ElementsID)
                pbBag.Properties("ModulesID").InitializeValues(objPageState.ModulesID)
                pbBag.Properties("Sort").InitializeValues(objPageState.Sort)
                pbBag.Properties("psPaneName").InitializeValues(objPageState.psPaneName)
                pbBag.Properties("psCollapsible").InitializeValues(objPageState.psCollapsible)
                pbBag.Properties("psDockable").InitializeValues(objPageState.psDockable)
                pbBag.Properties("Release").InitializeValues(objPageState.Release)
                pbBag.Properties("LastUpdated").InitializeValues(objPageState.LastUpdated)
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
    ''' Seeds an editable bag from one DataSet row. A Nothing DataSet returns an unseeded bag with
    ''' default settings and ignores DefaultProperty and DisplayProperty. A RowIndex at or past the
    ''' row count returns a bag that has specs but no values.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsPageState As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim drvMember As DataRowView
        Dim pbBag As PropertyBag

        If dsPageState Is Nothing Then Return CreatePropertyBag(pbBag, Nothing, Nothing)
        Dim Success As Boolean = True
        Try
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim vwPageState As DataView = New DataView(dsPageState.Tables(TableIndex))
            ' With two rows and RowIndex 2, Count > RowIndex is False, so seeding is skipped
            ' without error. A negative RowIndex passes this test and throws in Item, which the
            ' Catch handles by returning Nothing.
            If vwPageState.Count > RowIndex Then
                drvMember = vwPageState.Item(RowIndex)
                ' Values are passed exactly as stored in the row, so a DBNull reaches
                ' InitializeValues unchanged.
                pbBag.Properties("IDPageState").InitializeValues(drvMember("IDPageState"))
                pbBag.Properties("CreatedByUsersID").InitializeValues(drvMember("CreatedByUsersID"))
                pbBag.Properties("CreatedDate").InitializeValues(drvMember("CreatedDate"))
                pbBag.Properties("UsersID").InitializeValues(drvMember("UsersID"))
                pbBag.Properties("ElementsID").InitializeValues(drvMember("ElementsID"))
                pbBag.Properties("ModulesID").InitializeValues(drvMember("ModulesID"))
                pbBag.Properties("Sort").InitializeValues(drvMember("Sort"))
                pbBag.Properties("psPaneName").InitializeValues(drvMember("psPaneName"))
                pbBag.Properties("psCollapsible").InitializeValues(drvMember("psCollapsible"))
                pbBag.Properties("psDockable").InitializeValues(drvMember("psDockable"))
                pbBag.Properties("Release").InitializeValues(drvMember("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(drvMember("LastUpdated"))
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
    ''' Uses the same row selection as the DataSet overload of ToPropertyBag. The bag comes from
    ''' CreatePreviewBag with IsReadOnly True, which gives the preview spec set and a read-only bag.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsPageState As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim drvMember As DataRowView
        Dim pbBag As PropertyBag

        ' Even with no DataSet, the bag returned is read-only.
        If dsPageState Is Nothing Then Return CreatePreviewBag(pbBag, True, Nothing, Nothing)
        Dim Success As Boolean = True
        Try
            If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim vwPageState As DataView = New DataView(dsPageState.Tables(TableIndex))
            If vwPageState.Count > RowIndex Then
                drvMember = vwPageState.Item(RowIndex)
                pbBag.Properties("IDPageState").InitializeValues(drvMember("IDPageState"))
                pbBag.Properties("CreatedByUsersID").InitializeValues(drvMember("CreatedByUsersID"))
                pbBag.Properties("CreatedDate").InitializeValues(drvMember("CreatedDate"))
                pbBag.Properties("UsersID").InitializeValues(drvMember("UsersID"))
                pbBag.Properties("ElementsID").InitializeValues(drvMember("ElementsID"))
                pbBag.Properties("ModulesID").InitializeValues(drvMember("ModulesID"))
                pbBag.Properties("Sort").InitializeValues(drvMember("Sort"))
                pbBag.Properties("psPaneName").InitializeValues(drvMember("psPaneName"))
                pbBag.Properties("psCollapsible").InitializeValues(drvMember("psCollapsible"))
                pbBag.Properties("psDockable").InitializeValues(drvMember("psDockable"))
                pbBag.Properties("Release").InitializeValues(drvMember("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(drvMember("LastUpdated"))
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
    ''' Produces one read-only preview bag per row of the chosen table and returns them in a
    ''' Hashtable keyed by the bag itself. The value is the row's id, unless aHash has an entry
    ''' keyed by that id as text, in which case that entry's value is stored instead.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsPageState As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim objHash As New Hashtable
        Dim vwPageState As DataView
        Dim drvMember As DataRowView
        Dim pbBag As PropertyBag

        ' A Nothing DataSet gives an empty Hashtable, while failing to build any bag returns
        ' Nothing, so callers must handle both results.
        If dsPageState Is Nothing Then Return objHash
        Try
            vwPageState = New DataView(dsPageState.Tables(TableIndex))
            For Each drvMember In vwPageState
                ' A new bag is built for every row because the Hashtable holds each bag as a
                ' separate key.
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pbBag.Properties("IDPageState").InitializeValues(drvMember("IDPageState"))
                pbBag.Properties("CreatedByUsersID").InitializeValues(drvMember("CreatedByUsersID"))
                pbBag.Properties("CreatedDate").InitializeValues(drvMember("CreatedDate"))
                pbBag.Properties("UsersID").InitializeValues(drvMember("UsersID"))
                pbBag.Properties("ElementsID").InitializeValues(drvMember("ElementsID"))
                pbBag.Properties("ModulesID").InitializeValues(drvMember("ModulesID"))
                pbBag.Properties("Sort").InitializeValues(drvMember("Sort"))
                pbBag.Properties("psPaneName").InitializeValues(drvMember("psPaneName"))
                pbBag.Properties("psCollapsible").InitializeValues(drvMember("psCollapsible"))
                pbBag.Properties("psDockable").InitializeValues(drvMember("psDockable"))
                pbBag.Properties("Release").InitializeValues(drvMember("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(drvMember("LastUpdated"))
                ' aHash is looked up with the id in string form, so an id of 7 is looked up as
                ' "7". Without a match, the raw row value, an Integer, is stored.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvMember("IDPageState"))) Then
                    objHash.Add(pbBag, aHash(CStr(drvMember("IDPageState"))).value)
                Else
                    objHash.Add(pbBag, drvMember("IDPageState"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Any exception discards the bags already collected and returns an empty Hashtable
            ' rather than a partial one.
            objHash = New Hashtable
        End Try
        Return objHash
    End Function


    ''' <summary>
    ''' Copies bag values back into an object. With objPageState given, it uses that object's
    ''' property setters; otherwise it writes this instance's fields directly. With CreateIfNothing
    ''' True, a new object is created and handed back through the ByRef argument. Returns False for
    ''' a Nothing bag or any read or cast error.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbPageState As PropertyBag, Optional ByRef objPageState As PageState = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbPageState Is Nothing Then Return False
        Dim Success As Boolean = True
        Try
            ' And evaluates both operands. That has no effect here because both are simple tests.
            If CreateIfNothing And objPageState Is Nothing Then objPageState = New PageState
            If objPageState Is Nothing Then
                ' Writing the fields directly bypasses PropertyChange, cancellation, the dirty
                ' flag and Validate.
                Me._IDPageState = CType(pbPageState.Properties("IDPageState").Value, Integer)
                ' CreatedByUsersID, UsersID, ElementsID and ModulesID are read through
                ' RawValue.ToInt32, and the other fields through Value. CreatePropertyBag builds
                ' the first two of these as PropertyUserSpec entries.
                Me._CreatedByUsersID = CType(pbPageState.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                Me._CreatedDate = CType(pbPageState.Properties("CreatedDate").Value, Date)
                Me._UsersID = CType(pbPageState.Properties("UsersID").RawValue.ToInt32, Integer)
                Me._ElementsID = CType(pbPageState.Properties("ElementsID").RawValue.ToInt32, Integer)
                Me._ModulesID = CType(pbPageState.Properties("ModulesID").RawValue.ToInt32, Integer)
                Me._Sort = CType(pbPageState.Properties("Sort").Value, Integer)
                Me._psPaneName = CType(pbPageState.Properties("psPaneName").Value, String)
                Me._psCollapsible = CType(pbPageState.Properties("psCollapsible").Value, Integer)
                Me._psDockable = CType(pbPageState.Properties("psDockable").Value, Integer)
                Me._Release = CType(pbPageState.Properties("Release").Value, Integer)
                Me._LastUpdated = CType(pbPageState.Properties("LastUpdated").Value, Date)
            Else
                ' Assigning through the setters means each changed value goes through
                ' PropertyChange and can be cancelled individually. A cast failure partway through
                ' leaves the earlier fields already updated.
                objPageState.IDPageState = CType(pbPageState.Properties("IDPageState").Value, Integer)
                objPageState.CreatedByUsersID = CType(pbPageState.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                objPageState.CreatedDate = CType(pbPageState.Properties("CreatedDate").Value, Date)
                objPageState.UsersID = CType(pbPageState.Properties("UsersID").RawValue.ToInt32, Integer)
                objPageState.ElementsID = CType(pbPageState.Properties("ElementsID").RawValue.ToInt32, Integer)
                objPageState.ModulesID = CType(pbPageState.Properties("ModulesID").RawValue.ToInt32, Integer)
                objPageState.Sort = CType(pbPageState.Properties("Sort").Value, Integer)
                objPageState.psPaneName = CType(pbPageState.Properties("psPaneName").Value, String)
                objPageState.psCollapsible = CType(pbPageState.Properties("psCollapsible").Value, Integer)
                objPageState.psDockable = CType(pbPageState.Properties("psDockable").Value, Integer)
                objPageState.Release = CType(pbPageState.Properties("Release").Value, Integer)
                objPageState.LastUpdated = CType(pbPageState.Properties("LastUpdated").Value, Date)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Success = False
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Creates a new bag with one spec per field, taking each title, category and description from
    ''' the Properties entries registered in LoadProperties, so every name here needs a matching
    ''' entry. The id spec is read-only, DefaultProperty falls back to IDPageState, and
    ''' DisplayProperty is passed through even when it is Nothing.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try

            pbBag = New PropertyBag
            Dim psSpec As PropertySpec = New PropertySpec("IDPageState", Properties("IDPageState").Title, GetType(System.Int32), Properties("IDPageState").Category, Properties("IDPageState").Description)
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDPageState"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)
            ' The two user id fields use PropertyUserSpec and psPaneName uses PropertyTextSpec
            ' with extra arguments. Every other field uses plain PropertySpec.
            psSpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("ModulesID", Properties("ModulesID").Title, GetType(System.Int32), Properties("ModulesID").Category, Properties("ModulesID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertyTextSpec("psPaneName", Properties("psPaneName").Title, GetType(System.String), Properties("psPaneName").Category, Properties("psPaneName").Description, "", 50)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("psCollapsible", Properties("psCollapsible").Title, GetType(System.Int32), Properties("psCollapsible").Category, Properties("psCollapsible").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("psDockable", Properties("psDockable").Title, GetType(System.Int32), Properties("psDockable").Category, Properties("psDockable").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure the ByRef bag is cleared as well as the return value, so a half-built bag
            ' never reaches the caller.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the same twelve specs as CreatePropertyBag, except that psPaneName uses
    ''' PropertyRoleSpec. After all specs are added, it sets the bag's own IsReadOnly from the
    ''' parameter. The preview methods in this class always pass True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try

            pbBag = New PropertyBag
            Dim psSpec As PropertySpec = New PropertySpec("IDPageState", Properties("IDPageState").Title, GetType(System.Int32), Properties("IDPageState").Category, Properties("IDPageState").Description)
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDPageState"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("ModulesID", Properties("ModulesID").Title, GetType(System.Int32), Properties("ModulesID").Category, Properties("ModulesID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertyRoleSpec("psPaneName", Properties("psPaneName").Title, GetType(System.String), Properties("psPaneName").Category, Properties("psPaneName").Description, True)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("psCollapsible", Properties("psCollapsible").Title, GetType(System.Int32), Properties("psCollapsible").Category, Properties("psCollapsible").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("psDockable", Properties("psDockable").Title, GetType(System.Int32), Properties("psDockable").Category, Properties("psDockable").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
            ' Set last, once the specs are in place. The id spec is read-only regardless of
            ' IsReadOnly.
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
    ''' Registers a PropertyDefinition under each field name. CreatePropertyBag and CreatePreviewBag
    ''' look up these keys for titles, categories and descriptions, so a new field needs an entry
    ''' here under the same string.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDPageState", New PropertyDefinition("IDPageState"))
        Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
        Properties.Add("UsersID", New PropertyDefinition("UsersID"))
        Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
        Properties.Add("ModulesID", New PropertyDefinition("ModulesID"))
        Properties.Add("Sort", New PropertyDefinition("Sort"))
        Properties.Add("psPaneName", New PropertyDefinition("psPaneName"))
        Properties.Add("psCollapsible", New PropertyDefinition("psCollapsible"))
        Properties.Add("psDockable", New PropertyDefinition("psDockable"))
        Properties.Add("Release", New PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
    End Sub

    '**
    '** IConvertible interface
    '**
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        ' Reports Object because the type is not a built-in primitive. The To* members below
        ' perform the actual conversions.
        Return TypeCode.Object
    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        ' Any positive id counts as True, while zero and negative ids give False.
        If _IDPageState > 0 Then Return True Else Return False
    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        ' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 fails here.
        Return Convert.ToByte(_IDPageState)
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        ' Convert.ToChar treats the id as a character code and throws OverflowException for
        ' negative ids or ids above 65535.
        Return Convert.ToChar(_IDPageState)
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        ' The only conversion not based on the id: it returns the last-updated timestamp.
        Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDPageState)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDPageState)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        ' Throws OverflowException for ids outside -32768 to 32767.
        Return Convert.ToInt16(_IDPageState)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        ' Returns the id unchanged. The provider argument is ignored here and in every other
        ' conversion.
        Return _IDPageState
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDPageState)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        ' The signed byte range is -128 to 127, so an id of 200 throws OverflowException.
        Return Convert.ToSByte(_IDPageState)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDPageState)
    End Function

    ''' <summary>
    ''' Produces the same text as the parameterless ToString, for example "42" for id 42.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDPageState)
    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        ' Converts the Integer id, not the object, to the requested type. Asking for DateTime
        ' therefore throws InvalidCastException instead of returning LastUpdated as ToDateTime
        ' does.
        Return Convert.ChangeType(_IDPageState, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
        ' Unsigned conversions throw OverflowException for negative ids, and ToUInt16 also throws
        ' for ids above 65535.
        Return Convert.ToUInt16(_IDPageState)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDPageState)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
        ' Every non-negative id fits, while a negative id throws OverflowException.
        Return Convert.ToUInt64(_IDPageState)
    End Function

End Class
End Namespace
