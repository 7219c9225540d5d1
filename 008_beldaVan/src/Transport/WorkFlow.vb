' Represents one WorkFlow record as a business object and converts it to and from a typed DataSet,
' PropertyBags for property grids, XML attributes and IConvertible primitives. Ten private fields
' hold the record. The public setters send every change through PropertyChange, which can veto it,
' then set _IsDirty and call Validate. The constructors with arguments, Fill, FromDataSet and the
' own-instance branch of FromPropertyBag write the fields directly and raise no change
' notification. CreateDataset defines the table schema used by ToDataSet and FromDataSet, and
' CreatePropertyBag and CreatePreviewBag take their spec titles from the Properties entries that
' LoadProperties registers, so the same ten field names must stay in step across all of them.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support

Namespace Transport

''' <summary>
''' Marked Serializable and rooted at a WorkFlow XML element. Every field property carries
''' XmlAttribute, so XmlSerializer writes the record as attributes of one element. ID is excluded by
''' XmlIgnore, so the identifier appears only once, as the IDWorkFlow attribute. Implementing
''' IConvertible lets Convert routines turn an instance into its ID.
''' </summary>
<Serializable(), XmlRootAttribute("WorkFlow")> Public Class WorkFlow
    Inherits Base
    Implements IConvertible

' ***********************************************************************
'  Module:  WorkFlow
' ***********************************************************************


#Region " Base Class Interfaces and Overrides "
#Region " Validation "
    ''' <summary>
    ''' Has no rules and unconditionally marks the record valid, so any combination of values is
    ''' accepted, including an ID of 0 or an empty Title. Every constructor, Fill and each setter
    ''' calls it, so checks added here would run after every accepted change.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub
#End Region
#Region " Constructors "
    ''' <summary>
    ''' Field initializers supply the defaults before Validate runs. A new record has ID 0, an empty
    ''' Title, and LastUpdated set to the moment of construction.
    ''' </summary>
    Public Sub New()
        MyBase.New("WorkFlow")
        Validate()
    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor, but it also hands the supplied cache manager to the
    ''' inherited Cache member. The ByRef parameter is only read; the caller's variable is never
    ''' reassigned.
    ''' </summary>
    Public Sub New(ByRef aCache As Cache.CacheManager)
        MyBase.New("WorkFlow")
        Cache = aCache
        Validate()
    End Sub
    ''' <summary>
    ''' Initialises all ten fields directly from the arguments and bypasses the property setters. No
    ''' PropertyChange notification is raised, and this constructor does not set _IsDirty.
    ''' </summary>
    Public Sub New(ByVal IDWorkFlow As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal CompanyID As Integer, ByVal WorkType As Integer, ByVal WorkOrder As Integer, ByVal DisableCompleted As Integer, ByVal Title As String, ByVal Release As Integer, ByVal LastUpdated As Date)
        MyBase.New("WorkFlow")
        _IDWorkFlow = IDWorkFlow
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _CompanyID = CompanyID
        _WorkType = WorkType
        _WorkOrder = WorkOrder
        _DisableCompleted = DisableCompleted
        _Title = Title
        _Release = Release
        _LastUpdated = LastUpdated

        Validate()
    End Sub
    ''' <summary>
    ''' Overwrites all ten fields in place without PropertyChange and without touching _IsDirty, so
    ''' a reused instance keeps whatever dirty state it already had. FromDataSet uses it to populate
    ''' each freshly created array element.
    ''' </summary>
    Public Sub Fill(ByVal IDWorkFlow As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal CompanyID As Integer, ByVal WorkType As Integer, ByVal WorkOrder As Integer, ByVal DisableCompleted As Integer, ByVal Title As String, ByVal Release As Integer, ByVal LastUpdated As Date)
        _IDWorkFlow = IDWorkFlow
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _CompanyID = CompanyID
        _WorkType = WorkType
        _WorkOrder = WorkOrder
        _DisableCompleted = DisableCompleted
        _Title = Title
        _Release = Release
        _LastUpdated = LastUpdated

        Validate()
    End Sub
    ''' <summary>
    ''' Returns the ID as text, for example ID 42 gives "42". It is declared Overloads, not
    ''' Overrides, so a call made through an Object or Base reference still reaches the inherited
    ''' ToString.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return _IDWorkFlow.ToString
    End Function

#End Region
#Region " Equals Override "
    ''' <summary>
    ''' Two instances are equal only when they have exactly the same runtime type and the same
    ''' IDWorkFlow; every other field is ignored. Two records that both still hold the default ID 0
    ''' therefore compare equal. A derived type never equals a plain WorkFlow, because the GetType
    ''' check fails.
    ''' </summary>
    Public Overrides Function [Equals](ByVal obj As Object) As Boolean
        Dim aWorkFlow As WorkFlow
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
            Return False
        End If
        aWorkFlow = CType(obj, WorkFlow)
        Return aWorkFlow.IDWorkFlow = IDWorkFlow
    End Function
