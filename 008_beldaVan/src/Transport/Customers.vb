' Holds one customer record as typed fields and moves it between four shapes: XML attributes
' through the serializer attributes, an ADO.NET DataSet table named Customers, PropertyBag objects
' for grid-style display and editing, and IConvertible conversions derived from the record id.
' Changes made through the public properties go through the inherited PropertyChange hook, which
' can cancel them. An accepted change marks the object dirty and calls Validate, while the
' constructors, Fill, FromDataSet and the no-target branch of FromPropertyBag write fields
' directly and skip that hook. The bag builders take titles, categories and descriptions from the
' definitions registered in LoadProperties, so the column names used there, in CreateDataset and
' in every To/From method must stay identical. Every conversion method catches exceptions and
' either passes them to RaiseError or publishes them, depending on ThrowErrors.
#Region "Imports"

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support

Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace Transport
    ''' <summary>
    ''' Serialized with the root element Customers, with each public property written as an XML
    ''' attribute; the inherited ID property is excluded, so the id appears once, as IDCustomers.
    ''' </summary>
    <XmlRoot("Customers"), Serializable()> _
    Public Class Customers
        Inherits Base
        Implements IConvertible

#Region " Private Members "

        ''' <summary>
        ''' Record id and the value behind ID, Equals, ToString and every IConvertible conversion
        ''' except ToDateTime; it is also the primary key column of the table that CreateDataset
        ''' builds.
        ''' </summary>
        Private _IDCustomers As Integer = 0
        Private _csGUID As String = ""
        Private _UsersID As Integer = 0
        ''' <summary>
        ''' The VB date literal makes 1 January 1970 the default for unset dates, and that real
        ''' date, not DBNull, is what ToDataSet and the bag builders write for a record whose dates
        ''' were never set.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        Private _IsValid As Integer = 0
        ''' <summary>
        ''' Initialised to the clock time when the instance is constructed, so a default record
        ''' reports the moment it was created; ToDateTime returns this field.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _LoginAttempt As Integer = 0
        Private _AttemptDate As DateTime = #1/1/1970#
        Private _Recognize As Integer = 0
        Private _PossibleMatch As Integer = 0
        Private _IPAddress As String = ""
        Private _tempName As String = ""

#End Region

        ''' <summary>
        ''' Sets _Valid to True with no checks; because the constructors, Fill and every accepted
        ''' property change call it, _Valid is True after any of them.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True

        End Sub

#Region " Constructor "

        ''' <summary>
        ''' Creates an empty record with the field defaults above and gives the base the name
        ''' Customers, the same string used for the DataSet table and the XML root.
        ''' </summary>
        Public Sub New()
            MyBase.New("Customers")
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the default constructor, but also stores the supplied cache manager in the
        ''' inherited Cache property before validating.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Customers")

            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Sets all twelve fields directly, so no PropertyChange notification is raised and
        ''' _IsDirty is not set here.
        ''' </summary>
        Public Sub New(ByVal IDCustomers As Integer, ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreatedDate As DateTime, ByVal IsValid As Integer, ByVal LastUpdated As DateTime, ByVal LoginAttempt As Integer, ByVal AttemptDate As DateTime, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String)
            MyBase.New("Customers")

            _IDCustomers = IDCustomers
            _csGUID = csGUID
            _UsersID = UsersID
            _CreatedDate = CreatedDate
            _IsValid = IsValid
            _LastUpdated = LastUpdated
            _LoginAttempt = LoginAttempt
            _AttemptDate = AttemptDate
            _Recognize = Recognize
            _PossibleMatch = PossibleMatch
            _IPAddress = IPAddress
            _tempName = tempName
            Validate()
        End Sub

        ''' <summary>
        ''' Reloads an existing instance with the same twelve values as the full constructor,
        ''' writing fields directly without PropertyChange or the dirty flag; FromDataSet calls it
        ''' once per row when it fills an array.
        ''' </summary>
        Public Sub Fill(ByVal IDCustomers As Integer, ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreatedDate As Date, ByVal IsValid As Integer, ByVal LastUpdated As Date, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String)
            _IDCustomers = IDCustomers
            _csGUID = csGUID
            _UsersID = UsersID
            _CreatedDate = CreatedDate
            _IsValid = IsValid
            _LastUpdated = LastUpdated
            _LoginAttempt = LoginAttempt
            _AttemptDate = AttemptDate
            _Recognize = Recognize
            _PossibleMatch = PossibleMatch
            _IPAddress = IPAddress
            _tempName = tempName
            Validate()
        End Sub

#End Region

#Region " Base Methods "

        ''' <summary>
        ''' The text form is only the id, so a record with IDCustomers 42 gives "42" whatever its
        ''' other fields hold.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDCustomers.ToString
        End Function

        ''' <summary>
        ''' Two records are equal only when they have exactly the same runtime type and the same id,
        ''' so a subclass instance never equals a Customers instance, and two records with id 7 are
        ''' equal even if every other field differs.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            Return CType(obj, Customers).IDCustomers = Me.IDCustomers
        End Function

