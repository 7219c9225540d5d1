' Holds one WorkUser record of ten fields and moves it between the object, a one-table DataSet and
' property bags built from named property definitions. Values enter in three ways: through the
' constructors or Fill, which assign fields directly without change events; through the property
' setters, which raise PropertyChange, honour a cancel and set the dirty flag; or through
' FromDataSet and FromPropertyBag. CreateDataset fixes the column layout and CreatePropertyBag and
' CreatePreviewBag fix the property layout that the To and From methods fill. The bag builders
' read titles, categories and descriptions from the definitions registered in LoadProperties, so
' those names must stay in step across all of these methods. IDWorkUser is the record's identity
' for Equals, ToString and every IConvertible conversion except ToDateTime and GetTypeCode.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web
Imports System.ComponentModel

Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

#Region " beldaVan.Transport.WorkUser "

Namespace Transport
''' <summary>
''' Represents the WorkUser object.
''' </summary>
<Serializable(), XmlRoot(ElementName:="WorkUser")> Public Class WorkUser
    Inherits Base
    Implements IConvertible

#Region " Class Member Declarations "
    ''' <summary>
    ''' Record key that backs both the ID and IDWorkUser properties. It stays 0 until assigned, and
    ''' ToBoolean reports False for 0.
    ''' </summary>
    Private _IDWorkUser As Integer = 0
    Private _WorkListID As Integer = 0
    Private _UsersID As Integer = 0
    Private _WorkAccess As Integer = 0
    Private _WorkNotify As Integer = 0
    Private _NotifyContact As Integer = 0
    ''' <summary>
    ''' The string fields start as empty strings rather than Nothing, so a new object writes "" into
    ''' DataSet rows and bags.
    ''' </summary>
    Private _NotifySubject As String = ""
    Private _NotifyBody As String = ""
    Private _Release As Integer = 0
    ''' <summary>
    ''' Now is evaluated when each instance is created, so a new object carries its local creation
    ''' time until a constructor, Fill or a load replaces it.
    ''' </summary>
    Private _LastUpdated As Date = Now
#End Region

#Region " Validate "

    ''' <summary>
    ''' Sets the valid flag to True with no checks. Every constructor, Fill and each accepted setter
    ''' call this, so the flag is True afterwards whatever the field values are.
    ''' </summary>
    Public Overrides Sub Validate()

        _Valid = True

    End Sub

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Passes the type name "WorkUser" to Base and keeps the field initializers as they are.
    ''' </summary>
    Public Sub New()

        MyBase.New("WorkUser")

        Validate()

    End Sub

    ''' <summary>
    ''' Same as the default constructor, but also stores the supplied cache manager in the inherited
    ''' Cache property. The other constructors do not assign it.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)

        MyBase.New("WorkUser")

        Me.Cache = aCache

        Validate()

    End Sub

    ''' <summary>
    ''' Assigns every field straight from the arguments. It raises no PropertyChange and does not
    ''' set the dirty flag, so a freshly built object is not marked as changed.
    ''' </summary>
    Public Sub New(ByVal IDWorkUser As Integer, ByVal WorkListID As Integer, ByVal UsersID As Integer, ByVal WorkAccess As Integer, ByVal WorkNotify As Integer, ByVal NotifyContact As Integer, ByVal NotifySubject As String, ByVal NotifyBody As String, ByVal Release As Integer, ByVal LastUpdated As Date)

        MyBase.New("WorkUser")

        _IDWorkUser = IDWorkUser
        _WorkListID = WorkListID
        _UsersID = UsersID
        _WorkAccess = WorkAccess
        _WorkNotify = WorkNotify
        _NotifyContact = NotifyContact
        _NotifySubject = NotifySubject
        _NotifyBody = NotifyBody
        _Release = Release
        _LastUpdated = LastUpdated

        Validate()

    End Sub

#End Region

#Region "** Fill **"
    ''' <summary>
    ''' Makes the same direct assignments as the full constructor on an existing instance. Because
    ''' it bypasses the setters, it raises no PropertyChange, cannot be cancelled and leaves
    ''' _IsDirty as it was. FromDataSet uses it for each row in list mode.
    ''' </summary>
    Public Sub Fill(ByVal IDWorkUser As Integer, ByVal WorkListID As Integer, ByVal UsersID As Integer, ByVal WorkAccess As Integer, ByVal WorkNotify As Integer, ByVal NotifyContact As Integer, ByVal NotifySubject As String, ByVal NotifyBody As String, ByVal Release As Integer, ByVal LastUpdated As Date)

        _IDWorkUser = IDWorkUser
        _WorkListID = WorkListID
        _UsersID = UsersID
        _WorkAccess = WorkAccess
        _WorkNotify = WorkNotify
        _NotifyContact = NotifyContact
        _NotifySubject = NotifySubject
        _NotifyBody = NotifyBody
        _Release = Release
        _LastUpdated = LastUpdated

        Validate()

    End Sub