#End Region
#Region " (ID Property) "
    ''' <summary>
    ''' ID is the single change path for the identifier, and the IDWorkFlow property delegates here.
    ''' Browsable(False) hides it from property grids.
    ''' </summary>
    <Browsable(False), XmlIgnore()> Public Overrides Property [ID]() As Integer
        Get
            Return _IDWorkFlow
        End Get
        Set(ByVal Value As Integer)
            ' This setter pattern is shared by every property. It skips unchanged values, then
            ' calls PropertyChange with the new and old values before assigning, so a handler can
            ' set cancel and keep the old value. Only an accepted change sets _IsDirty and runs
            ' Validate.
            If Value <> _IDWorkFlow Then
                Dim cancel As Boolean
                ' Reports the change under the name IDWorkFlow rather than ID, which matches the
                ' key used in LoadProperties and in the bag specs.
                Me.PropertyChange(Me, "IDWorkFlow", Value, _IDWorkFlow, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _IDWorkFlow = Value

                Validate()
            End If
        End Set
    End Property
#End Region
#Region " GetTypeCode() "
    ''' <summary>
    ''' Reports TypeCode.Object because the instance is not a primitive type. Conversions still go
    ''' through the To* members below.
    ''' </summary>
    Public Function GetTypeCode() As TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

#End Region
#End Region
#Region " Class Interfaces "
#Region " Properties "
#Region " IDWorkFlow "
    <Description("The unique id assigned to the record"), _
    XmlAttribute("IDWorkFlow")> Public Property [IDWorkFlow]() As Integer
        Get
            Return _IDWorkFlow
        End Get
        Set(ByVal Value As Integer)
            ' Routes through ID, so the change notification, dirty flag and validation for the
            ' identifier happen in one place.
            ID = Value
        End Set
    End Property

#End Region
#Region " CreatedByUsersID "
    <Description(""), _
    XmlAttribute("CreatedByUsersID")> Public Property [CreatedByUsersID]() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _CreatedByUsersID Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _CreatedByUsersID = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " CreatedDate "
    <Description(""), _
    XmlAttribute("CreatedDate")> Public Property [CreatedDate]() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            ' Dates are compared by value, so assigning the same instant again raises no
            ' notification and leaves _IsDirty as it was.
            If Value <> _CreatedDate Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _CreatedDate = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " CompanyID "
    <Description(""), _
    XmlAttribute("CompanyID")> Public Property [CompanyID]() As Integer
        Get
            Return _CompanyID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _CompanyID Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "CompanyID", Value, _CompanyID, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _CompanyID = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " WorkType "
    <Description(""), _
    XmlAttribute("WorkType")> Public Property [WorkType]() As Integer
        Get
            Return _WorkType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _WorkType Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "WorkType", Value, _WorkType, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _WorkType = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " WorkOrder "
    <Description(""), _
    XmlAttribute("WorkOrder")> Public Property [WorkOrder]() As Integer
        Get
            Return _WorkOrder
        End Get
        Set(ByVal Value As Integer)
            If Value <> _WorkOrder Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "WorkOrder", Value, _WorkOrder, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _WorkOrder = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " DisableCompleted "
    <Description(""), _
    XmlAttribute("DisableCompleted")> Public Property [DisableCompleted]() As Integer
        Get
            Return _DisableCompleted
        End Get
        Set(ByVal Value As Integer)
            If Value <> _DisableCompleted Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "DisableCompleted", Value, _DisableCompleted, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _DisableCompleted = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " Title "
    <XmlAttribute("Title"), _
    Description("")> Public Property [Title]() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal. Switching Title
            ' between the two therefore counts as no change, and the stored value stays as it was.
            If Value <> _Title Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "Title", Value, _Title, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _Title = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " Release "
    <XmlAttribute("Release"), _
    Description("")> Public Property [Release]() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Release Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "Release", Value, _Release, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _Release = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#Region " LastUpdated "
    <XmlAttribute("LastUpdated"), _
    Description("The last time the record was updated")> Public Property [LastUpdated]() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            If Value <> _LastUpdated Then
                Dim cancel As Boolean
                Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                If cancel Then Exit Property
                _IsDirty = True

                _LastUpdated = Value

                Validate()
            End If
        End Set
    End Property

#End Region
#End Region
#Region " Dataset Interfaces "
#Region " ToDataSet "
    ''' <summary>
    ''' With no array, emits a single row built from this instance's own fields. With an array,
    ''' emits one row per element, read through the public getters, and ignores this instance's
    ''' fields. IDWorkFlow is the table's primary key, so two elements with the same ID make
    ''' Rows.Add throw a ConstraintException. For example, two records both at ID 0 do this. The
    ''' exception is caught and the method returns Nothing. An empty array yields a dataset holding
    ''' an empty table.
    ''' </summary>
    Function ToDataSet(Optional ByRef objWorkFlow() As WorkFlow = Nothing) As DataSet
        Dim dsWorkFlow As DataSet
        Try
            ' CreateDataset fills dsWorkFlow by reference. If it reports failure, control skips to
            ' the final Return Nothing.
            If CreateDataset(dsWorkFlow) Then
                If objWorkFlow Is Nothing Then
                    Dim drWorkFlow As DataRow
                    drWorkFlow = dsWorkFlow.Tables("WorkFlow").NewRow
                    drWorkFlow("IDWorkFlow") = _IDWorkFlow
                    drWorkFlow("CreatedByUsersID") = _CreatedByUsersID
                    drWorkFlow("CreatedDate") = _CreatedDate
                    drWorkFlow("CompanyID") = _CompanyID
                    drWorkFlow("WorkType") = _WorkType
                    drWorkFlow("WorkOrder") = _WorkOrder
                    drWorkFlow("DisableCompleted") = _DisableCompleted
                    drWorkFlow("Title") = _Title
                    drWorkFlow("Release") = _Release
                    drWorkFlow("LastUpdated") = _LastUpdated
                    dsWorkFlow.Tables("WorkFlow").Rows.Add(drWorkFlow)
                Else
                    Dim Row As DataRow
                    Dim aWorkFlow As WorkFlow
                    ' A Nothing element raises NullReferenceException at aWorkFlow.ID. The Catch
                    ' below handles it, so the whole call returns Nothing rather than a partial
                    ' dataset.
                    For Each aWorkFlow In objWorkFlow
                        Row = dsWorkFlow.Tables("WorkFlow").NewRow
                        Row("IDWorkFlow") = aWorkFlow.ID
                        Row("CreatedByUsersID") = aWorkFlow.CreatedByUsersID
                        Row("CreatedDate") = aWorkFlow.CreatedDate
                        Row("CompanyID") = aWorkFlow.CompanyID
                        Row("WorkType") = aWorkFlow.WorkType
                        Row("WorkOrder") = aWorkFlow.WorkOrder
                        Row("DisableCompleted") = aWorkFlow.DisableCompleted
                        Row("Title") = aWorkFlow.Title
                        Row("Release") = aWorkFlow.Release
                        Row("LastUpdated") = aWorkFlow.LastUpdated
                        dsWorkFlow.Tables("WorkFlow").Rows.Add(Row)
                    Next
                End If
                Return dsWorkFlow
            End If
        Catch ex As Exception
            ' With ThrowErrors set, the exception goes to RaiseError. Otherwise it is published
            ' through the Exception Management Application Block and execution falls through to
            ' Return Nothing, so callers must check the result.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If

        End Try
        Return Nothing
    End Function
#End Region
#Region " FromDataSet "
    ''' <summary>
    ''' Reads rows from the table at TableIndex, 0 by default. With objWorkFlow Nothing, only the
    ''' first row is copied into this instance and any further rows are ignored. Passing an array,
    ''' even an empty one, selects array mode: the array is replaced by one sized to the row count,
    ''' each element a new WorkFlow filled through Fill. For example, 3 rows give indices 0 to 2.
    ''' Returns False for a Nothing dataset, for an empty table, or for any conversion error.
    ''' </summary>
    Function FromDataSet(ByRef dsWorkFlow As DataSet, Optional ByRef objWorkFlow() As WorkFlow = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        If dsWorkFlow Is Nothing Then
            Return False
        End If
        Dim blnValue As Boolean = True
        Try
            ' A new DataView with no sort keeps table order and shows current rows only, so rows
            ' marked Deleted are neither counted nor loaded. A TableIndex beyond the table
            ' collection throws, is caught, and gives False.
            Dim dvWorkFlow As New DataView(dsWorkFlow.Tables(TableIndex))
            If dvWorkFlow.Count > 0 Then
                Dim intRowID As Integer = 0
                Dim drWorkFlow As DataRowView
                If objWorkFlow Is Nothing Then
                    drWorkFlow = dvWorkFlow.Item(0)
                    ' Assigns the fields directly, so no PropertyChange fires, _IsDirty is
                    ' untouched and Validate is not called. CType on a DBNull column value throws
                    ' InvalidCastException. Fields assigned before the failing column keep their
                    ' new values, and the method returns False.
                    _IDWorkFlow = CType(drWorkFlow("IDWorkFlow"), Integer)
                    _CreatedByUsersID = CType(drWorkFlow("CreatedByUsersID"), Integer)
                    _CreatedDate = CType(drWorkFlow("CreatedDate"), Date)
                    _CompanyID = CType(drWorkFlow("CompanyID"), Integer)
                    _WorkType = CType(drWorkFlow("WorkType"), Integer)
                    _WorkOrder = CType(drWorkFlow("WorkOrder"), Integer)
                    _DisableCompleted = CType(drWorkFlow("DisableCompleted"), Integer)
                    _Title = CType(drWorkFlow("Title"), String)
                    _Release = CType(drWorkFlow("Release"), Integer)
                    _LastUpdated = CType(drWorkFlow("LastUpdated"), Date)
                Else
                    ' ReDim without Preserve discards the caller's previous array contents.
                    ' Because the parameter is ByRef, the caller's variable receives the new
                    ' array.
                    ReDim objWorkFlow(dvWorkFlow.Count - 1)
                    For Each drWorkFlow In dvWorkFlow
                        objWorkFlow(intRowID) = New WorkFlow
                        objWorkFlow(intRowID).Fill(CType(drWorkFlow("IDWorkFlow"), Integer), CType(drWorkFlow("CreatedByUsersID"), Integer), CType(drWorkFlow("CreatedDate"), Date), CType(drWorkFlow("CompanyID"), Integer), CType(drWorkFlow("WorkType"), Integer), CType(drWorkFlow("WorkOrder"), Integer), CType(drWorkFlow("DisableCompleted"), Integer), CType(drWorkFlow("Title"), String), CType(drWorkFlow("Release"), Integer), CType(drWorkFlow("LastUpdated"), Date))
                        intRowID += 1
                    Next
                End If
            Else
                ' Clearing the ByRef array tells array-mode callers that there were no rows. In
                ' single-record mode this instance is left unchanged.
                objWorkFlow = Nothing
                blnValue = False
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            blnValue = False
        End Try
        Return blnValue
    End Function
#End Region
#Region " CreateDataset "
    ''' <summary>
    ''' Builds a fresh DataSet holding one table named WorkFlow, with ten columns typed Int32,
    ''' DateTime or String, and returns it through the ByRef parameter. The Boolean result is True
    ''' unless construction throws. The column names here are the keys that ToDataSet writes and
    ''' that FromDataSet and the bag methods read, so a rename must be made in all of them.
    ''' </summary>
    Function CreateDataset(ByRef dsWorkFlow As DataSet) As Boolean
        Dim blnValue As Boolean = True
        Try
            dsWorkFlow = New DataSet
            Dim tblWorkFlow As DataTable = dsWorkFlow.Tables.Add("WorkFlow")
            ' The IDWorkFlow column is kept in a variable so it can become the primary key below.
            ' That key rejects duplicate IDs and allows lookups by ID with Rows.Find.
            Dim clmIDWorkFlow As DataColumn = tblWorkFlow.Columns.Add("IDWorkFlow", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
            tblWorkFlow.Columns.Add("CompanyID", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("WorkType", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("WorkOrder", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("DisableCompleted", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("Title", System.Type.GetType("System.String"))
            tblWorkFlow.Columns.Add("Release", System.Type.GetType("System.Int32"))
            tblWorkFlow.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
            tblWorkFlow.PrimaryKey = New DataColumn() {clmIDWorkFlow}
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            blnValue = False
        End Try
        Return blnValue
    End Function
#End Region
#End Region
#Region " PropertyBag Interfaces "

#Region " ToPropertyBag "
    ''' <summary>
    ''' Builds an editable bag through CreatePropertyBag and seeds every property. The values come
    ''' from this instance's fields when no object is passed, or from the getters of objWorkFlow
    ''' otherwise. DefaultProperty and DisplayProperty are passed straight through, and objWorkFlow
    ''' is never reassigned despite being ByRef. Returns Nothing when the bag cannot be created or
    ''' any seeding step throws.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objWorkFlow As WorkFlow = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim pbWorkFlow As PropertyBag
        Try
            ' CreatePropertyBag both fills pbWorkFlow by reference and returns it, so testing the
            ' return value is enough to detect failure.
            If CreatePropertyBag(pbWorkFlow, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objWorkFlow Is Nothing Then
                pbWorkFlow.Properties("IDWorkFlow").InitializeValues(_IDWorkFlow)
                pbWorkFlow.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                pbWorkFlow.Properties("CreatedDate").InitializeValues(_CreatedDate)
                pbWorkFlow.Properties("CompanyID").InitializeValues(_CompanyID)
                pbWorkFlow.Properties("WorkType").InitializeValues(_WorkType)
                pbWorkFlow.Properties("WorkOrder").InitializeValues(_WorkOrder)
                pbWorkFlow.Properties("DisableCompleted").InitializeValues(_DisableCompleted)
                pbWorkFlow.Properties("Title").InitializeValues(_Title)
                pbWorkFlow.Properties("Release").InitializeValues(_Release)
                pbWorkFlow.Properties("LastUpdated").InitializeValues(_LastUpdated)
            Else
                pbWorkFlow.Properties("IDWorkFlow").InitializeValues(objWorkFlow.IDWorkFlow)
                pbWorkFlow.Properties("CreatedByUsersID").InitializeValues(objWorkFlow.CreatedByUsersID)
                pbWorkFlow.Properties("CreatedDate").InitializeValues(objWorkFlow.CreatedDate)
                pbWorkFlow.Properties("CompanyID").InitializeValues(objWorkFlow.CompanyID)
                pbWorkFlow.Properties("WorkType").InitializeValues(objWorkFlow.WorkType)
                pbWorkFlow.Properties("WorkOrder").InitializeValues(objWorkFlow.WorkOrder)
                pbWorkFlow.Properties("DisableCompleted").InitializeValues(objWorkFlow.DisableCompleted)
                pbWorkFlow.Properties("Title").InitializeValues(objWorkFlow.Title)
                pbWorkFlow.Properties("Release").InitializeValues(objWorkFlow.Release)
                pbWorkFlow.Properties("LastUpdated").InitializeValues(objWorkFlow.LastUpdated)
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If

            ' A half-seeded bag is discarded, so a failed call returns Nothing rather than partial
            ' values.
            pbWorkFlow = Nothing
        End Try
        Return pbWorkFlow
    End Function

#End Region
#Region " ToPropertyBag(Dataset,Row) "
    ''' <summary>
    ''' Works like the instance overload but seeds from row RowIndex of the table at TableIndex. Raw
    ''' column values, including DBNull, go to InitializeValues without conversion. A Nothing
    ''' dataset returns a bag from CreatePropertyBag with no seeded values and with the
    ''' DefaultProperty and DisplayProperty arguments left unapplied.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsWorkFlow As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsWorkFlow Is Nothing Then Return CreatePropertyBag(Nothing)
        Dim blnValue As Boolean = True
        Dim pbWorkFlow As PropertyBag
        Try
            If CreatePropertyBag(pbWorkFlow, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dvWorkFlow As New DataView(dsWorkFlow.Tables(TableIndex))
            ' When RowIndex is at or past the row count, for example 5 with five rows, the bag is
            ' returned unseeded rather than Nothing. A negative RowIndex passes this test, makes
            ' Item throw, and yields Nothing from the Catch.
            If dvWorkFlow.Count > RowIndex Then
                Dim drWorkFlow As DataRowView
                drWorkFlow = dvWorkFlow.Item(RowIndex)
                pbWorkFlow.Properties("IDWorkFlow").InitializeValues(drWorkFlow("IDWorkFlow"))
                pbWorkFlow.Properties("CreatedByUsersID").InitializeValues(drWorkFlow("CreatedByUsersID"))
                pbWorkFlow.Properties("CreatedDate").InitializeValues(drWorkFlow("CreatedDate"))
                pbWorkFlow.Properties("CompanyID").InitializeValues(drWorkFlow("CompanyID"))
                pbWorkFlow.Properties("WorkType").InitializeValues(drWorkFlow("WorkType"))
                pbWorkFlow.Properties("WorkOrder").InitializeValues(drWorkFlow("WorkOrder"))
                pbWorkFlow.Properties("DisableCompleted").InitializeValues(drWorkFlow("DisableCompleted"))
                pbWorkFlow.Properties("Title").InitializeValues(drWorkFlow("Title"))
                pbWorkFlow.Properties("Release").InitializeValues(drWorkFlow("Release"))
                pbWorkFlow.Properties("LastUpdated").InitializeValues(drWorkFlow("LastUpdated"))
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            pbWorkFlow = Nothing
        End Try
        Return pbWorkFlow
    End Function
#End Region

#Region " ToPreviewBag(Dataset,Row) "
    ''' <summary>
    ''' Uses the same row selection and seeding as the dataset overload of ToPropertyBag. The bag
    ''' comes from CreatePreviewBag with IsReadOnly True, so it is read-only and Title uses the
    ''' role-based spec. The Nothing-dataset shortcut still calls CreatePropertyBag, not
    ''' CreatePreviewBag.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsWorkFlow As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        If dsWorkFlow Is Nothing Then Return CreatePropertyBag(Nothing)
        Dim blnValue As Boolean = True
        Dim pbWorkFlow As PropertyBag
        Try
            If CreatePreviewBag(pbWorkFlow, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dvWorkFlow As New DataView(dsWorkFlow.Tables(TableIndex))
            If dvWorkFlow.Count > RowIndex Then
                Dim drWorkFlow As DataRowView
                drWorkFlow = dvWorkFlow.Item(RowIndex)
                pbWorkFlow.Properties("IDWorkFlow").InitializeValues(drWorkFlow("IDWorkFlow"))
                pbWorkFlow.Properties("CreatedByUsersID").InitializeValues(drWorkFlow("CreatedByUsersID"))
                pbWorkFlow.Properties("CreatedDate").InitializeValues(drWorkFlow("CreatedDate"))
                pbWorkFlow.Properties("CompanyID").InitializeValues(drWorkFlow("CompanyID"))
                pbWorkFlow.Properties("WorkType").InitializeValues(drWorkFlow("WorkType"))
                pbWorkFlow.Properties("WorkOrder").InitializeValues(drWorkFlow("WorkOrder"))
                pbWorkFlow.Properties("DisableCompleted").InitializeValues(drWorkFlow("DisableCompleted"))
                pbWorkFlow.Properties("Title").InitializeValues(drWorkFlow("Title"))
                pbWorkFlow.Properties("Release").InitializeValues(drWorkFlow("Release"))
                pbWorkFlow.Properties("LastUpdated").InitializeValues(drWorkFlow("LastUpdated"))
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            pbWorkFlow = Nothing
        End Try
        Return pbWorkFlow
    End Function
#End Region

#Region " ToPreviewBags(Dataset) "
    ''' <summary>
    ''' Produces one read-only preview bag per current row and returns them in a Hashtable, keyed by
    ''' the bags, whose values are display labels. A label comes from aHash's entry keyed by the ID
    ''' as text when one exists (ID 42 looks up "42"); otherwise it is the row's Title. A Nothing
    ''' dataset or an empty table gives an empty Hashtable. Any exception discards the bags built so
    ''' far and returns a new empty Hashtable.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsWorkFlow As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim hshValue As New Hashtable
        If dsWorkFlow Is Nothing Then Return hshValue
        Try
            Dim dvWorkFlow As New DataView(dsWorkFlow.Tables(TableIndex))
            For Each drWorkFlow As DataRowView In dvWorkFlow
                Dim pbWorkFlow As PropertyBag
                ' If a preview bag cannot be built, the whole call returns Nothing instead of a
                ' Hashtable, so callers see either Nothing or an empty table depending on where
                ' the failure happened.
                If CreatePreviewBag(pbWorkFlow, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pbWorkFlow.Properties("IDWorkFlow").InitializeValues(drWorkFlow("IDWorkFlow"))
                pbWorkFlow.Properties("CreatedByUsersID").InitializeValues(drWorkFlow("CreatedByUsersID"))
                pbWorkFlow.Properties("CreatedDate").InitializeValues(drWorkFlow("CreatedDate"))
                pbWorkFlow.Properties("CompanyID").InitializeValues(drWorkFlow("CompanyID"))
                pbWorkFlow.Properties("WorkType").InitializeValues(drWorkFlow("WorkType"))
                pbWorkFlow.Properties("WorkOrder").InitializeValues(drWorkFlow("WorkOrder"))
                pbWorkFlow.Properties("DisableCompleted").InitializeValues(drWorkFlow("DisableCompleted"))
                pbWorkFlow.Properties("Title").InitializeValues(drWorkFlow("Title"))
                pbWorkFlow.Properties("Release").InitializeValues(drWorkFlow("Release"))
                pbWorkFlow.Properties("LastUpdated").InitializeValues(drWorkFlow("LastUpdated"))
                ' The lookup key is CStr of the ID column. A DBNull ID makes CStr throw, which
                ' lands in the Catch and empties the result.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drWorkFlow("IDWorkFlow"))) Then
                    hshValue.Add(pbWorkFlow, aHash(CStr(drWorkFlow("IDWorkFlow"))).value)
                Else
                    hshValue.Add(pbWorkFlow, drWorkFlow("Title"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If

            hshValue = New Hashtable
        End Try
        Return hshValue
    End Function
#End Region
#Region " FromPropertyBag "
    ''' <summary>
    ''' Copies the ten bag values either into this instance's fields, when there is no target, or
    ''' into objWorkFlow through its public setters. In the setter path, each differing value raises
    ''' PropertyChange on the target, can be vetoed individually, and sets the target's _IsDirty.
    ''' The field path does none of this and skips Validate. Returns False for a Nothing bag or when
    ''' any read or conversion throws; values copied before the failure remain.
    ''' </summary>
    Function FromPropertyBag(ByRef pbWorkFlow As PropertyBag, Optional ByRef objWorkFlow As WorkFlow = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbWorkFlow Is Nothing Then Return False
        Dim blnValue As Boolean = True
        Try
            ' With CreateIfNothing True and no target, a new WorkFlow is created and handed back
            ' through the ByRef parameter. The values then land in that new object, not in this
            ' instance.
            If CreateIfNothing And objWorkFlow Is Nothing Then
                objWorkFlow = New WorkFlow
            End If
            If objWorkFlow Is Nothing Then
                _IDWorkFlow = CType(pbWorkFlow.Properties("IDWorkFlow").Value, Integer)
                ' CreatedByUsersID and CompanyID are read through RawValue.ToInt32, while the
                ' other fields read Value. Both branches use the same accessor for each field.
                _CreatedByUsersID = CType(pbWorkFlow.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                _CreatedDate = CType(pbWorkFlow.Properties("CreatedDate").Value, Date)
                _CompanyID = CType(pbWorkFlow.Properties("CompanyID").RawValue.ToInt32, Integer)
                _WorkType = CType(pbWorkFlow.Properties("WorkType").Value, Integer)
                _WorkOrder = CType(pbWorkFlow.Properties("WorkOrder").Value, Integer)
                _DisableCompleted = CType(pbWorkFlow.Properties("DisableCompleted").Value, Integer)
                _Title = CType(pbWorkFlow.Properties("Title").Value, String)
                _Release = CType(pbWorkFlow.Properties("Release").Value, Integer)
                _LastUpdated = CType(pbWorkFlow.Properties("LastUpdated").Value, Date)
            Else
                ' Setting IDWorkFlow goes through ID on the target, so an ID change there can also
                ' be vetoed by the target's PropertyChange handler.
                objWorkFlow.IDWorkFlow = CType(pbWorkFlow.Properties("IDWorkFlow").Value, Integer)
                objWorkFlow.CreatedByUsersID = CType(pbWorkFlow.Properties("CreatedByUsersID").RawValue.ToInt32, Integer)
                objWorkFlow.CreatedDate = CType(pbWorkFlow.Properties("CreatedDate").Value, Date)
                objWorkFlow.CompanyID = CType(pbWorkFlow.Properties("CompanyID").RawValue.ToInt32, Integer)
                objWorkFlow.WorkType = CType(pbWorkFlow.Properties("WorkType").Value, Integer)
                objWorkFlow.WorkOrder = CType(pbWorkFlow.Properties("WorkOrder").Value, Integer)
                objWorkFlow.DisableCompleted = CType(pbWorkFlow.Properties("DisableCompleted").Value, Integer)
                objWorkFlow.Title = CType(pbWorkFlow.Properties("Title").Value, String)
                objWorkFlow.Release = CType(pbWorkFlow.Properties("Release").Value, Integer)
                objWorkFlow.LastUpdated = CType(pbWorkFlow.Properties("LastUpdated").Value, Date)
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            blnValue = False
        End Try
        Return blnValue
    End Function
#End Region

#Region " CreatePropertyBag "
    ''' <summary>
    ''' Builds a new bag with one spec per field, taking each title, category and description from
    ''' the Properties entry of the same name. Those entries are registered by LoadProperties, so
    ''' every name used here must exist there. IDWorkFlow is always read-only. DefaultProperty falls
    ''' back to IDWorkFlow when not given, while DisplayProperty is assigned exactly as passed,
    ''' Nothing included. The bag is returned both through pbBag and as the result, and is Nothing
    ''' after a failure.
    ''' </summary>
    Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Try
            pbBag = New PropertyBag
            Dim pspecIDWorkFlow As New PropertySpec("IDWorkFlow", Me.Properties("IDWorkFlow").Title, GetType(System.Int32), Me.Properties("IDWorkFlow").Category, Me.Properties("IDWorkFlow").Description)
            pspecIDWorkFlow.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDWorkFlow"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pspecIDWorkFlow)
            ' CreatedByUsersID is the only field built with PropertyUserSpec, and CreatePreviewBag
            ' does the same, so both builders agree on this field.
            Dim pspecCreatedByUsersID As New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pspecCreatedByUsersID)
            Dim pspecCreatedDate As New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(pspecCreatedDate)
            Dim pspecCompanyID As New PropertySpec("CompanyID", Me.Properties("CompanyID").Title, GetType(System.Int32), Me.Properties("CompanyID").Category, Me.Properties("CompanyID").Description)
            pbBag.Properties.Add(pspecCompanyID)
            Dim pspecWorkType As New PropertySpec("WorkType", Me.Properties("WorkType").Title, GetType(System.Int32), Me.Properties("WorkType").Category, Me.Properties("WorkType").Description)
            pbBag.Properties.Add(pspecWorkType)
            Dim pspecWorkOrder As New PropertySpec("WorkOrder", Me.Properties("WorkOrder").Title, GetType(System.Int32), Me.Properties("WorkOrder").Category, Me.Properties("WorkOrder").Description)
            pbBag.Properties.Add(pspecWorkOrder)
            Dim pspecDisableCompleted As New PropertySpec("DisableCompleted", Me.Properties("DisableCompleted").Title, GetType(System.Int32), Me.Properties("DisableCompleted").Category, Me.Properties("DisableCompleted").Description)
            pbBag.Properties.Add(pspecDisableCompleted)
            ' Title uses PropertyTextSpec with the two extra arguments shown, unlike the plain
            ' PropertySpec of the other fields. CreatePreviewBag builds this field with
            ' PropertyRoleSpec instead, and this is where the two builders differ.
            Dim pspecTitle As New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 200)
            pbBag.Properties.Add(pspecTitle)
            Dim pspecRelease As New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(pspecRelease)
            Dim pspecLastUpdated As New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(pspecLastUpdated)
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

#End Region

#Region " CreatePreviewBag "
    ''' <summary>
    ''' Builds the same ten specs in the same order as CreatePropertyBag, with the same default and
    ''' display handling. The differences are that Title uses PropertyRoleSpec and the bag's
    ''' IsReadOnly is set from the argument, True by default. ToPreviewBag and ToPreviewBags both
    ''' pass True.
    ''' </summary>
    Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Try
            pbBag = New PropertyBag
            Dim pspecIDWorkFlow As New PropertySpec("IDWorkFlow", Me.Properties("IDWorkFlow").Title, GetType(System.Int32), Me.Properties("IDWorkFlow").Category, Me.Properties("IDWorkFlow").Description)
            pspecIDWorkFlow.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDWorkFlow"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pspecIDWorkFlow)
            Dim pspecCreatedByUsersID As New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(pspecCreatedByUsersID)
            Dim pspecCreatedDate As New PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(System.DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(pspecCreatedDate)
            Dim pspecCompanyID As New PropertySpec("CompanyID", Me.Properties("CompanyID").Title, GetType(System.Int32), Me.Properties("CompanyID").Category, Me.Properties("CompanyID").Description)
            pbBag.Properties.Add(pspecCompanyID)
            Dim pspecWorkType As New PropertySpec("WorkType", Me.Properties("WorkType").Title, GetType(System.Int32), Me.Properties("WorkType").Category, Me.Properties("WorkType").Description)
            pbBag.Properties.Add(pspecWorkType)
            Dim pspecWorkOrder As New PropertySpec("WorkOrder", Me.Properties("WorkOrder").Title, GetType(System.Int32), Me.Properties("WorkOrder").Category, Me.Properties("WorkOrder").Description)
            pbBag.Properties.Add(pspecWorkOrder)
            Dim pspecDisableCompleted As New PropertySpec("DisableCompleted", Me.Properties("DisableCompleted").Title, GetType(System.Int32), Me.Properties("DisableCompleted").Category, Me.Properties("DisableCompleted").Description)
            pbBag.Properties.Add(pspecDisableCompleted)
            Dim pspecTitle As New PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
            pbBag.Properties.Add(pspecTitle)
            Dim pspecRelease As New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(pspecRelease)
            Dim pspecLastUpdated As New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(pspecLastUpdated)
            ' Applied only after all specs are added. If a spec constructor throws first, the
            ' Catch sets pbBag to Nothing, so no partly built bag is returned.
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

#End Region

#Region " LoadProperties "
    ''' <summary>
    ''' Registers one PropertyDefinition per field under the exact names that CreatePropertyBag and
    ''' CreatePreviewBag look up and that the setters report through PropertyChange. A new field
    ''' needs an entry here as well as in those builders, the dataset schema and the XML attributes.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDWorkFlow", New PropertyDefinition("IDWorkFlow"))
        Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
        Properties.Add("CompanyID", New PropertyDefinition("CompanyID"))
        Properties.Add("WorkType", New PropertyDefinition("WorkType"))
        Properties.Add("WorkOrder", New PropertyDefinition("WorkOrder"))
        Properties.Add("DisableCompleted", New PropertyDefinition("DisableCompleted"))
        Properties.Add("Title", New PropertyDefinition("Title"))
        Properties.Add("Release", New PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
    End Sub
#End Region

#End Region
#Region " IConvertible Interfaces "
#Region " ToBoolean "
    ''' <summary>
    ''' Any positive ID converts to True; the default ID 0 and any negative ID convert to False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDWorkFlow > 0 Then Return True
        Return False
    End Function
#End Region

#Region " ToByte "
    ''' <summary>
    ''' Convert.ToByte throws OverflowException for IDs outside 0 to 255, for example ID 300. Here
    ''' and in the other conversions the provider argument is ignored.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDWorkFlow)
    End Function
#End Region

#Region " ToChar "
    ''' <summary>
    ''' Produces the character whose UTF-16 code equals the ID, for example 65 gives "A". IDs below
    ''' 0 or above 65535 throw OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDWorkFlow)
    End Function
#End Region

#Region " ToDateTime "
    ''' <summary>
    ''' This is the only conversion that does not use the ID; converting to a date yields
    ''' LastUpdated.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function
#End Region

#Region " ToDecimal "
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDWorkFlow)
    End Function
#End Region

#Region " ToDouble "
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDWorkFlow)
    End Function
#End Region

#Region " ToInt16 "
    ''' <summary>
    ''' Throws OverflowException when the ID lies outside -32768 to 32767.
    ''' </summary>
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDWorkFlow)
    End Function
#End Region

#Region " ToInt32 "
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        ' Returns the ID unchanged, so Convert.ToInt32 on an instance gives its IDWorkFlow.
        Return _IDWorkFlow
    End Function
#End Region

#Region " ToInt64 "
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDWorkFlow)
    End Function
#End Region

#Region " ToSByte "
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        ' Throws OverflowException when the ID lies outside -128 to 127, for example ID 200.
        Return Convert.ToSByte(_IDWorkFlow)
    End Function
#End Region

#Region " ToSingle "
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        ' Single holds 24 significant bits, so IDs above 16777216 may round to a nearby value.
        Return Convert.ToSingle(_IDWorkFlow)
    End Function
#End Region

#Region " ToString "
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        ' Implements the IConvertible ToString, and like the parameterless overload it returns
        ' only the ID text.
        Return Convert.ToString(_IDWorkFlow)
    End Function
#End Region

#Region " ToType "
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        ' Converts the ID, not the object, to the requested type. Asking for String gives the ID
        ' text, while a target such as DateTime makes Convert.ChangeType throw
        ' InvalidCastException.
        Return Convert.ChangeType(_IDWorkFlow, conversionType)
    End Function
#End Region

#Region " ToUInt16 "
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        ' Unsigned conversions throw OverflowException for any negative ID; ToUInt16 also throws
        ' for IDs above 65535.
        Return Convert.ToUInt16(_IDWorkFlow)
    End Function
#End Region

#Region " ToUInt32 "
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDWorkFlow)
    End Function
#End Region

#Region " ToUInt64 "
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        ' Fails only for negative IDs, since every non-negative Int32 fits in ULong.
        Return Convert.ToUInt64(_IDWorkFlow)
    End Function
#End Region
#End Region
#End Region
#Region " Private Variables "
    ''' <summary>
    ''' ID 0 is the default until an ID is assigned. ToBoolean treats it as False, and Equals treats
    ''' all such records as equal.
    ''' </summary>
    Private _IDWorkFlow As Integer = 0
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' CreatedDate starts at a fixed date, which FromDataSet and the setters replace.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    Private _CompanyID As Integer = 0
    Private _WorkType As Integer = 0
    Private _WorkOrder As Integer = 0
    Private _DisableCompleted As Integer = 0
    Private _Title As String = ""
    Private _Release As Integer = 0
    ''' <summary>
    ''' Evaluated per instance at construction, so each new WorkFlow's LastUpdated is its creation
    ''' time until assigned. ToDateTime returns that time.
    ''' </summary>
    Private _LastUpdated As Date = Now()
#End Region
End Class
End Namespace