#End Region

#Region " Base Properties "

        ''' <summary>
        ''' Inherited id accessor, hidden from XML and property browsers; IDCustomers delegates to
        ''' it, so this setter holds the only change logic for the id.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDCustomers
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value again does nothing: there is no PropertyChange call
                ' and no dirty flag, and every setter below follows the same rule.
                If Value <> _IDCustomers Then
                    Dim Cancel As Boolean = False
                    ' Reports the change under the name IDCustomers, passing the new value first
                    ' and the old value second; Cancel is checked afterwards, and if it comes back
                    ' True the field keeps its old value.
                    Me.PropertyChange(Me, "IDCustomers", Value, _IDCustomers, Cancel)
                    If Not Cancel Then
                        ' The dirty flag is raised before the field is written, and Validate runs
                        ' last, after the new value is in place.
                        _IsDirty = True
                        _IDCustomers = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Public Properties "

        <XmlAttribute("IDCustomers"), Description("The unique id assigned to the record")> _
        Public Property IDCustomers() As Integer
            Get
                Return _IDCustomers
            End Get
            Set(ByVal Value As Integer)
                ' Routes through ID, so both names share one compare, veto, dirty and validate
                ' sequence.
                ID = Value
            End Set
        End Property

        <XmlAttribute("csGUID"), Description("")> _
        Public Property csGUID() As String
            Get
                Return _csGUID
            End Get
            Set(ByVal Value As String)
                ' VB string equality treats Nothing and an empty string as equal, so assigning
                ' Nothing while the field holds "" counts as no change and fires no notification.
                If Not Value = _csGUID Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "csGUID", Value, _csGUID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _csGUID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("UsersID"), Description("")> _
        Public Property UsersID() As Integer
            Get
                Return _UsersID
            End Get
            Set(ByVal Value As Integer)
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

        ''' <summary>
        ''' DateTime equality compares ticks, so a value that differs only in milliseconds still
        ''' counts as a change and goes through the veto.
        ''' </summary>
        <XmlAttribute("CreatedDate"), Description("")> _
        Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                If Value <> _CreatedDate Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "CreatedDate", Value, _CreatedDate, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IsValid"), Description("")> _
        Public Property IsValid() As Integer
            Get
                Return _IsValid
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsValid Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "IsValid", Value, _IsValid, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IsValid = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' No setter in this class updates this value when other fields change; it changes only
        ''' when assigned here or loaded by a constructor, Fill or a From method.
        ''' </summary>
        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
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

        ''' <summary>
        ''' Any integer is accepted, including negatives, subject only to the PropertyChange veto.
        ''' </summary>
        <XmlAttribute("LoginAttempt"), Description("")> _
        Public Property LoginAttempt() As Integer
            Get
                Return _LoginAttempt
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LoginAttempt Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "LoginAttempt", Value, _LoginAttempt, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _LoginAttempt = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AttemptDate"), Description("")> _
        Public Property AttemptDate() As DateTime
            Get
                Return _AttemptDate
            End Get
            Set(ByVal Value As DateTime)
                If Value <> _AttemptDate Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "AttemptDate", Value, _AttemptDate, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _AttemptDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Recognize"), Description("")> _
        Public Property Recognize() As Integer
            Get
                Return _Recognize
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Recognize Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "Recognize", Value, _Recognize, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Recognize = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PossibleMatch"), Description("")> _
        Public Property PossibleMatch() As Integer
            Get
                Return _PossibleMatch
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PossibleMatch Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "PossibleMatch", Value, _PossibleMatch, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PossibleMatch = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as an arbitrary string; nothing in this class checks its format.
        ''' </summary>
        <XmlAttribute("IPAddress"), Description("")> _
        Public Property IPAddress() As String
            Get
                Return _IPAddress
            End Get
            Set(ByVal Value As String)
                If Not Value = _IPAddress Then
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

        <XmlAttribute("tempName"), Description("")> _
        Public Property tempName() As String
            Get
                Return _tempName
            End Get
            Set(ByVal Value As String)
                If Not Value = _tempName Then
                    Dim Cancel As Boolean = False
                    Me.PropertyChange(Me, "tempName", Value, _tempName, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _tempName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        'allow a transportable to be cast to another data type

#End Region

#Region "  Public Methods "
#Region " Dataset Methods "
        ''' <summary>
        ''' Builds a new DataSet through CreateDataset and adds one row for this instance or, when
        ''' an array is passed, one row per element, read through its public properties and ignoring
        ''' Me. IDCustomers is the table's primary key, so two elements with the same id make
        ''' Rows.Add throw; that exception is caught and the method returns Nothing, as it does when
        ''' CreateDataset fails. An empty array gives a DataSet with an empty Customers table.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objCustomers() As Customers = Nothing) As DataSet
            Try
                Dim dsCustomers As DataSet
                Dim lCustomers As Customers
                Dim drCustomers As DataRow
                ' CreateDataset replaces dsCustomers through its ByRef parameter, so the variable
                ' is only usable when that call returns True.
                If CreateDataset(dsCustomers) Then
                    If objCustomers Is Nothing Then
                        drCustomers = dsCustomers.Tables("Customers").NewRow()

                        drCustomers("IDCustomers") = _IDCustomers
                        drCustomers("csGUID") = _csGUID
                        drCustomers("UsersID") = _UsersID
                        drCustomers("CreatedDate") = _CreatedDate
                        drCustomers("IsValid") = _IsValid
                        drCustomers("LastUpdated") = _LastUpdated
                        drCustomers("LoginAttempt") = _LoginAttempt
                        drCustomers("AttemptDate") = _AttemptDate
                        drCustomers("Recognize") = _Recognize
                        drCustomers("PossibleMatch") = _PossibleMatch
                        drCustomers("IPAddress") = _IPAddress
                        drCustomers("tempName") = _tempName
                        dsCustomers.Tables("Customers").Rows.Add(drCustomers)
                    Else
                        For Each lCustomers In objCustomers
                            drCustomers = dsCustomers.Tables("Customers").NewRow()

                            ' Array elements are read through ID and the public getters, which
                            ' return the same fields that Fill or the setters stored.
                            drCustomers("IDCustomers") = lCustomers.ID
                            drCustomers("csGUID") = lCustomers.csGUID
                            drCustomers("UsersID") = lCustomers.UsersID
                            drCustomers("CreatedDate") = lCustomers.CreatedDate
                            drCustomers("IsValid") = lCustomers.IsValid
                            drCustomers("LastUpdated") = lCustomers.LastUpdated
                            drCustomers("LoginAttempt") = lCustomers.LoginAttempt
                            drCustomers("AttemptDate") = lCustomers.AttemptDate
                            drCustomers("Recognize") = lCustomers.Recognize
                            drCustomers("PossibleMatch") = lCustomers.PossibleMatch
                            drCustomers("IPAddress") = lCustomers.IPAddress
                            drCustomers("tempName") = lCustomers.tempName
                            dsCustomers.Tables("Customers").Rows.Add(drCustomers)
                        Next
                    End If
                    Return dsCustomers
                End If
            Catch e As Exception
                ' ThrowErrors chooses between the inherited RaiseError and publishing, and every
                ' catch block in this class makes the same two-way choice.
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ' Hands the exception to the Exception Management Application Block's
                    ' configured publishers; execution then falls through to the Nothing return.
                    ExceptionManager.Publish(e)
                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table at TableIndex through a DataView. Without an array, it copies the first
        ''' row into this instance's fields directly, with no PropertyChange, dirty flag or
        ''' Validate. With an array, it resizes the caller's array to the row count and fills one
        ''' new Customers per row. Zero rows sets the array to Nothing and returns False; a missing
        ''' table or a cell that cannot convert to its field type is caught and also returns False.
        ''' </summary>
        Public Function FromDataSet(ByRef dsCustomers As DataSet, Optional ByRef objCustomers() As Customers = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            If dsCustomers Is Nothing Then Return False
            Dim drCustomers As DataRowView
            Dim dvCustomers As DataView
            Dim lIndex As Integer
            Dim success As Boolean = True

            Try
                ' TableIndex picks the table by position, and the default 0 matches the single
                ' table that CreateDataset builds.
                dvCustomers = New DataView(dsCustomers.Tables(TableIndex))
                If dvCustomers.Count > 0 Then
                    lIndex = 0
                    If objCustomers Is Nothing Then
                        ' Only row 0 is used, so further rows are ignored when no array is
                        ' supplied.
                        drCustomers = dvCustomers.Item(0)

                        _IDCustomers = drCustomers("IDCustomers")
                        _csGUID = drCustomers("csGUID")
                        _UsersID = drCustomers("UsersID")
                        _CreatedDate = drCustomers("CreatedDate")
                        _IsValid = drCustomers("IsValid")
                        _LastUpdated = drCustomers("LastUpdated")
                        _LoginAttempt = drCustomers("LoginAttempt")
                        _AttemptDate = drCustomers("AttemptDate")
                        _Recognize = drCustomers("Recognize")
                        _PossibleMatch = drCustomers("PossibleMatch")
                        _IPAddress = drCustomers("IPAddress")
                        _tempName = drCustomers("tempName")
                    Else
                        ' ReDim to Count - 1 gives Count slots, so 3 rows give indices 0 to 2; the
                        ' caller's previous array contents are discarded.
                        ReDim objCustomers(dvCustomers.Count - 1)

                        ' Enumerating the DataView yields DataRowView items in view order, which
                        ' follows the table's row order when no sort is set.
                        For Each drCustomers In dvCustomers
                            objCustomers(lIndex) = New Customers
                            ' Each cell is converted late-bound from Object to the Fill parameter
                            ' type, so a DBNull or wrongly typed cell throws here; the loop stops
                            ' with the array partly filled and the method returns False.
                            objCustomers(lIndex).Fill(drCustomers("IDCustomers"), drCustomers("csGUID"), drCustomers("UsersID"), drCustomers("CreatedDate"), drCustomers("IsValid"), drCustomers("LastUpdated"), drCustomers("LoginAttempt"), drCustomers("AttemptDate"), drCustomers("Recognize"), drCustomers("PossibleMatch"), drCustomers("IPAddress"), drCustomers("tempName"))
                            lIndex += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array and reports False rather than
                    ' returning an array of zero length.
                    objCustomers = Nothing
                    success = False
                End If
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                success = False
            End Try
            Return success
        End Function

        ''' <summary>
        ''' Always allocates a new DataSet into the ByRef argument, holding one Customers table
        ''' whose twelve columns carry the field names and types, with IDCustomers as primary key.
        ''' ToDataSet fills rows by these names, and FromDataSet and the bag builders read cells by
        ''' the same names.
        ''' </summary>
        Public Function CreateDataset(ByRef dsCustomers As DataSet) As Boolean
            Dim blnReturn As Boolean = True

            Try
                dsCustomers = New DataSet
                Dim dtCustomers As DataTable = dsCustomers.Tables.Add("Customers")
                Dim IDCustomersColumn As DataColumn = dtCustomers.Columns.Add("IDCustomers", Type.GetType("System.Int32"))
                dtCustomers.Columns.Add("csGUID", Type.GetType("System.String"))
                dtCustomers.Columns.Add("UsersID", Type.GetType("System.Int32"))
                dtCustomers.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                dtCustomers.Columns.Add("IsValid", Type.GetType("System.Int32"))
                dtCustomers.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                dtCustomers.Columns.Add("LoginAttempt", Type.GetType("System.Int32"))
                dtCustomers.Columns.Add("AttemptDate", Type.GetType("System.DateTime"))
                dtCustomers.Columns.Add("Recognize", Type.GetType("System.Int32"))
                dtCustomers.Columns.Add("PossibleMatch", Type.GetType("System.Int32"))
                dtCustomers.Columns.Add("IPAddress", Type.GetType("System.String"))
                dtCustomers.Columns.Add("tempName", Type.GetType("System.String"))

                ' The primary key makes the table reject a second row with the same IDCustomers
                ' and allows Rows.Find by id.
                dtCustomers.PrimaryKey = New DataColumn() {IDCustomersColumn}

            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' After a failure, dsCustomers may already hold the partly built DataSet; only the
                ' False return tells the caller not to use it.
                blnReturn = False
            End Try
            Return blnReturn
        End Function
#End Region
#Region " PropertyBag Methods "

        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag, then seeds each spec's value from this
        ''' instance's fields or, when objCustomers is given, from that object's public properties.
        ''' The function name doubles as the result variable: CreatePropertyBag fills it through
        ''' ByRef, and Nothing is returned if building the bag or seeding any value fails.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objCustomers As Customers = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' Testing the returned bag also covers the case where CreatePropertyBag caught an
                ' error and set its ByRef argument to Nothing.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objCustomers Is Nothing Then
                    ToPropertyBag.Properties("IDCustomers").InitializeValues(_IDCustomers)
                    ToPropertyBag.Properties("csGUID").InitializeValues(_csGUID)
                    ToPropertyBag.Properties("UsersID").InitializeValues(_UsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("IsValid").InitializeValues(_IsValid)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("LoginAttempt").InitializeValues(_LoginAttempt)
                    ToPropertyBag.Properties("AttemptDate").InitializeValues(_AttemptDate)
                    ToPropertyBag.Properties("Recognize").InitializeValues(_Recognize)
                    ToPropertyBag.Properties("PossibleMatch").InitializeValues(_PossibleMatch)
                    ToPropertyBag.Properties("IPAddress").InitializeValues(_IPAddress)
                    ToPropertyBag.Properties("tempName").InitializeValues(_tempName)
                Else
                    ToPropertyBag.Properties("IDCustomers").InitializeValues(objCustomers.IDCustomers)
                    ToPropertyBag.Properties("csGUID").InitializeValues(objCustomers.csGUID)
                    ToPropertyBag.Properties("UsersID").InitializeValues(objCustomers.UsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objCustomers.CreatedDate)
                    ToPropertyBag.Properties("IsValid").InitializeValues(objCustomers.IsValid)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objCustomers.LastUpdated)
                    ToPropertyBag.Properties("LoginAttempt").InitializeValues(objCustomers.LoginAttempt)
                    ToPropertyBag.Properties("AttemptDate").InitializeValues(objCustomers.AttemptDate)
                    ToPropertyBag.Properties("Recognize").InitializeValues(objCustomers.Recognize)
                    ToPropertyBag.Properties("PossibleMatch").InitializeValues(objCustomers.PossibleMatch)
                    ToPropertyBag.Properties("IPAddress").InitializeValues(objCustomers.IPAddress)
                    ToPropertyBag.Properties("tempName").InitializeValues(objCustomers.tempName)

                End If
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ToPropertyBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Seeds a bag from row RowIndex of table TableIndex. A Nothing dataset gives an unseeded
        ''' bag from CreatePropertyBag whose default property is IDCustomers, because the
        ''' DefaultProperty and DisplayProperty arguments are not passed on in that case.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsCustomers As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsCustomers Is Nothing Then Return CreatePropertyBag(ToPropertyBag)
            Dim drCustomers As DataRowView
            Dim dvCustomers As DataView
            Dim success As Boolean = True
            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing _
                  Then Return Nothing

                dvCustomers = New DataView(dsCustomers.Tables(TableIndex))
                ' A RowIndex past the last row returns the specs without seeded values rather than
                ' Nothing; with two rows and RowIndex 2, Count 2 > 2 is False.
                If dvCustomers.Count > RowIndex Then
                    drCustomers = dvCustomers.Item(RowIndex)

                    ' Cells are passed as Object straight from the row, so DBNull values reach
                    ' InitializeValues unchanged.
                    ToPropertyBag.Properties("IDCustomers").InitializeValues(drCustomers("IDCustomers"))
                    ToPropertyBag.Properties("csGUID").InitializeValues(drCustomers("csGUID"))
                    ToPropertyBag.Properties("UsersID").InitializeValues(drCustomers("UsersID"))
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(drCustomers("CreatedDate"))
                    ToPropertyBag.Properties("IsValid").InitializeValues(drCustomers("IsValid"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(drCustomers("LastUpdated"))
                    ToPropertyBag.Properties("LoginAttempt").InitializeValues(drCustomers("LoginAttempt"))
                    ToPropertyBag.Properties("AttemptDate").InitializeValues(drCustomers("AttemptDate"))
                    ToPropertyBag.Properties("Recognize").InitializeValues(drCustomers("Recognize"))
                    ToPropertyBag.Properties("PossibleMatch").InitializeValues(drCustomers("PossibleMatch"))
                    ToPropertyBag.Properties("IPAddress").InitializeValues(drCustomers("IPAddress"))
                    ToPropertyBag.Properties("tempName").InitializeValues(drCustomers("tempName"))

                End If
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ToPropertyBag = Nothing
            End Try
            Return ToPropertyBag
        End Function

        ''' <summary>
        ''' Uses the same row selection as the DataSet overload of ToPropertyBag, but builds the bag
        ''' with CreatePreviewBag and IsReadOnly True. A Nothing dataset instead returns a bag from
        ''' CreatePropertyBag, so in that case the string fields have text specs rather than role
        ''' specs.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsCustomers As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsCustomers Is Nothing Then Return CreatePropertyBag(ToPreviewBag)
            Dim drCustomers As DataRowView
            Dim dvCustomers As DataView
            Dim success As Boolean = True
            Try
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing _
                  Then Return Nothing

                dvCustomers = New DataView(dsCustomers.Tables(TableIndex))
                If dvCustomers.Count > RowIndex Then
                    drCustomers = dvCustomers.Item(RowIndex)

                    ToPreviewBag.Properties("IDCustomers").InitializeValues(drCustomers("IDCustomers"))
                    ToPreviewBag.Properties("csGUID").InitializeValues(drCustomers("csGUID"))
                    ToPreviewBag.Properties("UsersID").InitializeValues(drCustomers("UsersID"))
                    ToPreviewBag.Properties("CreatedDate").InitializeValues(drCustomers("CreatedDate"))
                    ToPreviewBag.Properties("IsValid").InitializeValues(drCustomers("IsValid"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(drCustomers("LastUpdated"))
                    ToPreviewBag.Properties("LoginAttempt").InitializeValues(drCustomers("LoginAttempt"))
                    ToPreviewBag.Properties("AttemptDate").InitializeValues(drCustomers("AttemptDate"))
                    ToPreviewBag.Properties("Recognize").InitializeValues(drCustomers("Recognize"))
                    ToPreviewBag.Properties("PossibleMatch").InitializeValues(drCustomers("PossibleMatch"))
                    ToPreviewBag.Properties("IPAddress").InitializeValues(drCustomers("IPAddress"))
                    ToPreviewBag.Properties("tempName").InitializeValues(drCustomers("tempName"))

                End If
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ToPreviewBag = Nothing
            End Try
            Return ToPreviewBag
        End Function

        ''' <summary>
        ''' Builds one preview bag per row of the chosen table and returns them in a Hashtable whose
        ''' keys are the bags themselves. A Nothing dataset or a caught exception gives an empty
        ''' Hashtable, while a bag that cannot be created returns Nothing and drops any bags already
        ''' built.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsCustomers As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim aTable As New Hashtable
            If dsCustomers Is Nothing Then Return aTable
            Dim drCustomers As DataRowView
            Dim dvCustomers As DataView
            Dim pbCustomers As PropertyBag
            Try
                dvCustomers = New DataView(dsCustomers.Tables(TableIndex))
                For Each drCustomers In dvCustomers
                    ' A fresh bag replaces pbCustomers through ByRef on each pass, so each row
                    ' gets its own key object.
                    If CreatePreviewBag(pbCustomers, True, DefaultProperty, DisplayProperty) Is Nothing _
                      Then Return Nothing

                    pbCustomers.Properties("IDCustomers").InitializeValues(drCustomers("IDCustomers"))
                    pbCustomers.Properties("csGUID").InitializeValues(drCustomers("csGUID"))
                    pbCustomers.Properties("UsersID").InitializeValues(drCustomers("UsersID"))
                    pbCustomers.Properties("CreatedDate").InitializeValues(drCustomers("CreatedDate"))
                    pbCustomers.Properties("IsValid").InitializeValues(drCustomers("IsValid"))
                    pbCustomers.Properties("LastUpdated").InitializeValues(drCustomers("LastUpdated"))
                    pbCustomers.Properties("LoginAttempt").InitializeValues(drCustomers("LoginAttempt"))
                    pbCustomers.Properties("AttemptDate").InitializeValues(drCustomers("AttemptDate"))
                    pbCustomers.Properties("Recognize").InitializeValues(drCustomers("Recognize"))
                    pbCustomers.Properties("PossibleMatch").InitializeValues(drCustomers("PossibleMatch"))
                    pbCustomers.Properties("IPAddress").InitializeValues(drCustomers("IPAddress"))
                    pbCustomers.Properties("tempName").InitializeValues(drCustomers("tempName"))

                    ' AndAlso skips ContainsKey when aHash is Nothing. CStr turns the id cell into
                    ' the lookup key, so id 7 looks up "7", and a DBNull id throws here, ending
                    ' the loop through the catch.
                    If aHash IsNot Nothing AndAlso aHash.ContainsKey(CStr(drCustomers("IDCustomers"))) Then
                        ' The value comes from the SerialHashTable entry as it is, so the value
                        ' type in the result depends on what aHash stores; rows without an entry
                        ' get the raw id cell instead.
                        aTable.Add(pbCustomers, aHash(CStr(drCustomers("IDCustomers"))).value)
                    Else
                        aTable.Add(pbCustomers, drCustomers("IDCustomers"))
                    End If
                Next
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' On an exception, the rows added so far are discarded and an empty table is
                ' returned.
                aTable = New Hashtable
            End Try
            Return aTable
        End Function

        ''' <summary>
        ''' Copies the twelve bag values back into a record. With no target and CreateIfNothing
        ''' False, it writes this instance's fields directly and skips PropertyChange, dirty
        ''' tracking and Validate. With a target, it assigns through the public setters, so each
        ''' differing value can be vetoed, marks the target dirty and validates it.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbCustomers As PropertyBag, Optional ByRef objCustomers As Customers = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbCustomers Is Nothing Then Return False
            Dim success As Boolean = True
            Try
                ' A new object created here goes back to the caller through the ByRef argument,
                ' and the setter branch below then fills it.
                If CreateIfNothing And objCustomers Is Nothing Then objCustomers = New Customers
                If objCustomers Is Nothing Then
                    _IDCustomers = pbCustomers.Properties("IDCustomers").Value
                    _csGUID = pbCustomers.Properties("csGUID").Value
                    ' UsersID alone is read through RawValue.ToInt32; the other values rely on
                    ' late-bound conversion of Value to the field type.
                    _UsersID = pbCustomers.Properties("UsersID").RawValue.ToInt32
                    _CreatedDate = pbCustomers.Properties("CreatedDate").Value
                    _IsValid = pbCustomers.Properties("IsValid").Value
                    _LastUpdated = pbCustomers.Properties("LastUpdated").Value
                    _LoginAttempt = pbCustomers.Properties("LoginAttempt").Value
                    _AttemptDate = pbCustomers.Properties("AttemptDate").Value
                    _Recognize = pbCustomers.Properties("Recognize").Value
                    _PossibleMatch = pbCustomers.Properties("PossibleMatch").Value
                    _IPAddress = pbCustomers.Properties("IPAddress").Value
                    _tempName = pbCustomers.Properties("tempName").Value
                Else
                    ' Setting IDCustomers goes through ID, so an id change is reported under the
                    ' name IDCustomers and follows the same veto rule as the other fields.
                    objCustomers.IDCustomers = pbCustomers.Properties("IDCustomers").Value
                    objCustomers.csGUID = pbCustomers.Properties("csGUID").Value
                    objCustomers.UsersID = pbCustomers.Properties("UsersID").RawValue.ToInt32
                    objCustomers.CreatedDate = pbCustomers.Properties("CreatedDate").Value
                    objCustomers.IsValid = pbCustomers.Properties("IsValid").Value
                    objCustomers.LastUpdated = pbCustomers.Properties("LastUpdated").Value
                    objCustomers.LoginAttempt = pbCustomers.Properties("LoginAttempt").Value
                    objCustomers.AttemptDate = pbCustomers.Properties("AttemptDate").Value
                    objCustomers.Recognize = pbCustomers.Properties("Recognize").Value
                    objCustomers.PossibleMatch = pbCustomers.Properties("PossibleMatch").Value
                    objCustomers.IPAddress = pbCustomers.Properties("IPAddress").Value
                    objCustomers.tempName = pbCustomers.Properties("tempName").Value
                End If
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                success = False
            End Try
            Return success
        End Function

        ''' <summary>
        ''' Replaces pbBag with a new bag holding one spec per field, each titled, categorised and
        ''' described from the definition that LoadProperties registered under the same key. The id
        ''' spec is read-only, UsersID uses a PropertyUserSpec, and csGUID, IPAddress and tempName
        ''' use PropertyTextSpec with the extra arguments shown. The rest are plain specs typed
        ''' Integer or Date. Any exception sets pbBag to Nothing and returns Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag()

                Dim Spec As PropertySpec = New PropertySpec("IDCustomers", Properties("IDCustomers").Title, GetType(Integer), Properties("IDCustomers").Category, Properties("IDCustomers").Description)
                ' Read-only is set on the id spec before it is added, and every later spec is a
                ' new object assigned to the same variable, so the flag applies only to
                ' IDCustomers.
                Spec.IsReadOnly = True
                ' DisplayProperty is copied even when it is Nothing, while a Nothing
                ' DefaultProperty falls back to IDCustomers.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDCustomers"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(Spec)
                Spec = New PropertyTextSpec("csGUID", Properties("csGUID").Title, GetType(String), Properties("csGUID").Category, Properties("csGUID").Description, "", 40)
                pbBag.Properties.Add(Spec)
                Spec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("IsValid", Properties("IsValid").Title, GetType(Integer), Properties("IsValid").Category, Properties("IsValid").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("LoginAttempt", Properties("LoginAttempt").Title, GetType(Integer), Properties("LoginAttempt").Category, Properties("LoginAttempt").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("AttemptDate", Properties("AttemptDate").Title, GetType(Date), Properties("AttemptDate").Category, Properties("AttemptDate").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("Recognize", Properties("Recognize").Title, GetType(Integer), Properties("Recognize").Category, Properties("Recognize").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("PossibleMatch", Properties("PossibleMatch").Title, GetType(Integer), Properties("PossibleMatch").Category, Properties("PossibleMatch").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertyTextSpec("IPAddress", Properties("IPAddress").Title, GetType(String), Properties("IPAddress").Category, Properties("IPAddress").Description, "", 32)
                pbBag.Properties.Add(Spec)
                Spec = New PropertyTextSpec("tempName", Properties("tempName").Title, GetType(String), Properties("tempName").Category, Properties("tempName").Description, "", 50)
                pbBag.Properties.Add(Spec)
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same twelve-entry layout as CreatePropertyBag, except that csGUID, IPAddress
        ''' and tempName use PropertyRoleSpec with True instead of text specs. The IsReadOnly
        ''' argument is applied to the whole bag only after all specs are added, and with the
        ''' default True the bag is flagged read-only.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag()

                Dim Spec As PropertySpec = New PropertySpec("IDCustomers", Properties("IDCustomers").Title, GetType(Integer), Properties("IDCustomers").Category, Properties("IDCustomers").Description)
                Spec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDCustomers"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(Spec)
                ' A role spec with True replaces the text spec used for csGUID in
                ' CreatePropertyBag; IPAddress and tempName below get the same change.
                Spec = New PropertyRoleSpec("csGUID", Properties("csGUID").Title, GetType(String), Properties("csGUID").Category, Properties("csGUID").Description, True)
                pbBag.Properties.Add(Spec)
                Spec = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(Integer), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("IsValid", Properties("IsValid").Title, GetType(Integer), Properties("IsValid").Category, Properties("IsValid").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("LoginAttempt", Properties("LoginAttempt").Title, GetType(Integer), Properties("LoginAttempt").Category, Properties("LoginAttempt").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("AttemptDate", Properties("AttemptDate").Title, GetType(Date), Properties("AttemptDate").Category, Properties("AttemptDate").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("Recognize", Properties("Recognize").Title, GetType(Integer), Properties("Recognize").Category, Properties("Recognize").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertySpec("PossibleMatch", Properties("PossibleMatch").Title, GetType(Integer), Properties("PossibleMatch").Category, Properties("PossibleMatch").Description)
                pbBag.Properties.Add(Spec)
                Spec = New PropertyRoleSpec("IPAddress", Properties("IPAddress").Title, GetType(String), Properties("IPAddress").Category, Properties("IPAddress").Description, True)
                pbBag.Properties.Add(Spec)
                Spec = New PropertyRoleSpec("tempName", Properties("tempName").Title, GetType(String), Properties("tempName").Category, Properties("tempName").Description, True)
                pbBag.Properties.Add(Spec)

                pbBag.IsReadOnly = IsReadOnly
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Registers one PropertyDefinition per field under the same key as its column.
        ''' CreatePropertyBag and CreatePreviewBag read Title, Category and Description from these
        ''' entries, so a name changed here must also change in both builders and in CreateDataset.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Me.Properties.Add("IDCustomers", New PropertyDefinition("IDCustomers"))
            Me.Properties.Add("csGUID", New PropertyDefinition("csGUID"))
            Me.Properties.Add("UsersID", New PropertyDefinition("UsersID"))
            Me.Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Me.Properties.Add("IsValid", New PropertyDefinition("IsValid"))
            Me.Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Me.Properties.Add("LoginAttempt", New PropertyDefinition("LoginAttempt"))
            Me.Properties.Add("AttemptDate", New PropertyDefinition("AttemptDate"))
            Me.Properties.Add("Recognize", New PropertyDefinition("Recognize"))
            Me.Properties.Add("PossibleMatch", New PropertyDefinition("PossibleMatch"))
            Me.Properties.Add("IPAddress", New PropertyDefinition("IPAddress"))
            Me.Properties.Add("tempName", New PropertyDefinition("tempName"))
        End Sub
#End Region
#End Region

        ''' <summary>
        ''' Always TypeCode.Object, since the record as a whole is not a single primitive value.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive id: 5 gives True, while 0 (the default) and -3 give False.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDCustomers > 0 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 or -1 fails
        ''' here.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDCustomers)
        End Function

        ''' <summary>
        ''' Maps the id to the UTF-16 code unit with that number, so 65 gives 'A'; ids outside 0 to
        ''' 65535 throw OverflowException.
        ''' </summary>
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDCustomers)
        End Function

        ''' <summary>
        ''' The only conversion not based on the id: it returns LastUpdated and ignores provider.
        ''' </summary>
        Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Widening conversion: every Integer id converts exactly.
        ''' </summary>
        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDCustomers)
        End Function

        ''' <summary>
        ''' Every Integer id converts exactly, since Double holds all 32-bit integers.
        ''' </summary>
        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDCustomers)
        End Function

        ''' <summary>
        ''' Ids above 32767 or below -32768 throw OverflowException.
        ''' </summary>
        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDCustomers)
        End Function

        ''' <summary>
        ''' Returns the id unchanged, with no conversion and no overflow.
        ''' </summary>
        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDCustomers
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDCustomers)
        End Function

        ''' <summary>
        ''' The SByte range is -128 to 127, so an id of 200 throws OverflowException.
        ''' </summary>
        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDCustomers)
        End Function

        ''' <summary>
        ''' Never overflows but can round: Single keeps 24 bits of precision, so 16777217 becomes
        ''' 16777216.
        ''' </summary>
        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDCustomers)
        End Function

        ''' <summary>
        ''' Provider is ignored, and the result is the same text as the parameterless ToString, so
        ''' 42 gives "42".
        ''' </summary>
        Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDCustomers)
        End Function

        ''' <summary>
        ''' Converts the id, not the record, to the requested type: String gives "42" and Int64
        ''' gives 42, while a target Integer cannot convert to, such as DateTime, throws
        ''' InvalidCastException.
        ''' </summary>
        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDCustomers, conversionType)
        End Function

        ''' <summary>
        ''' Negative ids and ids above 65535 throw OverflowException.
        ''' </summary>
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDCustomers)
        End Function

        ''' <summary>
        ''' Any negative id, such as -1, throws OverflowException, and every non-negative Integer
        ''' fits.
        ''' </summary>
        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDCustomers)
        End Function

        ''' <summary>
        ''' Same rule as ToUInt32: negative ids throw, and all non-negative ids convert exactly.
        ''' </summary>
        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDCustomers)
        End Function
    End Class
End Namespace