#End Region

#Region " ToString - Equals "

    ''' <summary>
    ''' Returns the ID as text, for example "42". It is declared Overloads rather than Overrides, so
    ''' it applies when called through a WorkUser-typed reference. A call through an Object
    ''' reference resolves to the inherited ToString.
    ''' </summary>
    Overloads Function ToString() As String

        Return _IDWorkUser.ToString

    End Function

    ''' <summary>
    ''' Requires the exact same runtime type, so an instance of a derived class never equals a
    ''' WorkUser. Only IDWorkUser is compared, so two new objects that both still have ID 0 are
    ''' equal even when every other field differs.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType() Then

            Return False

        End If

        Return CType(obj, WorkUser).IDWorkUser = Me.IDWorkUser

    End Function

#End Region

#Region " Private/Protected ID Property "

    ''' <summary>
    ''' XmlIgnore keeps this out of XML output because IDWorkUser already writes the same value as
    ''' an attribute. Browsable(False) hides it from property grids.
    ''' </summary>
    <XmlIgnore(), System.ComponentModel.BrowsableAttribute(False)> Public Overrides Property ID() As Integer
        Get
            Return _IDWorkUser
        End Get
        Set(ByVal Value As Integer)
            ' When the new value equals the current one, the setter does nothing: no notification,
            ' no dirty flag and no Validate.
            If Value <> _IDWorkUser Then
                Dim Cancel As Boolean = False

                ' PropertyChange receives the new value, then the old value, then Cancel by
                ' reference. The name reported is "IDWorkUser", so listeners see the same name
                ' whether the key was set through ID or through IDWorkUser.
                PropertyChange(Me, "IDWorkUser", Value, _IDWorkUser, Cancel)

                ' If the PropertyChange call leaves Cancel True, the field keeps its old value and
                ' the dirty flag is not touched.
                If Not Cancel Then

                    ' The dirty flag is set before the value is stored and Validate runs. Every
                    ' public setter in this class uses this same order.
                    _IsDirty = True

                    _IDWorkUser = Value

                    Validate()

                End If
            End If
        End Set
    End Property

#End Region

#Region " Public Properties "

    <XmlAttribute("IDWorkUser"), Description("The unique id assigned to the record")> Public Property IDWorkUser() As Integer
        Get
            Return _IDWorkUser
        End Get
        Set(ByVal Value As Integer)
            ' Delegates to ID so that both entry points share one notification, cancel and
            ' dirty-flag path.
            Me.ID = Value
        End Set
    End Property
    <XmlAttribute("WorkListID"), Description("")> Public Property WorkListID() As Integer
        Get
            Return _WorkListID
        End Get
        Set(ByVal Value As Integer)
            ' Example: changing WorkListID from 7 to 9 calls PropertyChange with 9 and 7 and,
            ' unless cancelled, marks the object dirty. Assigning 9 a second time is ignored.
            If Value <> _WorkListID Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "WorkListID", Value, _WorkListID, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _WorkListID = Value

                    Validate()

                End If
            End If
        End Set
    End Property
    <XmlAttribute("UsersID"), Description("")> Public Property UsersID() As Integer
        Get
            Return _UsersID
        End Get
        Set(ByVal Value As Integer)
            ' Same guarded pattern: an unchanged value is skipped, a cancelled change is dropped,
            ' and an accepted change sets the dirty flag and revalidates.
            If Value <> _UsersID Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _UsersID = Value

                    Validate()

                End If
            End If
        End Set
    End Property
    <XmlAttribute("WorkAccess"), Description("")> Public Property WorkAccess() As Integer
        Get
            Return _WorkAccess
        End Get
        Set(ByVal Value As Integer)
            If Value <> _WorkAccess Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "WorkAccess", Value, _WorkAccess, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _WorkAccess = Value

                    Validate()

                End If
            End If
        End Set
    End Property
    <XmlAttribute("WorkNotify"), Description("")> Public Property WorkNotify() As Integer
        Get
            Return _WorkNotify
        End Get
        Set(ByVal Value As Integer)
            If Value <> _WorkNotify Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "WorkNotify", Value, _WorkNotify, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _WorkNotify = Value

                    Validate()

                End If
            End If
        End Set
    End Property
    <XmlAttribute("NotifyContact"), Description("")> Public Property NotifyContact() As Integer
        Get
            Return _NotifyContact
        End Get
        Set(ByVal Value As Integer)
            If Value <> _NotifyContact Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "NotifyContact", Value, _NotifyContact, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _NotifyContact = Value

                    Validate()

                End If
            End If
        End Set
    End Property
    <XmlAttribute("NotifySubject"), Description("")> Public Property NotifySubject() As String
        Get
            Return _NotifySubject
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal. Assigning Nothing while the
            ' subject is "" is therefore ignored, and the field stays "".
            If Value <> _NotifySubject Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "NotifySubject", Value, _NotifySubject, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _NotifySubject = Value

                    Validate()

                End If
            End If
        End Set
    End Property
    <XmlAttribute("NotifyBody"), Description("")> Public Property NotifyBody() As String
        Get
            Return _NotifyBody
        End Get
        Set(ByVal Value As String)
            ' As with NotifySubject, switching between Nothing and an empty body counts as no
            ' change.
            If Value <> _NotifyBody Then
                Dim Cancel As Boolean = False

                PropertyChange(Me, "NotifyBody", Value, _NotifyBody, Cancel)

                If Not Cancel Then

                    _IsDirty = True

                    _NotifyBody = Value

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
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> Public Property LastUpdated() As Date
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As Date)
            ' Dates compare by their full value, so a difference of even a fraction of a second
            ' counts as a change and marks the object dirty.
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
#End Region

#Region " To/From DataSet "

    ''' <summary>
    ''' With no array, this writes a single row from this instance. With an array, it writes one row
    ''' per element and ignores this instance. An empty array gives a table with no rows.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objWorkUser() As WorkUser = Nothing) As DataSet

        Try
            Dim dsWorkUser As DataSet

            ' A fresh DataSet is built on each call. If CreateDataset reports failure, the method
            ' goes straight to the final Return Nothing.
            If CreateDataset(dsWorkUser) Then

                Dim dtWorkUser As DataTable = dsWorkUser.Tables("WorkUser")
                Dim drWorkUser As DataRow

                If objWorkUser Is Nothing Then

                    drWorkUser = dtWorkUser.NewRow()
                    drWorkUser("IDWorkUser") = _IDWorkUser
                    drWorkUser("WorkListID") = _WorkListID
                    drWorkUser("UsersID") = _UsersID
                    drWorkUser("WorkAccess") = _WorkAccess
                    drWorkUser("WorkNotify") = _WorkNotify
                    drWorkUser("NotifyContact") = _NotifyContact
                    drWorkUser("NotifySubject") = _NotifySubject
                    drWorkUser("NotifyBody") = _NotifyBody
                    drWorkUser("Release") = _Release
                    drWorkUser("LastUpdated") = _LastUpdated

                    dtWorkUser.Rows.Add(drWorkUser)

                Else

                    Dim objTmpWorkUser As WorkUser

                    ' Elements are read through their public getters, and IDWorkUser is taken from
                    ' ID. Because IDWorkUser is the table's primary key, two elements with ID 5
                    ' make the second Rows.Add throw a ConstraintException, and the whole call
                    ' then returns Nothing.
                    For Each objTmpWorkUser In objWorkUser

                        drWorkUser = dtWorkUser.NewRow()
                        drWorkUser("IDWorkUser") = objTmpWorkUser.ID
                        drWorkUser("WorkListID") = objTmpWorkUser.WorkListID
                        drWorkUser("UsersID") = objTmpWorkUser.UsersID
                        drWorkUser("WorkAccess") = objTmpWorkUser.WorkAccess
                        drWorkUser("WorkNotify") = objTmpWorkUser.WorkNotify
                        drWorkUser("NotifyContact") = objTmpWorkUser.NotifyContact
                        drWorkUser("NotifySubject") = objTmpWorkUser.NotifySubject
                        drWorkUser("NotifyBody") = objTmpWorkUser.NotifyBody
                        drWorkUser("Release") = objTmpWorkUser.Release
                        drWorkUser("LastUpdated") = objTmpWorkUser.LastUpdated

                        dtWorkUser.Rows.Add(drWorkUser)

                    Next

                End If

                Return dsWorkUser

            End If

        Catch ex As Exception

            ' ThrowErrors chooses between RaiseError and publishing through the Exception
            ' Management Application Block. If control comes back here, the method ends by
            ' returning Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Passing Nothing for the array, which is the default, loads the first row into this instance.
    ''' Passing any array, even an empty one, switches to list mode, which builds one new WorkUser
    ''' per row.
    ''' </summary>
    Public Overloads Function FromDataSet(ByRef dsWorkUser As DataSet, Optional ByRef objWorkUser() As WorkUser = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

        ' A missing DataSet is reported as False without touching this instance or the array.
        If dsWorkUser Is Nothing Then

            Return False

        Else

            Dim success As Boolean = True

            Try

                ' TableIndex picks the table by position; an index out of range throws, is caught
                ' below and gives False. A DataView with no filter or sort follows the table's row
                ' order and leaves out deleted rows.
                Dim dvWorkUser As DataView = New DataView(dsWorkUser.Tables(TableIndex))

                If dvWorkUser.Count > 0 Then
                    Dim count As Integer = 0
                    Dim drWorkUser As DataRowView

                    If objWorkUser Is Nothing Then

                        ' Only the first row is read here; any further rows are ignored in single
                        ' mode.
                        drWorkUser = dvWorkUser(0)
                        ' Fields are assigned directly, with no PropertyChange, no dirty flag and
                        ' no Validate. A DBNull in any column makes CType throw, and fields
                        ' assigned before it have already been overwritten.
                        _IDWorkUser = CType(drWorkUser("IDWorkUser"), Integer)
                        _WorkListID = CType(drWorkUser("WorkListID"), Integer)
                        _UsersID = CType(drWorkUser("UsersID"), Integer)
                        _WorkAccess = CType(drWorkUser("WorkAccess"), Integer)
                        _WorkNotify = CType(drWorkUser("WorkNotify"), Integer)
                        _NotifyContact = CType(drWorkUser("NotifyContact"), Integer)
                        _NotifySubject = CType(drWorkUser("NotifySubject"), String)
                        _NotifyBody = CType(drWorkUser("NotifyBody"), String)
                        _Release = CType(drWorkUser("Release"), Integer)
                        _LastUpdated = CType(drWorkUser("LastUpdated"), Date)

                    Else

                        ' ReDim without Preserve replaces the caller's array through ByRef and
                        ' discards its old contents. For example, 3 rows give elements 0 to 2.
                        ReDim objWorkUser(dvWorkUser.Count - 1)

                        For Each drWorkUser In dvWorkUser
                            objWorkUser(count) = New WorkUser
                            objWorkUser(count).Fill(CType(drWorkUser("IDWorkUser"), Integer), CType(drWorkUser("WorkListID"), Integer), CType(drWorkUser("UsersID"), Integer), CType(drWorkUser("WorkAccess"), Integer), CType(drWorkUser("WorkNotify"), Integer), CType(drWorkUser("NotifyContact"), Integer), CType(drWorkUser("NotifySubject"), String), CType(drWorkUser("NotifyBody"), String), CType(drWorkUser("Release"), Integer), CType(drWorkUser("LastUpdated"), Date))
                            count += 1
                        Next
                    End If
                Else

                    ' An empty table clears the caller's array reference, returns False and leaves
                    ' this instance unchanged.
                    objWorkUser = Nothing
                    success = False

                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' After any exception the result is False. In list mode the array may already hold
                ' some filled elements, with Nothing in the rest.
                success = False
            End Try

            Return success

        End If

    End Function

#End Region

#Region " Create DataSet "
    ''' <summary>
    ''' Always creates a new DataSet and hands it back through the ByRef argument. The table name
    ''' "WorkUser" is the one ToDataSet looks up, and the column names match every row read and
    ''' write in this class.
    ''' </summary>
    Public Function CreateDataset(ByRef dsWorkUser As DataSet) As Boolean

        Dim success As Boolean = True

        Try

            dsWorkUser = New DataSet()

            Dim dtWorkUser As DataTable = dsWorkUser.Tables.Add("WorkUser")
            ' The ID column is kept in a variable so it can become the primary key below.
            Dim dcIDWorkUser As DataColumn = dtWorkUser.Columns.Add("IDWorkUser", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("WorkListID", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("UsersID", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("WorkAccess", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("WorkNotify", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("NotifyContact", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("NotifySubject", Type.GetType("System.String"))
            dtWorkUser.Columns.Add("NotifyBody", Type.GetType("System.String"))
            dtWorkUser.Columns.Add("Release", Type.GetType("System.Int32"))
            dtWorkUser.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))

            ' The primary key makes IDWorkUser unique and non-null within the table.
            dtWorkUser.PrimaryKey = New DataColumn() {dcIDWorkUser}

        Catch ex As Exception

            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            success = False
        End Try

        Return success

    End Function

#End Region

#Region " To/From PropertyBag "

    ''' <summary>
    ''' Builds the editable bag layout, then seeds each property from this instance or, when one is
    ''' passed, from the supplied object through its public getters.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objWorkUser As WorkUser = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        Dim aBag As Core.Support.PropertyBag

        Try

            ' CreatePropertyBag fills aBag through ByRef and also returns it. A Nothing result
            ' means building the layout failed and the error has already been handled there.
            If CreatePropertyBag(aBag, DefaultProperty, DisplayProperty) Is Nothing Then

                Return Nothing

            End If

            If objWorkUser Is Nothing Then

                ' InitializeValues sets each property's starting value. The names used here must
                ' match those added in CreatePropertyBag.
                aBag.Properties("IDWorkUser").InitializeValues(_IDWorkUser)
                aBag.Properties("WorkListID").InitializeValues(_WorkListID)
                aBag.Properties("UsersID").InitializeValues(_UsersID)
                aBag.Properties("WorkAccess").InitializeValues(_WorkAccess)
                aBag.Properties("WorkNotify").InitializeValues(_WorkNotify)
                aBag.Properties("NotifyContact").InitializeValues(_NotifyContact)
                aBag.Properties("NotifySubject").InitializeValues(_NotifySubject)
                aBag.Properties("NotifyBody").InitializeValues(_NotifyBody)
                aBag.Properties("Release").InitializeValues(_Release)
                aBag.Properties("LastUpdated").InitializeValues(_LastUpdated)

            Else

                aBag.Properties("IDWorkUser").InitializeValues(objWorkUser.IDWorkUser)
                aBag.Properties("WorkListID").InitializeValues(objWorkUser.WorkListID)
                aBag.Properties("UsersID").InitializeValues(objWorkUser.UsersID)
                aBag.Properties("WorkAccess").InitializeValues(objWorkUser.WorkAccess)
                aBag.Properties("WorkNotify").InitializeValues(objWorkUser.WorkNotify)
                aBag.Properties("NotifyContact").InitializeValues(objWorkUser.NotifyContact)
                aBag.Properties("NotifySubject").InitializeValues(objWorkUser.NotifySubject)
                aBag.Properties("NotifyBody").InitializeValues(objWorkUser.NotifyBody)
                aBag.Properties("Release").InitializeValues(objWorkUser.Release)
                aBag.Properties("LastUpdated").InitializeValues(objWorkUser.LastUpdated)

            End If

        Catch ex As Exception

            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            aBag = Nothing

        End Try

        Return aBag

    End Function

    ''' <summary>
    ''' Builds the same editable bag but seeds it from one DataSet row, chosen by TableIndex and
    ''' RowIndex.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsWorkUser As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        If dsWorkUser Is Nothing Then

            ' A missing DataSet still yields a layout-only bag whose default property is
            ' IDWorkUser. The DefaultProperty and DisplayProperty arguments are not passed on in
            ' this case.
            Return CreatePropertyBag(Nothing)

        Else
            Dim success As Boolean = True
            Dim aBag As Core.Support.PropertyBag

            Try

                If CreatePropertyBag(aBag, DefaultProperty, DisplayProperty) Is Nothing Then

                    Return Nothing

                End If
                Dim dvWorkUser As DataView = New DataView(dsWorkUser.Tables(TableIndex))

                ' When RowIndex is past the last row, the bag is returned with its layout but no
                ' initialized values. For example, with 2 rows a RowIndex of 2 gives an unseeded
                ' bag.
                If dvWorkUser.Count > RowIndex Then
                    Dim drWorkUser As DataRowView = dvWorkUser(RowIndex)

                    ' Row values are passed as they are, including DBNull, with none of the type
                    ' casting that FromDataSet applies.
                    aBag.Properties("IDWorkUser").InitializeValues(drWorkUser("IDWorkUser"))
                    aBag.Properties("WorkListID").InitializeValues(drWorkUser("WorkListID"))
                    aBag.Properties("UsersID").InitializeValues(drWorkUser("UsersID"))
                    aBag.Properties("WorkAccess").InitializeValues(drWorkUser("WorkAccess"))
                    aBag.Properties("WorkNotify").InitializeValues(drWorkUser("WorkNotify"))
                    aBag.Properties("NotifyContact").InitializeValues(drWorkUser("NotifyContact"))
                    aBag.Properties("NotifySubject").InitializeValues(drWorkUser("NotifySubject"))
                    aBag.Properties("NotifyBody").InitializeValues(drWorkUser("NotifyBody"))
                    aBag.Properties("Release").InitializeValues(drWorkUser("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drWorkUser("LastUpdated"))

                End If

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                aBag = Nothing

            End Try

            Return aBag

        End If

    End Function

    ''' <summary>
    ''' Same flow as the DataSet overload of ToPropertyBag, but the layout comes from
    ''' CreatePreviewBag with read-only set. A missing DataSet still falls back to
    ''' CreatePropertyBag.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsWorkUser As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        If dsWorkUser Is Nothing Then

            Return CreatePropertyBag(Nothing)

        Else
            Dim success As Boolean = True
            Dim aBag As Core.Support.PropertyBag

            Try

                If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then

                    Return Nothing

                End If
                Dim dvWorkUser As DataView = New DataView(dsWorkUser.Tables(TableIndex))

                If dvWorkUser.Count > RowIndex Then
                    Dim drWorkUser As DataRowView = dvWorkUser(RowIndex)

                    aBag.Properties("IDWorkUser").InitializeValues(drWorkUser("IDWorkUser"))
                    aBag.Properties("WorkListID").InitializeValues(drWorkUser("WorkListID"))
                    aBag.Properties("UsersID").InitializeValues(drWorkUser("UsersID"))
                    aBag.Properties("WorkAccess").InitializeValues(drWorkUser("WorkAccess"))
                    aBag.Properties("WorkNotify").InitializeValues(drWorkUser("WorkNotify"))
                    aBag.Properties("NotifyContact").InitializeValues(drWorkUser("NotifyContact"))
                    aBag.Properties("NotifySubject").InitializeValues(drWorkUser("NotifySubject"))
                    aBag.Properties("NotifyBody").InitializeValues(drWorkUser("NotifyBody"))
                    aBag.Properties("Release").InitializeValues(drWorkUser("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drWorkUser("LastUpdated"))

                End If

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                aBag = Nothing

            End Try

            Return aBag

        End If

    End Function

    ''' <summary>
    ''' Returns a Hashtable with one new preview bag per row as the key. The value is the row's ID,
    ''' or the matching aHash entry's value when aHash has one.
    ''' </summary>
    Public Overloads Function ToPreviewBags(ByRef dsWorkUser As DataSet, Optional ByVal aHash As Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

        Dim aList As New Hashtable

        ' A missing DataSet gives an empty Hashtable, not Nothing.
        If dsWorkUser Is Nothing Then

            Return aList

        Else
            Dim success As Boolean = True
            Dim aBag As Core.Support.PropertyBag

            Try

                Dim dvWorkUser As DataView = New DataView(dsWorkUser.Tables(TableIndex))
                Dim drWorkUser As DataRowView

                For Each drWorkUser In dvWorkUser

                    ' A new bag is built for every row. If any build fails, the method returns
                    ' Nothing instead of the entries gathered so far.
                    If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then

                        Return Nothing

                    End If
                    aBag.Properties("IDWorkUser").InitializeValues(drWorkUser("IDWorkUser"))
                    aBag.Properties("WorkListID").InitializeValues(drWorkUser("WorkListID"))
                    aBag.Properties("UsersID").InitializeValues(drWorkUser("UsersID"))
                    aBag.Properties("WorkAccess").InitializeValues(drWorkUser("WorkAccess"))
                    aBag.Properties("WorkNotify").InitializeValues(drWorkUser("WorkNotify"))
                    aBag.Properties("NotifyContact").InitializeValues(drWorkUser("NotifyContact"))
                    aBag.Properties("NotifySubject").InitializeValues(drWorkUser("NotifySubject"))
                    aBag.Properties("NotifyBody").InitializeValues(drWorkUser("NotifyBody"))
                    aBag.Properties("Release").InitializeValues(drWorkUser("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drWorkUser("LastUpdated"))
                    ' The ID is converted to text for the aHash lookup; for example, ID 12 looks
                    ' up key "12". The stored value is that entry's value when found, and
                    ' otherwise the raw ID.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drWorkUser("IDWorkUser"), String)) Then
                        aList.Add(aBag, aHash(CType(drWorkUser("IDWorkUser"), String)).value)
                    Else
                        aList.Add(aBag, drWorkUser("IDWorkUser"))
                    End If
                Next

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' On an exception the list is replaced by a new empty Hashtable, which discards
                ' the entries from rows already processed.
                aList = New Hashtable

            End Try

            Return aList

        End If

    End Function

    ''' <summary>
    ''' Copies bag values into this instance, or into the given object, or into a new WorkUser when
    ''' CreateIfNothing is set and no object was passed.
    ''' </summary>
    Public Overloads Function FromPropertyBag(ByRef pbWorkUser As Core.Support.PropertyBag, Optional ByRef objWorkUser As WorkUser = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

        If pbWorkUser Is Nothing Then

            Return False

        Else

            Dim success As Boolean = True

            Try

                ' In that case the new object is filled and handed back through ByRef, and this
                ' instance is left untouched.
                If CreateIfNothing And objWorkUser Is Nothing Then
                    objWorkUser = New WorkUser
                End If

                If objWorkUser Is Nothing Then

                    ' Assigning fields directly on this instance raises no PropertyChange, sets no
                    ' dirty flag and runs no Validate. WorkListID and UsersID are read through
                    ' RawValue.ToInt32, while the other properties are read through Value.
                    _IDWorkUser = CType(pbWorkUser.Properties("IDWorkUser").Value, Integer)
                    _WorkListID = CType(pbWorkUser.Properties("WorkListID").RawValue.ToInt32, Integer)
                    _UsersID = CType(pbWorkUser.Properties("UsersID").RawValue.ToInt32, Integer)
                    _WorkAccess = CType(pbWorkUser.Properties("WorkAccess").Value, Integer)
                    _WorkNotify = CType(pbWorkUser.Properties("WorkNotify").Value, Integer)
                    _NotifyContact = CType(pbWorkUser.Properties("NotifyContact").Value, Integer)
                    _NotifySubject = CType(pbWorkUser.Properties("NotifySubject").Value, String)
                    _NotifyBody = CType(pbWorkUser.Properties("NotifyBody").Value, String)
                    _Release = CType(pbWorkUser.Properties("Release").Value, Integer)
                    _LastUpdated = CType(pbWorkUser.Properties("LastUpdated").Value, Date)

                Else

                    ' Going through the public setters means that each changed value raises
                    ' PropertyChange, can be cancelled, marks the object dirty and revalidates, in
                    ' this fixed order starting with the key.
                    objWorkUser.IDWorkUser = CType(pbWorkUser.Properties("IDWorkUser").Value, Integer)
                    objWorkUser.WorkListID = CType(pbWorkUser.Properties("WorkListID").RawValue.ToInt32, Integer)
                    objWorkUser.UsersID = CType(pbWorkUser.Properties("UsersID").RawValue.ToInt32, Integer)
                    objWorkUser.WorkAccess = CType(pbWorkUser.Properties("WorkAccess").Value, Integer)
                    objWorkUser.WorkNotify = CType(pbWorkUser.Properties("WorkNotify").Value, Integer)
                    objWorkUser.NotifyContact = CType(pbWorkUser.Properties("NotifyContact").Value, Integer)
                    objWorkUser.NotifySubject = CType(pbWorkUser.Properties("NotifySubject").Value, String)
                    objWorkUser.NotifyBody = CType(pbWorkUser.Properties("NotifyBody").Value, String)
                    objWorkUser.Release = CType(pbWorkUser.Properties("Release").Value, Integer)
                    objWorkUser.LastUpdated = CType(pbWorkUser.Properties("LastUpdated").Value, Date)

                End If

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                success = False

            End Try

            Return success

        End If

    End Function

    ''' <summary>
    ''' Builds the ten-property editable layout in a fixed order. Each property's title, category
    ''' and description come from the definitions that LoadProperties registers under the same name.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        Try

            pbBag = New Core.Support.PropertyBag
            Dim aProp As Core.Support.PropertySpec

            aProp = New Core.Support.PropertySpec("IDWorkUser", Me.Properties("IDWorkUser").Title, GetType(Integer), Me.Properties("IDWorkUser").Category, Me.Properties("IDWorkUser").Description)
            ' The key is read-only in the bag, and every other property is left at the spec's
            ' default.
            aProp.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' With no DefaultProperty, the bag defaults to IDWorkUser. DisplayProperty is copied
            ' as given, even when it is Nothing.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDWorkUser"
            Else
                pbBag.DefaultProperty = DefaultProperty

            End If
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("WorkListID", Me.Properties("WorkListID").Title, GetType(Integer), Me.Properties("WorkListID").Category, Me.Properties("WorkListID").Description)
            pbBag.Properties.Add(aProp)
            ' UsersID uses PropertyUserSpec rather than the plain PropertySpec the other integer
            ' fields use.
            aProp = New Core.Support.PropertyUserSpec("UsersID", Me.Properties("UsersID").Title, GetType(Integer), Me.Properties("UsersID").Category, Me.Properties("UsersID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("WorkAccess", Me.Properties("WorkAccess").Title, GetType(Integer), Me.Properties("WorkAccess").Category, Me.Properties("WorkAccess").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("WorkNotify", Me.Properties("WorkNotify").Title, GetType(Integer), Me.Properties("WorkNotify").Category, Me.Properties("WorkNotify").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("NotifyContact", Me.Properties("NotifyContact").Title, GetType(Integer), Me.Properties("NotifyContact").Category, Me.Properties("NotifyContact").Description)
            pbBag.Properties.Add(aProp)
            ' NotifySubject and NotifyBody use PropertyTextSpec with an extra empty string and a
            ' number: 400 for the subject and 4000 for the body.
            aProp = New Core.Support.PropertyTextSpec("NotifySubject", Me.Properties("NotifySubject").Title, GetType(String), Me.Properties("NotifySubject").Category, Me.Properties("NotifySubject").Description, "", 400)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertyTextSpec("NotifyBody", Me.Properties("NotifyBody").Title, GetType(String), Me.Properties("NotifyBody").Category, Me.Properties("NotifyBody").Description, "", 4000)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(aProp)

        Catch ex As Exception

            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            ' On failure the ByRef argument is cleared as well, so both the caller's variable and
            ' the return value are Nothing.
            pbBag = Nothing
        End Try

        Return pbBag

    End Function

    ''' <summary>
    ''' Same layout as CreatePropertyBag, except that NotifySubject and NotifyBody use
    ''' PropertyRoleSpec with True, and the whole bag's read-only flag comes from the IsReadOnly
    ''' argument.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        Try

            pbBag = New Core.Support.PropertyBag
            Dim aProp As Core.Support.PropertySpec

            aProp = New Core.Support.PropertySpec("IDWorkUser", Me.Properties("IDWorkUser").Title, GetType(Integer), Me.Properties("IDWorkUser").Category, Me.Properties("IDWorkUser").Description)
            aProp.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDWorkUser"
            Else
                pbBag.DefaultProperty = DefaultProperty

            End If
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("WorkListID", Me.Properties("WorkListID").Title, GetType(Integer), Me.Properties("WorkListID").Category, Me.Properties("WorkListID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertyUserSpec("UsersID", Me.Properties("UsersID").Title, GetType(Integer), Me.Properties("UsersID").Category, Me.Properties("UsersID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("WorkAccess", Me.Properties("WorkAccess").Title, GetType(Integer), Me.Properties("WorkAccess").Category, Me.Properties("WorkAccess").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("WorkNotify", Me.Properties("WorkNotify").Title, GetType(Integer), Me.Properties("WorkNotify").Category, Me.Properties("WorkNotify").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("NotifyContact", Me.Properties("NotifyContact").Title, GetType(Integer), Me.Properties("NotifyContact").Category, Me.Properties("NotifyContact").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertyRoleSpec("NotifySubject", Me.Properties("NotifySubject").Title, GetType(String), Me.Properties("NotifySubject").Category, Me.Properties("NotifySubject").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertyRoleSpec("NotifyBody", Me.Properties("NotifyBody").Title, GetType(String), Me.Properties("NotifyBody").Category, Me.Properties("NotifyBody").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(aProp)
            aProp = New Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(Date), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(aProp)

            ' Applied after all specs are added; it defaults to True.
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
    ''' Registers ten definitions keyed by property name. CreatePropertyBag and CreatePreviewBag
    ''' look up Title, Category and Description by these keys, so any property added to the bags
    ''' needs a matching entry here.
    ''' </summary>
    Protected Overrides Sub LoadProperties()

        Me.Properties.Add("IDWorkUser", New Core.Support.PropertyDefinition("IDWorkUser"))
        Me.Properties.Add("WorkListID", New Core.Support.PropertyDefinition("WorkListID"))
        Me.Properties.Add("UsersID", New Core.Support.PropertyDefinition("UsersID"))
        Me.Properties.Add("WorkAccess", New Core.Support.PropertyDefinition("WorkAccess"))
        Me.Properties.Add("WorkNotify", New Core.Support.PropertyDefinition("WorkNotify"))
        Me.Properties.Add("NotifyContact", New Core.Support.PropertyDefinition("NotifyContact"))
        Me.Properties.Add("NotifySubject", New Core.Support.PropertyDefinition("NotifySubject"))
        Me.Properties.Add("NotifyBody", New Core.Support.PropertyDefinition("NotifyBody"))
        Me.Properties.Add("Release", New Core.Support.PropertyDefinition("Release"))
        Me.Properties.Add("LastUpdated", New Core.Support.PropertyDefinition("LastUpdated"))

    End Sub

#End Region

#Region " IConvertible Methods "

    ''' <summary>
    ''' Reports Object as the type code. Every conversion below ignores the format provider.
    ''' </summary>
    Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode

        Return TypeCode.Object

    End Function

    ''' <summary>
    ''' An ID above 0 converts to True. A new record with ID 0, or a negative ID, converts to False.
    ''' </summary>
    Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean

        If _IDWorkUser > 0 Then

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Convert.ToByte throws an OverflowException outside 0 to 255, so ID 300 fails.
    ''' </summary>
    Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte

        Return Convert.ToByte(_IDWorkUser)

    End Function

    ''' <summary>
    ''' Returns the character whose code equals the ID. A negative ID or one above 65535 throws an
    ''' OverflowException.
    ''' </summary>
    Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar

        Return Convert.ToChar(_IDWorkUser)

    End Function

    ''' <summary>
    ''' The only conversion that is not based on the ID: it returns the last-updated time.
    ''' </summary>
    Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime

        Return _LastUpdated

    End Function

    Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal

        Return Convert.ToDecimal(_IDWorkUser)

    End Function

    Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble

        Return Convert.ToDouble(_IDWorkUser)

    End Function

    ''' <summary>
    ''' IDs outside -32768 to 32767 throw an OverflowException.
    ''' </summary>
    Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16

        Return Convert.ToInt16(_IDWorkUser)

    End Function

    Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32

        ' Returns the key unchanged, so no conversion can fail here.
        Return _IDWorkUser

    End Function

    Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64

        Return Convert.ToInt64(_IDWorkUser)

    End Function

    ''' <summary>
    ''' IDs outside -128 to 127 throw an OverflowException.
    ''' </summary>
    Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte

        Return Convert.ToSByte(_IDWorkUser)

    End Function

    Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle

        Return Convert.ToSingle(_IDWorkUser)

    End Function

    ''' <summary>
    ''' Gives the same text as the parameterless ToString, for example "42".
    ''' </summary>
    Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString

        Return Convert.ToString(_IDWorkUser)

    End Function

    Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType

        ' Converts the ID to the requested type. For example, String gives "42", while a type that
        ' Int32 cannot convert to, such as Date, throws an InvalidCastException.
        Return Convert.ChangeType(_IDWorkUser, conversionType)

    End Function

    ''' <summary>
    ''' The unsigned conversions throw an OverflowException for any negative ID.
    ''' </summary>
    Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16

        Return Convert.ToUInt16(_IDWorkUser)

    End Function

    Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32

        Return Convert.ToUInt32(_IDWorkUser)

    End Function

    Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64

        Return Convert.ToUInt64(_IDWorkUser)

    End Function

#End Region

End Class
End Namespace

#End Region
