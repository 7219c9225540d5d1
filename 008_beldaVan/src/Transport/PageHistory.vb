' Holds one page-history record (customer, user, portal, element, previous and current location,
' IP address and timestamps) and converts it to and from DataSets, property bags and XML
' attributes. The property setters route every change through the inherited PropertyChange call,
' which can veto it, and then mark the record dirty. Bulk loaders (the full constructor, Fill,
' FromDataSet and FromPropertyBag without a target) write the private fields directly and skip
' that notification. CreateDataset and CreatePropertyBag/CreatePreviewBag define the schemas that
' the other conversion methods fill by column or property name, so all these name lists must stay
' in step with LoadProperties.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Web.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Transport
''' <summary>
''' Serialized with the element name PageHistory; each public property except ID maps to an XML
''' attribute of the same name.
''' </summary>
<System.Serializable(), XmlRoot("PageHistory")> _
Public Class PageHistory
    Inherits Base
    Implements IConvertible

#Region "Private Members"
    ''' <summary>
    ''' Backing field for both ID and IDPageHistory; it is also the value that Equals, ToString and
    ''' every IConvertible member except ToDateTime work from.
    ''' </summary>
    Private _IDPageHistory As Integer = 0
    Private _CustomersID As Integer = 0
    Private _UsersID As Integer = 0
    Private _PortalID As Integer = 0
    Private _ElementsID As Integer = 0
    Private _PreLocation As String = ""
    Private _Location As String = ""
    Private _IPAddress As String = ""
    ''' <summary>
    ''' Default timestamp used until a constructor, Fill or loader sets a real value.
    ''' </summary>
    Private _DateStamp As Date = #1/1/1970#
    Private _ReturnTo As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Initialized per instance when the object is built, so a record created with the
    ''' parameterless constructor carries its creation time here rather than a stored time.
    ''' </summary>
    Private _LastUpdated As Date = Now
#End Region

    ''' <summary>
    ''' Always marks the record valid, whatever its field values; each setter, constructor and Fill
    ''' calls it after changing state.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub
#Region "Constructors"
    ''' <summary>
    ''' Passes the table name PageHistory to the base class; every constructor does the same.
    ''' </summary>
    Public Sub New()
        MyBase.New("PageHistory")
        Validate()
    End Sub

    ''' <summary>
    ''' Same as the parameterless constructor but also attaches the given cache manager before
    ''' validation.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("PageHistory")
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Assigns all twelve fields straight to the backing store, so no PropertyChange call is made
    ''' and the dirty flag is not set by this constructor.
    ''' </summary>
    Public Sub New( _
        ByVal IDPageHistory As Integer, _
        ByVal CustomersID As Integer, _
        ByVal UsersID As Integer, _
        ByVal PortalID As Integer, _
        ByVal ElementsID As Integer, _
        ByVal PreLocation As String, _
        ByVal Location As String, _
        ByVal IPAddress As String, _
        ByVal DateStamp As Date, _
        ByVal ReturnTo As Integer, _
        ByVal Release As Integer, _
        ByVal LastUpdated As Date _
    )
        MyBase.New("PageHistory")
        _IDPageHistory = IDPageHistory
        _CustomersID = CustomersID
        _UsersID = UsersID
        _PortalID = PortalID
        _ElementsID = ElementsID
        _PreLocation = PreLocation
        _Location = Location
        _IPAddress = IPAddress
        _DateStamp = DateStamp
        _ReturnTo = ReturnTo
        _Release = Release
        _LastUpdated = LastUpdated

        Validate()
    End Sub

    ''' <summary>
    ''' Reloads an existing instance with the same direct field writes as the full constructor;
    ''' FromDataSet uses it to populate each new array element, so a loaded record raises no change
    ''' notifications and is not marked dirty here.
    ''' </summary>
    Public Sub Fill( _
        ByVal IDPageHistory As Integer, _
        ByVal CustomersID As Integer, _
        ByVal UsersID As Integer, _
        ByVal PortalID As Integer, _
        ByVal ElementsID As Integer, _
        ByVal PreLocation As String, _
        ByVal Location As String, _
        ByVal IPAddress As String, _
        ByVal DateStamp As Date, _
        ByVal ReturnTo As Integer, _
        ByVal Release As Integer, _
        ByVal LastUpdated As Date _
    )
        _IDPageHistory = IDPageHistory
        _CustomersID = CustomersID
        _UsersID = UsersID
        _PortalID = PortalID
        _ElementsID = ElementsID
        _PreLocation = PreLocation
        _Location = Location
        _IPAddress = IPAddress
        _DateStamp = DateStamp
        _ReturnTo = ReturnTo
        _Release = Release
        _LastUpdated = LastUpdated

        Validate()
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Returns only the record ID as text, e.g. an ID of 42 gives "42".
    ''' </summary>
    Public Overloads Function ToString() As String

        Return _IDPageHistory.ToString()
    End Function


    ''' <summary>
    ''' Two records are equal when they have exactly the same runtime type and the same
    ''' IDPageHistory; the other fields are ignored, and a subclass instance never equals a
    ''' PageHistory even with the same ID.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Return false if passed element was nothing or objects are of different types
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then

            Return False
        Else
            Dim objElement As PageHistory
            objElement = DirectCast(obj, PageHistory)
            Return objElement.IDPageHistory = Me.IDPageHistory
        End If
    End Function
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Hidden from XML and from property grids because IDPageHistory exposes the same value under
    ''' its own attribute name.
    ''' </summary>
    <XmlIgnore(), Browsable(False)> _
  Public Overrides Property ID() As Integer
        Get
            Return _IDPageHistory
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the current value does nothing: no notification, no dirty flag, no
            ' validation.
            If Value <> _IDPageHistory Then
                Dim Cancel As Boolean = False
                ' Reports the change under the name IDPageHistory, passing the new value before
                ' the old one; the assignment only happens if Cancel is still False after this
                ' call.
                Me.PropertyChange(Me, "IDPageHistory", Value, _IDPageHistory, Cancel)
                If Not Cancel Then
                    ' Dirty is set before the field changes and is never cleared in this class.
                    _IsDirty = True
                    _IDPageHistory = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description("The unique id assigned to the record"), XmlAttribute("IDPageHistory")> _
    Public Property IDPageHistory() As Integer
        Get
            IDPageHistory = _IDPageHistory
        End Get
        Set(ByVal Value As Integer)
            ' Delegates to ID so both property names share one change path and one notification
            ' name.
            Me.ID = Value
        End Set
    End Property



    <XmlAttribute("CustomersID"), Description("")> _
    Public Property CustomersID() As Integer
        Get
            CustomersID = _CustomersID
        End Get
        Set(ByVal Value As Integer)
            ' Same pattern as ID: skip when unchanged, offer the change through PropertyChange
            ' with the new then old value, and commit, set dirty and revalidate only when not
            ' cancelled.
            If Value <> _CustomersID Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "CustomersID", Value, _CustomersID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CustomersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("UsersID")> _
   Public Property UsersID() As Integer
        Get
            UsersID = _UsersID
        End Get
        Set(ByVal Value As Integer)
            ' Identical guard and notify-then-commit sequence as CustomersID, reported under the
            ' name UsersID.
            If Value <> _UsersID Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "UsersID", Value, _UsersID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _UsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("PortalID"), Description("")> _
    Public Property PortalID() As Integer
        Get
            PortalID = _PortalID
        End Get
        Set(ByVal Value As Integer)
            ' Identical guard and notify-then-commit sequence, reported under PortalID.
            If Value <> _PortalID Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _PortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ElementsID"), Description("")> _
   Public Property ElementsID() As Integer
        Get
            ElementsID = _ElementsID
        End Get
        Set(ByVal Value As Integer)
            ' Identical guard and notify-then-commit sequence, reported under ElementsID.
            If Value <> _ElementsID Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "ElementsID", Value, _ElementsID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _ElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("PreLocation")> _
   Public Property PreLocation() As String
        Get
            PreLocation = _PreLocation
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so assigning Nothing while the
            ' field holds "" is ignored and raises no notification.
            If Value <> _PreLocation Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "PreLocation", Value, _PreLocation, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _PreLocation = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Location"), Description("")> _
   Public Property Location() As String
        Get
            Location = _Location
        End Get
        Set(ByVal Value As String)
            ' Same string rule as PreLocation: a change between Nothing and "" is not seen as a
            ' change.
            If Value <> _Location Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "Location", Value, _Location, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Location = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("IPAddress"), Description("")> _
   Public Property IPAddress() As String
        Get
            IPAddress = _IPAddress
        End Get
        Set(ByVal Value As String)
            ' Same string rule: Nothing and "" compare equal, so that switch is skipped.
            If Value <> _IPAddress Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "IPAddress", Value, _IPAddress, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _IPAddress = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("DateStamp")> _
   Public Property DateStamp() As Date
        Get
            DateStamp = _DateStamp
        End Get
        Set(ByVal Value As Date)
            ' Date comparison is exact to the tick, so even a tiny difference counts as a change
            ' and is offered through PropertyChange.
            If Value <> _DateStamp Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "DateStamp", Value, _DateStamp, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _DateStamp = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ReturnTo"), Description("")> _
    Public Property [ReturnTo]() As Integer
        Get
            [ReturnTo] = _ReturnTo
        End Get
        Set(ByVal Value As Integer)
            ' Bracketed name keeps the identifier usable whatever the compiler treats as reserved;
            ' the setter follows the same guarded pattern as the other integer fields.
            If Value <> _ReturnTo Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "ReturnTo", Value, _ReturnTo, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _ReturnTo = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Release"), Description("")> _
    Public Property [Release]() As Integer
        Get
            [Release] = _Release
        End Get
        Set(ByVal Value As Integer)
            ' Same guarded notify-then-commit pattern, reported under the name Release.
            If Value <> _Release Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "Release", Value, _Release, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Release = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
   Public Property LastUpdated() As Date
        Get
            LastUpdated = _LastUpdated
        End Get
        Set(ByVal Value As Date)
            ' Setting LastUpdated through this property is itself a tracked change, so it marks
            ' the record dirty like any other field.
            If Value <> _LastUpdated Then
                Dim Cancel As Boolean = False
                Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _LastUpdated = Value
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region
#Region "Public Functions"
    ''' <summary>
    ''' Without an array, writes this instance as a single row; with an array, writes one row per
    ''' element and ignores this instance's own fields.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objPageHistory() As PageHistory = Nothing) As DataSet


        Dim objIndPageHistory As PageHistory
        Dim dsPageHistory As DataSet
        Dim rowPageHistory As DataRow
        Try
            ' CreateDataset builds a fresh table with IDPageHistory as primary key; if it fails,
            ' nothing is added and the method falls through to return Nothing.
            If CreateDataset(dsPageHistory) = True Then
                If objPageHistory Is Nothing Then
                    rowPageHistory = dsPageHistory.Tables("PageHistory").NewRow()
                    rowPageHistory("IDPageHistory") = _IDPageHistory
                    rowPageHistory("CustomersID") = _CustomersID
                    rowPageHistory("UsersID") = _UsersID
                    rowPageHistory("PortalID") = _PortalID
                    rowPageHistory("ElementsID") = _ElementsID
                    rowPageHistory("PreLocation") = _PreLocation
                    rowPageHistory("Location") = _Location
                    rowPageHistory("IPAddress") = _IPAddress
                    rowPageHistory("DateStamp") = _DateStamp
                    rowPageHistory("ReturnTo") = _ReturnTo
                    rowPageHistory("Release") = _Release
                    rowPageHistory("LastUpdated") = _LastUpdated

                    dsPageHistory.Tables("PageHistory").Rows.Add(rowPageHistory)
                Else
                    ' An empty array yields a DataSet whose table has no rows; two elements with
                    ' the same ID break the primary key, the add throws, and the catch returns
                    ' Nothing instead of a partial set.
                    For Each objIndPageHistory In objPageHistory
                        rowPageHistory = dsPageHistory.Tables("PageHistory").NewRow()
                        ' Reads the ID through the ID property, which returns the same backing
                        ' field as IDPageHistory.
                        rowPageHistory("IDPageHistory") = objIndPageHistory.ID
                        rowPageHistory("CustomersID") = objIndPageHistory.CustomersID
                        rowPageHistory("UsersID") = objIndPageHistory.UsersID
                        rowPageHistory("PortalID") = objIndPageHistory.PortalID
                        rowPageHistory("ElementsID") = objIndPageHistory.ElementsID
                        rowPageHistory("PreLocation") = objIndPageHistory.PreLocation
                        rowPageHistory("Location") = objIndPageHistory.Location
                        rowPageHistory("IPAddress") = objIndPageHistory.IPAddress
                        rowPageHistory("DateStamp") = objIndPageHistory.DateStamp
                        rowPageHistory("ReturnTo") = objIndPageHistory.ReturnTo
                        rowPageHistory("Release") = objIndPageHistory.Release
                        rowPageHistory("LastUpdated") = objIndPageHistory.LastUpdated

                        dsPageHistory.Tables("PageHistory").Rows.Add(rowPageHistory)
                    Next
                End If


                Return dsPageHistory
            End If
        Catch ex As Exception
            ' Any failure is published and the method returns Nothing instead of rethrowing.
            ExceptionManager.Publish(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads from the table at TableIndex; without an array, only the first row is copied into this
    ''' instance, otherwise the array is rebuilt with one new record per row.
    ''' </summary>
    Public Function FromDataSet(ByRef dsPageHistory As DataSet, Optional ByRef objPageHistory() As PageHistory = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        ' A missing DataSet returns False and leaves both this instance and the array untouched.
        If dsPageHistory Is Nothing Then Return False
        Dim dvPageHistory As DataView
        Dim rowPageHistory As DataRowView
        Dim intRow As Integer

        Dim blnStatus As Boolean = True
        Try
            ' An out-of-range TableIndex throws here and is caught, so the method returns False.
            dvPageHistory = New DataView(dsPageHistory.Tables(TableIndex))

            If dvPageHistory.Count > 0 Then


                intRow = 0
                ' Array mode is chosen only when the caller passes an existing array; its old size
                ' and contents are discarded, so even an empty array works as the request.
                If objPageHistory Is Nothing Then
                    rowPageHistory = dvPageHistory(0)
                    ' Direct field writes bypass PropertyChange and the dirty flag; a DBNull or
                    ' wrongly typed cell throws an invalid cast, leaving earlier fields already
                    ' overwritten before the catch returns False.
                    _IDPageHistory = rowPageHistory("IDPageHistory")
                    _CustomersID = rowPageHistory("CustomersID")
                    _UsersID = rowPageHistory("UsersID")
                    _PortalID = rowPageHistory("PortalID")
                    _ElementsID = rowPageHistory("ElementsID")
                    _PreLocation = rowPageHistory("PreLocation")
                    _Location = rowPageHistory("Location")
                    _IPAddress = rowPageHistory("IPAddress")
                    _DateStamp = rowPageHistory("DateStamp")
                    _ReturnTo = rowPageHistory("ReturnTo")
                    _Release = rowPageHistory("Release")
                    _LastUpdated = rowPageHistory("LastUpdated")
                Else

                    ' ReDim to Count - 1 gives exactly Count slots, e.g. 3 rows produce indexes 0
                    ' to 2, filled in view order by intRow.
                    ReDim objPageHistory(dvPageHistory.Count - 1)
                    For Each rowPageHistory In dvPageHistory
                        objPageHistory(intRow) = New PageHistory()
                        objPageHistory(intRow).Fill( _
                            rowPageHistory("IDPageHistory"), _
                            rowPageHistory("CustomersID"), _
                            rowPageHistory("UsersID"), _
                            rowPageHistory("PortalID"), _
                            rowPageHistory("ElementsID"), _
                            rowPageHistory("PreLocation"), _
                            rowPageHistory("Location"), _
                            rowPageHistory("IPAddress"), _
                            rowPageHistory("DateStamp"), _
                            rowPageHistory("ReturnTo"), _
                            rowPageHistory("Release"), _
                            rowPageHistory("LastUpdated") _
                        )
                        intRow = intRow + 1
                    Next
                End If

            Else
                ' An empty table clears the caller's array reference as well as returning False.
                objPageHistory = Nothing
                blnStatus = False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            blnStatus = False
        End Try
        Return blnStatus
    End Function

    ''' <summary>
    ''' Shared, so it can be called without an instance; it replaces whatever the ByRef argument
    ''' held with a new DataSet containing a single PageHistory table.
    ''' </summary>
    Public Shared Function CreateDataset(ByRef dsPageHistory As DataSet) As Boolean
        Dim blnStatus As Boolean = True

        Try
            dsPageHistory = New DataSet

            Dim tblPageHistory As DataTable, colPageHistory As DataColumn

            tblPageHistory = dsPageHistory.Tables.Add("PageHistory")

            ' The ID column is kept in colPageHistory so it can become the primary key below;
            ' column names must match the row indexers in ToDataSet, FromDataSet and the bag
            ' loaders.
            colPageHistory = tblPageHistory.Columns.Add("IDPageHistory", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("CustomersID", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("UsersID", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("PortalID", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("ElementsID", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("PreLocation", Type.GetType("System.String"))
            tblPageHistory.Columns.Add("Location", Type.GetType("System.String"))
            tblPageHistory.Columns.Add("IPAddress", Type.GetType("System.String"))
            tblPageHistory.Columns.Add("DateStamp", Type.GetType("System.DateTime"))
            tblPageHistory.Columns.Add("ReturnTo", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("Release", Type.GetType("System.Int32"))
            tblPageHistory.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))


            ' Making IDPageHistory the primary key means rows with duplicate IDs cannot coexist in
            ' this table.
            tblPageHistory.PrimaryKey = New DataColumn() {colPageHistory}
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' On failure the caller's DataSet variable may still hold the partly built set, so
            ' callers should rely on the False result.
            blnStatus = False
        End Try
        Return blnStatus
    End Function

    ''' <summary>
    ''' Builds the bag schema with CreatePropertyBag, then seeds each property from this instance
    ''' or, when given, from the other record.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objPageHistory As PageHistory = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
        Dim pbBag As Core.Support.PropertyBag
        Try

            ' CreatePropertyBag assigns pbBag through ByRef and also returns it; a Nothing result
            ' means the schema could not be built.
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If

            If objPageHistory Is Nothing Then

                ' Property lookups are by name and must match the specs added in
                ' CreatePropertyBag; a failed lookup throws and the catch returns Nothing.
                pbBag.Properties("IDPageHistory").InitializeValues(_IDPageHistory)
                pbBag.Properties("CustomersID").InitializeValues(_CustomersID)
                pbBag.Properties("UsersID").InitializeValues(_UsersID)
                pbBag.Properties("PortalID").InitializeValues(_PortalID)
                pbBag.Properties("ElementsID").InitializeValues(_ElementsID)
                pbBag.Properties("PreLocation").InitializeValues(_PreLocation)
                pbBag.Properties("Location").InitializeValues(_Location)
                pbBag.Properties("IPAddress").InitializeValues(_IPAddress)
                pbBag.Properties("DateStamp").InitializeValues(_DateStamp)
                pbBag.Properties("ReturnTo").InitializeValues(_ReturnTo)
                pbBag.Properties("Release").InitializeValues(_Release)
                pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)

            Else

                ' Reads through the public getters of the other record; this instance's fields are
                ' not touched.
                pbBag.Properties("IDPageHistory").InitializeValues(objPageHistory.IDPageHistory)
                pbBag.Properties("CustomersID").InitializeValues(objPageHistory.CustomersID)
                pbBag.Properties("UsersID").InitializeValues(objPageHistory.UsersID)
                pbBag.Properties("PortalID").InitializeValues(objPageHistory.PortalID)
                pbBag.Properties("ElementsID").InitializeValues(objPageHistory.ElementsID)
                pbBag.Properties("PreLocation").InitializeValues(objPageHistory.PreLocation)
                pbBag.Properties("Location").InitializeValues(objPageHistory.Location)
                pbBag.Properties("IPAddress").InitializeValues(objPageHistory.IPAddress)
                pbBag.Properties("DateStamp").InitializeValues(objPageHistory.DateStamp)
                pbBag.Properties("ReturnTo").InitializeValues(objPageHistory.ReturnTo)
                pbBag.Properties("Release").InitializeValues(objPageHistory.Release)
                pbBag.Properties("LastUpdated").InitializeValues(objPageHistory.LastUpdated)

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Any failure in seeding the values discards the bag and returns Nothing.
            pbBag = Nothing
        End Try
        Return pbBag

    End Function

    ''' <summary>
    ''' Seeds a new bag from one row of the DataSet table at TableIndex, chosen by RowIndex in
    ''' DataView order.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsPageHistory As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
        Dim rowPageHistory As DataRowView
        Dim pbBag As Core.Support.PropertyBag
        ' With no DataSet, returns a bag built with default arguments, so DefaultProperty and
        ' DisplayProperty are not applied and no values are seeded.
        If dsPageHistory Is Nothing Then Return CreatePropertyBag(pbBag)

        Dim blnStatus As Boolean = True
        Try
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim dvPageHistory As New DataView(dsPageHistory.Tables(TableIndex))

            ' If RowIndex is past the end, e.g. 5 when the table has 3 rows, the bag is returned
            ' with its schema but no seeded values; a negative RowIndex passes this test and then
            ' throws, which returns Nothing.
            If dvPageHistory.Count > RowIndex Then

                rowPageHistory = dvPageHistory(RowIndex)

                ' Cells are passed as raw objects, so a DBNull cell reaches InitializeValues as
                ' DBNull rather than being converted here.
                pbBag.Properties("IDPageHistory").InitializeValues(rowPageHistory("IDPageHistory"))
                pbBag.Properties("CustomersID").InitializeValues(rowPageHistory("CustomersID"))
                pbBag.Properties("UsersID").InitializeValues(rowPageHistory("UsersID"))
                pbBag.Properties("PortalID").InitializeValues(rowPageHistory("PortalID"))
                pbBag.Properties("ElementsID").InitializeValues(rowPageHistory("ElementsID"))
                pbBag.Properties("PreLocation").InitializeValues(rowPageHistory("PreLocation"))
                pbBag.Properties("Location").InitializeValues(rowPageHistory("Location"))
                pbBag.Properties("IPAddress").InitializeValues(rowPageHistory("IPAddress"))
                pbBag.Properties("DateStamp").InitializeValues(rowPageHistory("DateStamp"))
                pbBag.Properties("ReturnTo").InitializeValues(rowPageHistory("ReturnTo"))
                pbBag.Properties("Release").InitializeValues(rowPageHistory("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(rowPageHistory("LastUpdated"))

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try
        Return pbBag

    End Function

    ''' <summary>
    ''' Same as the DataSet ToPropertyBag but built with CreatePreviewBag, so the bag is marked
    ''' read-only by default.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsPageHistory As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
        Dim rowPageHistory As DataRowView
        Dim pbBag As Core.Support.PropertyBag
        ' A missing DataSet returns a bag from CreatePropertyBag, so it does not receive the
        ' read-only flag that CreatePreviewBag sets.
        If dsPageHistory Is Nothing Then Return CreatePropertyBag(pbBag)

        Dim blnStatus As Boolean = True
        Try
            ' The skipped argument keeps CreatePreviewBag's default IsReadOnly of True.
            If CreatePreviewBag(pbBag, , DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim dvPageHistory As New DataView(dsPageHistory.Tables(TableIndex))

            ' Out-of-range RowIndex behaves as in ToPropertyBag: an empty-valued bag for indexes
            ' past the end, Nothing for negative ones.
            If dvPageHistory.Count > RowIndex Then

                rowPageHistory = dvPageHistory(RowIndex)

                pbBag.Properties("IDPageHistory").InitializeValues(rowPageHistory("IDPageHistory"))
                pbBag.Properties("CustomersID").InitializeValues(rowPageHistory("CustomersID"))
                pbBag.Properties("UsersID").InitializeValues(rowPageHistory("UsersID"))
                pbBag.Properties("PortalID").InitializeValues(rowPageHistory("PortalID"))
                pbBag.Properties("ElementsID").InitializeValues(rowPageHistory("ElementsID"))
                pbBag.Properties("PreLocation").InitializeValues(rowPageHistory("PreLocation"))
                pbBag.Properties("Location").InitializeValues(rowPageHistory("Location"))
                pbBag.Properties("IPAddress").InitializeValues(rowPageHistory("IPAddress"))
                pbBag.Properties("DateStamp").InitializeValues(rowPageHistory("DateStamp"))
                pbBag.Properties("ReturnTo").InitializeValues(rowPageHistory("ReturnTo"))
                pbBag.Properties("Release").InitializeValues(rowPageHistory("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(rowPageHistory("LastUpdated"))

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try
        Return pbBag

    End Function

    ''' <summary>
    ''' Produces one read-only preview bag per row, stored as keys of a Hashtable whose value is
    ''' either a mapped entry from aHash or the row's ID.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsPageHistory As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim tblPageHistorys As New Hashtable()
        ' A missing DataSet yields an empty Hashtable rather than Nothing.
        If dsPageHistory Is Nothing Then Return tblPageHistorys

        Dim rowPageHistory As DataRowView
        Dim pbBag As Core.Support.PropertyBag

        Try

            Dim dvPageHistory As New DataView(dsPageHistory.Tables(TableIndex))

            For Each rowPageHistory In dvPageHistory

                ' A fresh bag is built for every row; if building one fails, the whole call
                ' returns Nothing and any bags already made are dropped.
                If CreatePreviewBag(pbBag, , DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                pbBag.Properties("IDPageHistory").InitializeValues(rowPageHistory("IDPageHistory"))
                pbBag.Properties("CustomersID").InitializeValues(rowPageHistory("CustomersID"))
                pbBag.Properties("UsersID").InitializeValues(rowPageHistory("UsersID"))
                pbBag.Properties("PortalID").InitializeValues(rowPageHistory("PortalID"))
                pbBag.Properties("ElementsID").InitializeValues(rowPageHistory("ElementsID"))
                pbBag.Properties("PreLocation").InitializeValues(rowPageHistory("PreLocation"))
                pbBag.Properties("Location").InitializeValues(rowPageHistory("Location"))
                pbBag.Properties("IPAddress").InitializeValues(rowPageHistory("IPAddress"))
                pbBag.Properties("DateStamp").InitializeValues(rowPageHistory("DateStamp"))
                pbBag.Properties("ReturnTo").InitializeValues(rowPageHistory("ReturnTo"))
                pbBag.Properties("Release").InitializeValues(rowPageHistory("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(rowPageHistory("LastUpdated"))

                ' The lookup key is the ID as a string, e.g. ID 7 looks up "7"; when present, that
                ' entry's value replaces the ID as the table value.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(rowPageHistory("IDPageHistory"))) Then
                    tblPageHistorys.Add(pbBag, aHash(CStr(rowPageHistory("IDPageHistory"))).value)
                Else
                    tblPageHistorys.Add(pbBag, rowPageHistory("IDPageHistory"))
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' An exception discards all bags gathered so far and returns an empty Hashtable, so
            ' callers cannot tell a failure from an empty table.
            tblPageHistorys = New Hashtable
        End Try
        Return tblPageHistorys
    End Function

    ''' <summary>
    ''' Copies a bag's values into this instance or into the given record; with CreateIfNothing set
    ''' and no record given, a new record is created, returned through ByRef and filled, and this
    ''' instance is left unchanged.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbPageHistory As Core.Support.PropertyBag, Optional ByRef objPageHistory As PageHistory = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

        ' A missing bag returns False without creating or changing anything.
        If pbPageHistory Is Nothing Then Return False

        Dim blnStatus As Boolean = True

        Try

            ' Non-short-circuit And is harmless here because both operands are plain Booleans with
            ' no side effects.
            If CreateIfNothing And objPageHistory Is Nothing Then
                objPageHistory = New PageHistory()
            End If

            If objPageHistory Is Nothing Then

                ' Writing fields directly on this instance bypasses PropertyChange, the dirty flag
                ' and Validate, unlike the target-record branch below.
                _IDPageHistory = pbPageHistory.Properties("IDPageHistory").Value
                ' The integer IDs are read through RawValue.ToInt32, while IDPageHistory, ReturnTo
                ' and Release rely on implicit conversion of Value; a value that cannot convert
                ' throws and the catch returns False.
                _CustomersID = pbPageHistory.Properties("CustomersID").RawValue.ToInt32
                _UsersID = pbPageHistory.Properties("UsersID").RawValue.ToInt32
                _PortalID = pbPageHistory.Properties("PortalID").RawValue.ToInt32
                _ElementsID = pbPageHistory.Properties("ElementsID").RawValue.ToInt32
                _PreLocation = pbPageHistory.Properties("PreLocation").Value
                _Location = pbPageHistory.Properties("Location").Value
                _IPAddress = pbPageHistory.Properties("IPAddress").Value
                _DateStamp = pbPageHistory.Properties("DateStamp").Value
                _ReturnTo = pbPageHistory.Properties("ReturnTo").Value
                _Release = pbPageHistory.Properties("Release").Value
                _LastUpdated = pbPageHistory.Properties("LastUpdated").Value

            Else

                ' Going through the public setters means each differing value raises
                ' PropertyChange, can be cancelled one by one, and marks the target dirty; the ID
                ' setter runs first, so later fields are set even if the ID change is vetoed.
                objPageHistory.IDPageHistory = pbPageHistory.Properties("IDPageHistory").Value
                objPageHistory.CustomersID = pbPageHistory.Properties("CustomersID").RawValue.ToInt32
                objPageHistory.UsersID = pbPageHistory.Properties("UsersID").RawValue.ToInt32
                objPageHistory.PortalID = pbPageHistory.Properties("PortalID").RawValue.ToInt32
                objPageHistory.ElementsID = pbPageHistory.Properties("ElementsID").RawValue.ToInt32
                objPageHistory.PreLocation = pbPageHistory.Properties("PreLocation").Value
                objPageHistory.Location = pbPageHistory.Properties("Location").Value
                objPageHistory.IPAddress = pbPageHistory.Properties("IPAddress").Value
                objPageHistory.DateStamp = pbPageHistory.Properties("DateStamp").Value
                objPageHistory.ReturnTo = pbPageHistory.Properties("ReturnTo").Value
                objPageHistory.Release = pbPageHistory.Properties("Release").Value
                objPageHistory.LastUpdated = pbPageHistory.Properties("LastUpdated").Value

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' A failure part-way leaves fields set before the error already changed on the target.
            blnStatus = False
        End Try
        Return blnStatus
    End Function

    ''' <summary>
    ''' Builds an empty bag schema of twelve specs, taking each title, category and description from
    ''' the Properties entry that LoadProperties registered under the same name.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        Try
            Dim psSpec As Core.Support.PropertySpec

            pbBag = New Core.Support.PropertyBag
            psSpec = New Core.Support.PropertySpec("IDPageHistory", Properties("IDPageHistory").Title, GetType(Integer), Properties("IDPageHistory").Category, Properties("IDPageHistory").Description)
            ' Only the ID spec is forced read-only in this editable bag.
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                ' With no DefaultProperty argument the bag focuses on IDPageHistory.
                pbBag.DefaultProperty = "IDPageHistory"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)
            psSpec = New Core.Support.PropertySpec("CustomersID", Properties("CustomersID").Title, GetType(Integer), Properties("CustomersID").Category, Properties("CustomersID").Description)
            pbBag.Properties.Add(psSpec)

            ' UsersID uses the user-specific spec type, unlike the other integer fields.
            psSpec = New Core.Support.PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)

            ' The three string fields use the role spec type with True as the extra argument.
            psSpec = New Core.Support.PropertyRoleSpec("PreLocation", Properties("PreLocation").Title, GetType(String), Properties("PreLocation").Category, Properties("PreLocation").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertyRoleSpec("Location", Properties("Location").Title, GetType(String), Properties("Location").Category, Properties("Location").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertyRoleSpec("IPAddress", Properties("IPAddress").Title, GetType(String), Properties("IPAddress").Category, Properties("IPAddress").Description, True)
            pbBag.Properties.Add(psSpec)

            ' Both timestamps are declared as Date so the bag treats them as dates rather than
            ' text.
            psSpec = New Core.Support.PropertySpec("DateStamp", Properties("DateStamp").Title, GetType(Date), Properties("DateStamp").Category, Properties("DateStamp").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("ReturnTo", Properties("ReturnTo").Title, GetType(Integer), Properties("ReturnTo").Category, Properties("ReturnTo").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' On failure both the ByRef argument and the return value become Nothing, which is
            ' what the callers test for.
            pbBag = Nothing
        End Try
        Return pbBag

    End Function

    ''' <summary>
    ''' Builds the same twelve specs as CreatePropertyBag and then applies a whole-bag read-only
    ''' flag, default True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

        Try
            Dim psSpec As Core.Support.PropertySpec

            pbBag = New Core.Support.PropertyBag
            psSpec = New Core.Support.PropertySpec("IDPageHistory", Properties("IDPageHistory").Title, GetType(Integer), Properties("IDPageHistory").Category, Properties("IDPageHistory").Description)
            ' The ID spec is read-only regardless of the IsReadOnly argument.
            psSpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDPageHistory"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psSpec)
            psSpec = New Core.Support.PropertySpec("CustomersID", Properties("CustomersID").Title, GetType(Integer), Properties("CustomersID").Category, Properties("CustomersID").Description)
            pbBag.Properties.Add(psSpec)

            ' Spec types match CreatePropertyBag field for field, so a preview bag and an edit bag
            ' expose the same property names.
            psSpec = New Core.Support.PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertyRoleSpec("PreLocation", Properties("PreLocation").Title, GetType(String), Properties("PreLocation").Category, Properties("PreLocation").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertyRoleSpec("Location", Properties("Location").Title, GetType(String), Properties("Location").Category, Properties("Location").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertyRoleSpec("IPAddress", Properties("IPAddress").Title, GetType(String), Properties("IPAddress").Category, Properties("IPAddress").Description, True)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("DateStamp", Properties("DateStamp").Title, GetType(Date), Properties("DateStamp").Category, Properties("DateStamp").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("ReturnTo", Properties("ReturnTo").Title, GetType(Integer), Properties("ReturnTo").Category, Properties("ReturnTo").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psSpec)

            psSpec = New Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)

            ' Set last, after all specs are in place; passing False gives an editable bag where
            ' only the ID spec stays read-only.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Failure clears both the ByRef bag and the return value, which ToPreviewBag and
            ' ToPreviewBags test for.
            pbBag = Nothing
        End Try
        Return pbBag

    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Registers one definition per field; the keys must match the names CreatePropertyBag and
    ''' CreatePreviewBag look up, or those builders fail and return Nothing.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Me.Properties.Add("IDPageHistory", New Core.Support.PropertyDefinition("IDPageHistory"))
        Me.Properties.Add("CustomersID", New Core.Support.PropertyDefinition("CustomersID"))
        Me.Properties.Add("UsersID", New Core.Support.PropertyDefinition("UsersID"))
        Me.Properties.Add("PortalID", New Core.Support.PropertyDefinition("PortalID"))
        Me.Properties.Add("ElementsID", New Core.Support.PropertyDefinition("ElementsID"))
        Me.Properties.Add("PreLocation", New Core.Support.PropertyDefinition("PreLocation"))
        Me.Properties.Add("Location", New Core.Support.PropertyDefinition("Location"))
        Me.Properties.Add("IPAddress", New Core.Support.PropertyDefinition("IPAddress"))
        Me.Properties.Add("DateStamp", New Core.Support.PropertyDefinition("DateStamp"))
        Me.Properties.Add("ReturnTo", New Core.Support.PropertyDefinition("ReturnTo"))
        Me.Properties.Add("Release", New Core.Support.PropertyDefinition("Release"))
        Me.Properties.Add("LastUpdated", New Core.Support.PropertyDefinition("LastUpdated"))
    End Sub
#End Region

#Region "IConvertible Members"

    ''' <summary>
    ''' Reports Object, so generic conversion code is routed to the To* members below rather than
    ''' treating the record as a primitive.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive ID, e.g. 15 gives True while 0 or -3 give False; the provider is
    ''' ignored here and in every other conversion.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDPageHistory > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException for an ID outside 0 to 255, e.g. 300.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As System.Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDPageHistory)
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As System.Char Implements System.IConvertible.ToChar
        ' Turns the ID into the character with that code; a negative ID or one above 65535 throws
        ' OverflowException.
        Return Convert.ToChar(_IDPageHistory)
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
        ' Returns the LastUpdated timestamp, not anything derived from the ID.
        Return _LastUpdated
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As System.Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDPageHistory)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As System.Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDPageHistory)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As System.Int16 Implements System.IConvertible.ToInt16
        ' IDs outside -32768 to 32767 throw OverflowException.
        Return Convert.ToInt16(_IDPageHistory)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As System.Int32 Implements System.IConvertible.ToInt32
        ' Returns the ID unchanged, since it is already an Int32.
        Return _IDPageHistory
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As System.Int64 Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDPageHistory)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As System.SByte Implements System.IConvertible.ToSByte
        ' IDs outside -128 to 127 throw OverflowException.
        Return Convert.ToSByte(_IDPageHistory)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As System.Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDPageHistory)
    End Function

    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As System.String Implements System.IConvertible.ToString
        ' Gives the same text as the parameterless ToString, e.g. 42 gives "42".
        Return Convert.ToString(_IDPageHistory)
    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As System.Object Implements System.IConvertible.ToType
        ' Converts the ID, not the record, to the requested type, so asking for String gives "42"
        ' and an unsupported type throws InvalidCastException.
        Return Convert.ChangeType(_IDPageHistory, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As System.UInt16 Implements System.IConvertible.ToUInt16
        ' Negative IDs or ones above 65535 throw OverflowException.
        Return Convert.ToUInt16(_IDPageHistory)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As System.UInt32 Implements System.IConvertible.ToUInt32
        ' Any negative ID throws OverflowException.
        Return Convert.ToUInt32(_IDPageHistory)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As System.UInt64 Implements System.IConvertible.ToUInt64
        ' Any negative ID throws OverflowException; all non-negative Int32 IDs fit.
        Return Convert.ToUInt64(_IDPageHistory)
    End Function

#End Region
End Class
End Namespace
