' Holds one record of ten fields keyed by an integer id and converts it to and from XML
' attributes, a one-table DataSet, PropertyBag grid objects and IConvertible values. Property
' setters offer each change to PropertyChange and apply it only if it is not refused, then set the
' dirty flag and call Validate. Constructors, Fill, FromDataSet's single-row path and
' FromPropertyBag's self-load path write the backing fields directly, so they raise no change
' notification and leave the dirty flag as it was. CreateDataset defines the table schema used by
' ToDataSet, and CreatePropertyBag and CreatePreviewBag define the bag schemas used by the
' ToPropertyBag, ToPreviewBag and ToPreviewBags methods. Both bag builders read titles, categories
' and descriptions from the entries that LoadProperties registers, so the field names must match
' in every one of these places.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Web.Mail
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' Every public property is written as an XML attribute of a "Reviewer" element. ID carries
    ''' XmlIgnore, so the id is written only once, under IDReviewer.
    ''' </summary>
    <Serializable(), XmlRoot("Reviewer")> _
    Public Class Reviewer
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' The record key. Equals, ToString, ToBoolean and most IConvertible members read it, and
        ''' it is the primary key column of the table that CreateDataset builds.
        ''' </summary>
        Private _IDReviewer As Integer = 0
        ''' <summary>
        ''' The default creation date until a constructor, Fill or a load method replaces it.
        ''' </summary>
        Private _CreatedDate As Date = #1/1/1970#
        Private _ElementsID As Integer = 0
        Private _UsersID As Integer = 0
        Private _Operation As Integer = 0
        Private _ElStatus As Integer = 0
        Private _Notes As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' The Now initializer runs for each instance, so a new object carries its construction
        ''' time. ToDateTime returns this field, not CreatedDate.
        ''' </summary>
        Private _LastUpdated As Date = Now
        Private _ModulesID As Integer = 0

        ''' <summary>
        ''' Sets _Valid to True with no checks. Every constructor, Fill and every applied setter
        ''' calls it, so a real check added here takes effect on all those paths at once.
        ''' </summary>
        Public Overrides Sub Validate()

            _Valid = True

        End Sub


        ''' <summary>
        ''' Passes the type name "Reviewer" to the base and keeps the field defaults. FromDataSet
        ''' and FromPropertyBag use this constructor to make new items, so those items have no cache
        ''' assigned.
        ''' </summary>
        Public Sub New()

            MyBase.New("Reviewer")

            Validate()

        End Sub

        ''' <summary>
        ''' The same as the parameterless constructor, except that it also stores the given cache
        ''' manager in the inherited Cache property before validating.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)

            MyBase.New("Reviewer")
            Me.Cache = aCache

            Validate()

        End Sub

        ''' <summary>
        ''' Writes every backing field directly, so no PropertyChange notification is raised and
        ''' _IsDirty is not set. The parameter order is the same as Fill's and must stay in step
        ''' with it.
        ''' </summary>
        Public Sub New(ByVal IDReviewer As Integer, ByVal CreatedDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ModulesID As Integer)

            MyBase.New("Reviewer")

            _IDReviewer = IDReviewer
            _CreatedDate = CreatedDate
            _ElementsID = ElementsID
            _UsersID = UsersID
            _Operation = Operation
            _ElStatus = ElStatus
            _Notes = Notes
            _Release = Release
            _LastUpdated = LastUpdated
            _ModulesID = ModulesID

            Validate()

        End Sub

        ''' <summary>
        ''' Overwrites all ten fields on an existing instance without notifications or dirty
        ''' marking. FromDataSet passes DataRowView values by position, so each Object is converted
        ''' implicitly to the parameter type, and a DBNull column fails the conversion.
        ''' </summary>
        Public Sub Fill(ByVal IDReviewer As Integer, ByVal CreatedDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal ModulesID As Integer)

            _IDReviewer = IDReviewer
            _CreatedDate = CreatedDate
            _ElementsID = ElementsID
            _UsersID = UsersID
            _Operation = Operation
            _ElStatus = ElStatus
            _Notes = Notes
            _Release = Release
            _LastUpdated = LastUpdated
            _ModulesID = ModulesID

            Validate()

        End Sub

        ''' <summary>
        ''' Returns only the id as text, for example 42 gives "42". It is marked Overloads because
        ''' the IConvertible ToString(provider) below shares the name.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String

            Return _IDReviewer.ToString

        End Function

        ''' <summary>
        ''' Objects match only when their runtime types are exactly the same, so a derived-type
        ''' instance never equals a plain Reviewer. Only IDReviewer is compared, and the other nine
        ''' fields are ignored.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType Then
                Return False
            Else
                Return CType(obj, Reviewer).IDReviewer = IDReviewer
            End If

        End Function

        ''' <summary>
        ''' Hidden from property grids by Browsable(False) and from XML by XmlIgnore. The setter is
        ''' the shared pattern: do nothing if the value is unchanged, offer the new and old values
        ''' to PropertyChange, and only if it is not refused, mark dirty, store and revalidate.
        ''' </summary>
        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDReviewer
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IDReviewer Then
                    Dim blnRefused As Boolean = False
                    ' The change is reported under the name "IDReviewer", so listeners see one
                    ' name whether the caller set ID or IDReviewer.
                    PropertyChange(Me, "IDReviewer", Value, _IDReviewer, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _IDReviewer = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The visible, serialized form of the key. Its setter routes through ID, so refusal and
        ''' dirty tracking apply to it too.
        ''' </summary>
        <XmlAttribute("IDReviewer"), DescriptionAttribute("The unique id assigned to the record")> Public Property IDReviewer() As Integer
            Get
                Return _IDReviewer
            End Get
            Set(ByVal Value As Integer)
                ' Delegating here keeps one copy of the change logic for the key.
                ID = Value
            End Set
        End Property

        <XmlAttribute("CreatedDate"), DescriptionAttribute("")> Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                ' Setting the same date again raises no notification and leaves the dirty flag
                ' unchanged.
                If Value <> _CreatedDate Then
                    Dim blnRefused As Boolean = False
                    ' The old value passed is still the stored one, because the assignment happens
                    ' only after PropertyChange returns without refusing.
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ElementsID"), DescriptionAttribute("")> Public Property ElementsID() As Integer
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Integer)
                ' The same pattern as the other setters. A refused change leaves the old value in
                ' place, and nothing reports the refusal to the caller.
                If Value <> _ElementsID Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "ElementsID", Value, _ElementsID, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _ElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("UsersID"), DescriptionAttribute("")> Public Property UsersID() As Integer
            Get
                Return _UsersID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _UsersID Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "UsersID", Value, _UsersID, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _UsersID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Operation"), DescriptionAttribute("")> Public Property Operation() As Integer
            Get
                Return _Operation
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Operation Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "Operation", Value, _Operation, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _Operation = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ElStatus"), DescriptionAttribute("")> Public Property ElStatus() As Integer
            Get
                Return _ElStatus
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ElStatus Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "ElStatus", Value, _ElStatus, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _ElStatus = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Notes"), DescriptionAttribute("")> Public Property Notes() As String
            Get
                Return _Notes
            End Get
            Set(ByVal Value As String)
                ' VB string comparison treats Nothing and "" as equal, so assigning Nothing while
                ' Notes is "" is ignored and the stored value stays "".
                If Value <> _Notes Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "Notes", Value, _Notes, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _Notes = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release"), DescriptionAttribute("")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastUpdated"), DescriptionAttribute("The last time the record was updated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' No other setter touches this field, so changing another property does not update
                ' LastUpdated. A caller must set it explicitly.
                If Value <> _LastUpdated Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ModulesID"), DescriptionAttribute("")> Public Property ModulesID() As Integer
            Get
                Return _ModulesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ModulesID Then
                    Dim blnRefused As Boolean = False
                    PropertyChange(Me, "ModulesID", Value, _ModulesID, blnRefused)

                    If Not blnRefused Then
                        _IsDirty = True
                        _ModulesID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' With no array, builds a one-row DataSet from this instance's fields. With an array,
        ''' builds one row per element, read through that element's public properties. The result is
        ''' Nothing when creation or any row fails.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objReviewer() As Reviewer = Nothing) As DataSet

            Dim dsReviewer As DataSet
            Dim dtrReviewer As DataRow

            Try
                ' CreateDataset assigns the new DataSet through its ByRef argument. If it returns
                ' False, control skips to the final Return Nothing.
                If CreateDataset(dsReviewer) Then

                    ' A Nothing argument selects the single-record mode that uses this instance's
                    ' own fields.
                    If objReviewer Is Nothing Then
                        dtrReviewer = dsReviewer.Tables("Reviewer").NewRow

                        dtrReviewer("IDReviewer") = _IDReviewer
                        dtrReviewer("CreatedDate") = _CreatedDate
                        dtrReviewer("ElementsID") = _ElementsID
                        dtrReviewer("UsersID") = _UsersID
                        dtrReviewer("Operation") = _Operation
                        dtrReviewer("ElStatus") = _ElStatus
                        dtrReviewer("Notes") = _Notes
                        dtrReviewer("Release") = _Release
                        dtrReviewer("LastUpdated") = _LastUpdated
                        dtrReviewer("ModulesID") = _ModulesID

                        dsReviewer.Tables("Reviewer").Rows.Add(dtrReviewer)
                    Else
                        Dim objTemp As Reviewer
                        ' Because IDReviewer is the primary key, two elements with the same id
                        ' make Rows.Add throw, and a Nothing element throws on its first property
                        ' read. Either is caught and the method returns Nothing. An empty array
                        ' yields a table with zero rows.
                        For Each objTemp In objReviewer
                            dtrReviewer = dsReviewer.Tables("Reviewer").NewRow

                            ' Reads ID rather than IDReviewer, but both return the same backing
                            ' field.
                            dtrReviewer("IDReviewer") = objTemp.ID
                            dtrReviewer("CreatedDate") = objTemp.CreatedDate
                            dtrReviewer("ElementsID") = objTemp.ElementsID
                            dtrReviewer("UsersID") = objTemp.UsersID
                            dtrReviewer("Operation") = objTemp.Operation
                            dtrReviewer("ElStatus") = objTemp.ElStatus
                            dtrReviewer("Notes") = objTemp.Notes
                            dtrReviewer("Release") = objTemp.Release
                            dtrReviewer("LastUpdated") = objTemp.LastUpdated
                            dtrReviewer("ModulesID") = objTemp.ModulesID

                            dsReviewer.Tables("Reviewer").Rows.Add(dtrReviewer)

                        Next
                    End If
                    Return dsReviewer
                End If

            Catch ex As Exception

                ' The shared error pattern: ThrowErrors chooses between RaiseError and publishing
                ' through the Exception Management Application Block's ExceptionManager. If
                ' RaiseError returns, execution continues to Return Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Returns False for a Nothing DataSet, an empty table or any failure while reading.
        ''' Otherwise it loads the first row into this instance, or every row into a new array when
        ''' an array argument is passed.
        ''' </summary>
        Public Function FromDataSet(ByRef dsReviewer As DataSet, Optional ByRef objReviewer() As Reviewer = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            If dsReviewer Is Nothing Then
                Return False
            End If

            Dim dvwReviewer As DataView
            Dim drwReviewer As DataRowView
            Dim idx As Integer

            Dim blnReturn As Boolean = True

            Try

                ' A TableIndex outside the table collection throws, which is caught and gives
                ' False. No sort or filter is set on the view, so rows come in table order.
                dvwReviewer = New DataView(dsReviewer.Tables(TableIndex))
                If dvwReviewer.Count > 0 Then

                    idx = 0

                    ' Single mode reads only row 0 and writes the fields directly. It raises no
                    ' notification, does not change _IsDirty and does not call Validate.
                    If objReviewer Is Nothing Then

                        drwReviewer = dvwReviewer(0)

                        ' Each column value is converted implicitly from Object. A DBNull fails,
                        ' the exception is caught and the method returns False, with the fields
                        ' read before that point already overwritten.
                        _IDReviewer = drwReviewer("IDReviewer")
                        _CreatedDate = drwReviewer("CreatedDate")
                        _ElementsID = drwReviewer("ElementsID")
                        _UsersID = drwReviewer("UsersID")
                        _Operation = drwReviewer("Operation")
                        _ElStatus = drwReviewer("ElStatus")
                        _Notes = drwReviewer("Notes")
                        _Release = drwReviewer("Release")
                        _LastUpdated = drwReviewer("LastUpdated")
                        _ModulesID = drwReviewer("ModulesID")
                    Else

                        ' ReDim without Preserve replaces the caller's array, so its size and
                        ' contents are ignored; passing any non-Nothing array only selects this
                        ' mode. For example, three rows give elements 0 to 2.
                        ReDim objReviewer(dvwReviewer.Count - 1)
                        For Each drwReviewer In dvwReviewer

                            objReviewer(idx) = New Reviewer
                            ' Arguments are passed in Fill's parameter order. A new column must be
                            ' added in both places at the same position.
                            objReviewer(idx).Fill(drwReviewer("IDReviewer"), drwReviewer("CreatedDate"), drwReviewer("ElementsID"), drwReviewer("UsersID"), drwReviewer("Operation"), drwReviewer("ElStatus"), drwReviewer("Notes"), drwReviewer("Release"), drwReviewer("LastUpdated"), drwReviewer("ModulesID"))
                            idx += 1

                        Next

                    End If

                Else
                    ' An empty table sets the array argument to Nothing. In single mode the
                    ' instance's fields are left untouched.
                    objReviewer = Nothing
                    blnReturn = False
                End If

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' After a failure mid-loop, the array keeps the size from ReDim. Slots after the
                ' failing row stay Nothing, and the failing row's slot holds a new Reviewer with
                ' default fields, because its Fill threw after the item was created.
                blnReturn = False

            End Try

            Return blnReturn

        End Function

        ''' <summary>
        ''' Always creates a fresh DataSet and assigns it to the ByRef argument, replacing whatever
        ''' the caller passed in.
        ''' </summary>
        Public Function CreateDataset(ByRef dsReviewer As DataSet) As Boolean

            Dim dtbReviewer As DataTable
            Dim dclColumn As DataColumn

            Dim blnReturn As Boolean = True
            Try
                dsReviewer = New DataSet
                dtbReviewer = dsReviewer.Tables.Add("Reviewer")

                ' The IDReviewer column is kept in dclColumn so it can become the primary key
                ' below.
                dclColumn = dtbReviewer.Columns.Add("IDReviewer", System.Type.GetType("System.Int32"))
                dtbReviewer.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                dtbReviewer.Columns.Add("ElementsID", System.Type.GetType("System.Int32"))
                dtbReviewer.Columns.Add("UsersID", System.Type.GetType("System.Int32"))
                dtbReviewer.Columns.Add("Operation", System.Type.GetType("System.Int32"))
                dtbReviewer.Columns.Add("ElStatus", System.Type.GetType("System.Int32"))
                dtbReviewer.Columns.Add("Notes", System.Type.GetType("System.String"))
                dtbReviewer.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtbReviewer.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                dtbReviewer.Columns.Add("ModulesID", System.Type.GetType("System.Int32"))

                ' With IDReviewer as the primary key, two rows with the same id cannot coexist in
                ' the table, and rows can be looked up by id.
                dtbReviewer.PrimaryKey = New DataColumn() {dclColumn}

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the argument may still hold a DataSet whose schema is only partly
                ' built, so callers should rely on the return value.
                blnReturn = False

            End Try

            Return blnReturn

        End Function

        ''' <summary>
        ''' Builds an editable bag through CreatePropertyBag and fills it from this instance's
        ''' fields, or from another instance's public properties when one is passed.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objReviewer As Reviewer = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Dim pbBag As PropertyBag

            Try

                ' If CreatePropertyBag fails, Nothing is returned before any value is set.
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objReviewer Is Nothing Then

                    pbBag.Properties("IDReviewer").InitializeValues(_IDReviewer)
                    pbBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    pbBag.Properties("ElementsID").InitializeValues(_ElementsID)
                    pbBag.Properties("UsersID").InitializeValues(_UsersID)
                    pbBag.Properties("Operation").InitializeValues(_Operation)
                    pbBag.Properties("ElStatus").InitializeValues(_ElStatus)
                    pbBag.Properties("Notes").InitializeValues(_Notes)
                    pbBag.Properties("Release").InitializeValues(_Release)
                    pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    pbBag.Properties("ModulesID").InitializeValues(_ModulesID)

                Else

                    ' Reading another instance leaves this instance's fields untouched.
                    pbBag.Properties("IDReviewer").InitializeValues(objReviewer.IDReviewer)
                    pbBag.Properties("CreatedDate").InitializeValues(objReviewer.CreatedDate)
                    pbBag.Properties("ElementsID").InitializeValues(objReviewer.ElementsID)
                    pbBag.Properties("UsersID").InitializeValues(objReviewer.UsersID)
                    pbBag.Properties("Operation").InitializeValues(objReviewer.Operation)
                    pbBag.Properties("ElStatus").InitializeValues(objReviewer.ElStatus)
                    pbBag.Properties("Notes").InitializeValues(objReviewer.Notes)
                    pbBag.Properties("Release").InitializeValues(objReviewer.Release)
                    pbBag.Properties("LastUpdated").InitializeValues(objReviewer.LastUpdated)
                    pbBag.Properties("ModulesID").InitializeValues(objReviewer.ModulesID)

                End If

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' An exception while filling values discards the partly filled bag.
                pbBag = Nothing

            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Builds an editable bag and fills it from one row of the given table, selected by
        ''' RowIndex.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsReviewer As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Dim pbBag As PropertyBag
            ' For a Nothing DataSet, returns a schema-only bag. The caller's DefaultProperty and
            ' DisplayProperty are dropped, so the default property becomes IDReviewer.
            If dsReviewer Is Nothing Then Return CreatePropertyBag(pbBag, Nothing, Nothing)

            Dim blnReturn As Boolean = True

            Try
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvwReviewer As DataView
                Dim drwReviewer As DataRowView

                dvwReviewer = New DataView(dsReviewer.Tables(TableIndex))
                ' A RowIndex past the last row returns the bag with no values set; with two rows,
                ' RowIndex 2 fails the test because 2 > 2 is false. A negative index passes the
                ' test (2 > -1), then dvwReviewer(-1) throws, and the method returns Nothing.
                If dvwReviewer.Count > RowIndex Then
                    drwReviewer = dvwReviewer(RowIndex)
                    pbBag.Properties("IDReviewer").InitializeValues(drwReviewer("IDReviewer"))
                    pbBag.Properties("CreatedDate").InitializeValues(drwReviewer("CreatedDate"))
                    pbBag.Properties("ElementsID").InitializeValues(drwReviewer("ElementsID"))
                    pbBag.Properties("UsersID").InitializeValues(drwReviewer("UsersID"))
                    pbBag.Properties("Operation").InitializeValues(drwReviewer("Operation"))
                    pbBag.Properties("ElStatus").InitializeValues(drwReviewer("ElStatus"))
                    pbBag.Properties("Notes").InitializeValues(drwReviewer("Notes"))
                    pbBag.Properties("Release").InitializeValues(drwReviewer("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drwReviewer("LastUpdated"))
                    pbBag.Properties("ModulesID").InitializeValues(drwReviewer("ModulesID"))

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
        ''' Like the DataSet overload of ToPropertyBag, but the bag comes from CreatePreviewBag with
        ''' IsReadOnly True, so the bag is marked read-only and Notes uses the preview spec.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsReviewer As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Dim pbBag As PropertyBag
            ' A Nothing DataSet gives an empty read-only preview bag, ignoring the caller's
            ' DefaultProperty and DisplayProperty.
            If dsReviewer Is Nothing Then Return CreatePreviewBag(pbBag, True, Nothing, Nothing)

            Dim blnReturn As Boolean = True

            Try
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvwReviewer As DataView
                Dim drwReviewer As DataRowView

                dvwReviewer = New DataView(dsReviewer.Tables(TableIndex))
                ' The same row-index rules as ToPropertyBag: an index past the end gives a bag
                ' without values, and a negative index gives Nothing.
                If dvwReviewer.Count > RowIndex Then
                    drwReviewer = dvwReviewer(RowIndex)
                    pbBag.Properties("IDReviewer").InitializeValues(drwReviewer("IDReviewer"))
                    pbBag.Properties("CreatedDate").InitializeValues(drwReviewer("CreatedDate"))
                    pbBag.Properties("ElementsID").InitializeValues(drwReviewer("ElementsID"))
                    pbBag.Properties("UsersID").InitializeValues(drwReviewer("UsersID"))
                    pbBag.Properties("Operation").InitializeValues(drwReviewer("Operation"))
                    pbBag.Properties("ElStatus").InitializeValues(drwReviewer("ElStatus"))
                    pbBag.Properties("Notes").InitializeValues(drwReviewer("Notes"))
                    pbBag.Properties("Release").InitializeValues(drwReviewer("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drwReviewer("LastUpdated"))
                    pbBag.Properties("ModulesID").InitializeValues(drwReviewer("ModulesID"))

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
        ''' Returns a Hashtable with one read-only preview bag per row of the chosen table. Each bag
        ''' is the key, and the value is either the row's id or a value mapped from aHash.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsReviewer As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim htbList As New Hashtable()


            ' A Nothing DataSet yields an empty Hashtable, not Nothing.
            If dsReviewer Is Nothing Then Return htbList

            Try
                Dim dvwReviewer As New DataView(dsReviewer.Tables(TableIndex))

                Dim drvReviewer As DataRowView
                Dim pbBag As PropertyBag

                For Each drvReviewer In dvwReviewer

                    ' If a bag cannot be built, the method returns Nothing at once and drops the
                    ' bags already added. The exception path instead returns an empty Hashtable,
                    ' so callers must handle both results.
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbBag.Properties("IDReviewer").InitializeValues(drvReviewer("IDReviewer"))
                    pbBag.Properties("CreatedDate").InitializeValues(drvReviewer("CreatedDate"))
                    pbBag.Properties("ElementsID").InitializeValues(drvReviewer("ElementsID"))
                    pbBag.Properties("UsersID").InitializeValues(drvReviewer("UsersID"))
                    pbBag.Properties("Operation").InitializeValues(drvReviewer("Operation"))
                    pbBag.Properties("ElStatus").InitializeValues(drvReviewer("ElStatus"))
                    pbBag.Properties("Notes").InitializeValues(drvReviewer("Notes"))
                    pbBag.Properties("Release").InitializeValues(drvReviewer("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(drvReviewer("LastUpdated"))
                    pbBag.Properties("ModulesID").InitializeValues(drvReviewer("ModulesID"))

                    ' The lookup key is the id converted to a string, for example 7 becomes "7".
                    ' When aHash has that key, the entry's value is stored; otherwise the boxed id
                    ' is stored.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drvReviewer("IDReviewer"), String)) Then
                        htbList.Add(pbBag, aHash(CType(drvReviewer("IDReviewer"), String)).value)
                    Else
                        htbList.Add(pbBag, drvReviewer("IDReviewer"))
                    End If
                Next

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Any exception replaces the partly filled table with an empty one.
                htbList = New Hashtable()

            End Try


            Return htbList

        End Function

        ''' <summary>
        ''' Copies bag values into this instance, or into objReviewer when it is given. It returns
        ''' False for a Nothing bag or any failure.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbReviewer As PropertyBag, Optional ByRef objReviewer As Reviewer = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            If pbReviewer Is Nothing Then Return False
            Dim blnReturn As Boolean = True

            Try
                ' With CreateIfNothing, a new Reviewer is made and, through ByRef, handed back to
                ' the caller. It is then filled through its setters. Plain And evaluates both
                ' operands, which is harmless here.
                If CreateIfNothing And objReviewer Is Nothing Then objReviewer = New Reviewer

                ' With no target and no creation, the values go straight into this instance's
                ' fields, bypassing PropertyChange, dirty marking and Validate.
                If objReviewer Is Nothing Then
                    _IDReviewer = pbReviewer.Properties("IDReviewer").Value
                    _CreatedDate = pbReviewer.Properties("CreatedDate").Value
                    ' ElementsID, UsersID and ModulesID are read through RawValue.ToInt32, while
                    ' the other fields use Value with implicit conversion. Keep each field's
                    ' accessor when editing these lines.
                    _ElementsID = pbReviewer.Properties("ElementsID").RawValue.ToInt32
                    _UsersID = pbReviewer.Properties("UsersID").RawValue.ToInt32
                    _Operation = pbReviewer.Properties("Operation").Value
                    _ElStatus = pbReviewer.Properties("ElStatus").Value
                    _Notes = pbReviewer.Properties("Notes").Value
                    _Release = pbReviewer.Properties("Release").Value
                    _LastUpdated = pbReviewer.Properties("LastUpdated").Value
                    _ModulesID = pbReviewer.Properties("ModulesID").RawValue.ToInt32

                Else

                    ' Values go through the public setters, so each change is offered to
                    ' PropertyChange and may be refused. The id passes through ID. A refused value
                    ' keeps its old value and the method still returns True.
                    objReviewer.IDReviewer = pbReviewer.Properties("IDReviewer").Value
                    objReviewer.CreatedDate = pbReviewer.Properties("CreatedDate").Value
                    objReviewer.ElementsID = pbReviewer.Properties("ElementsID").RawValue.ToInt32
                    objReviewer.UsersID = pbReviewer.Properties("UsersID").RawValue.ToInt32
                    objReviewer.Operation = pbReviewer.Properties("Operation").Value
                    objReviewer.ElStatus = pbReviewer.Properties("ElStatus").Value
                    objReviewer.Notes = pbReviewer.Properties("Notes").Value
                    objReviewer.Release = pbReviewer.Properties("Release").Value
                    objReviewer.LastUpdated = pbReviewer.Properties("LastUpdated").Value
                    objReviewer.ModulesID = pbReviewer.Properties("ModulesID").RawValue.ToInt32

                End If

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Fields assigned before the failing one keep their new values, because nothing is
                ' rolled back.
                blnReturn = False

            End Try

            Return blnReturn

        End Function

        ''' <summary>
        ''' Builds the editable bag schema: ten specs in a fixed order, each taking its title,
        ''' category and description from the Properties entry of the same name registered in
        ''' LoadProperties.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag

                Dim propItem As PropertySpec

                propItem = New PropertySpec("IDReviewer", Properties("IDReviewer").Title, GetType(System.Int32), Properties("IDReviewer").Category, Properties("IDReviewer").Description)
                ' The id is shown but cannot be edited in the grid.
                propItem.IsReadOnly = True
                ' DisplayProperty is copied even when it is Nothing. DefaultProperty falls back to
                ' "IDReviewer" when none is given.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDReviewer"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(propItem)

                ' UsersID uses PropertyUserSpec instead of the plain PropertySpec, while keeping
                ' the Int32 type.
                propItem = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("Operation", Properties("Operation").Title, GetType(System.Int32), Properties("Operation").Category, Properties("Operation").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("ElStatus", Properties("ElStatus").Title, GetType(System.Int32), Properties("ElStatus").Category, Properties("ElStatus").Description)
                pbBag.Properties.Add(propItem)

                ' Notes uses PropertyTextSpec with the extra arguments "" and 4000. The preview
                ' bag uses a different spec for this field.
                propItem = New PropertyTextSpec("Notes", Properties("Notes").Title, GetType(System.String), Properties("Notes").Category, Properties("Notes").Description, "", 4000)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("ModulesID", Properties("ModulesID").Title, GetType(System.Int32), Properties("ModulesID").Category, Properties("ModulesID").Description)
                pbBag.Properties.Add(propItem)


            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure both the ByRef argument and the return value are Nothing, so callers
                ' may test either.
                pbBag = Nothing

            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Builds the same ten-entry schema as CreatePropertyBag, except that Notes uses
        ''' PropertyRoleSpec with True, and the whole bag is then marked with the requested
        ''' IsReadOnly value.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag

                Dim propItem As PropertySpec

                propItem = New PropertySpec("IDReviewer", Properties("IDReviewer").Title, GetType(System.Int32), Properties("IDReviewer").Category, Properties("IDReviewer").Description)
                propItem.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDReviewer"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertyUserSpec("UsersID", Properties("UsersID").Title, GetType(System.Int32), Properties("UsersID").Category, Properties("UsersID").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("Operation", Properties("Operation").Title, GetType(System.Int32), Properties("Operation").Category, Properties("Operation").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("ElStatus", Properties("ElStatus").Title, GetType(System.Int32), Properties("ElStatus").Category, Properties("ElStatus").Description)
                pbBag.Properties.Add(propItem)

                ' This is the only spec that differs from CreatePropertyBag. The Int32 and
                ' DateTime entries are identical in both builders.
                propItem = New PropertyRoleSpec("Notes", Properties("Notes").Title, GetType(System.String), Properties("Notes").Category, Properties("Notes").Description, True)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(propItem)

                propItem = New PropertySpec("ModulesID", Properties("ModulesID").Title, GetType(System.Int32), Properties("ModulesID").Category, Properties("ModulesID").Description)
                pbBag.Properties.Add(propItem)


                ' Applied after all specs are added. If an earlier step fails, the bag is Nothing
                ' anyway.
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
        ''' Registers one PropertyDefinition per field under the same names the rest of the class
        ''' uses. The bag builders index Properties by these names, so a new field needs an entry
        ''' here as well as a column in CreateDataset and a line in each conversion method.
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            Properties.Add("IDReviewer", New PropertyDefinition("IDReviewer"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
            Properties.Add("UsersID", New PropertyDefinition("UsersID"))
            Properties.Add("Operation", New PropertyDefinition("Operation"))
            Properties.Add("ElStatus", New PropertyDefinition("ElStatus"))
            Properties.Add("Notes", New PropertyDefinition("Notes"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Properties.Add("ModulesID", New PropertyDefinition("ModulesID"))


        End Sub

        ''' <summary>
        ''' Reports Object, since the record is not one of the primitive types.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode

            Return TypeCode.Object

        End Function

        ''' <summary>
        ''' Nonzero positive ids give True. The default id 0 and any negative id give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean

            If _IDReviewer > 0 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255; for example, id 300 throws.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte

            Return Convert.ToByte(_IDReviewer)

        End Function

        ''' <summary>
        ''' Gives the character whose code equals the id. A negative id or one above 65535 throws
        ''' OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar

            Return Convert.ToChar(_IDReviewer)

        End Function

        ''' <summary>
        ''' Returns LastUpdated, not CreatedDate. The provider is ignored.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime

            Return _LastUpdated

        End Function

        ''' <summary>
        ''' Any Int32 fits in Decimal, so this cannot overflow.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal

            Return Convert.ToDecimal(_IDReviewer)

        End Function

        ''' <summary>
        ''' Any Int32 converts to Double exactly.
        ''' </summary>
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble

            Return Convert.ToDouble(_IDReviewer)

        End Function

        ''' <summary>
        ''' Ids outside -32768 to 32767 throw OverflowException.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16

            Return Convert.ToInt16(_IDReviewer)

        End Function

        ''' <summary>
        ''' Returns the id as stored, with no conversion.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32

            Return _IDReviewer

        End Function

        ''' <summary>
        ''' Widening only, so this cannot overflow.
        ''' </summary>
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64

            Return Convert.ToInt64(_IDReviewer)

        End Function

        ''' <summary>
        ''' Ids outside -128 to 127 throw OverflowException; for example, 200 throws.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte

            Return Convert.ToSByte(_IDReviewer)

        End Function

        ''' <summary>
        ''' Every Int32 converts to Single, but values above 16777216 in magnitude may be rounded.
        ''' </summary>
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle

            Return Convert.ToSingle(_IDReviewer)

        End Function

        ''' <summary>
        ''' The provider is ignored, and Convert.ToString formats the integer using the current
        ''' culture.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString

            Return Convert.ToString(_IDReviewer)

        End Function

        ''' <summary>
        ''' Converts the boxed id with Convert.ChangeType. The provider is not passed on, and target
        ''' types that Int32 cannot convert to throw InvalidCastException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType

            Return Convert.ChangeType(_IDReviewer, conversionType)

        End Function

        ''' <summary>
        ''' Negative ids and ids above 65535 throw OverflowException.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16

            Return Convert.ToUInt16(_IDReviewer)

        End Function

        ''' <summary>
        ''' Any negative id throws OverflowException; for example, -1 throws.
        ''' </summary>
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32

            Return Convert.ToUInt32(_IDReviewer)

        End Function

        ''' <summary>
        ''' Any negative id throws OverflowException; every non-negative Int32 fits.
        ''' </summary>
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64

            Return Convert.ToUInt64(_IDReviewer)

        End Function
    End Class

End Namespace
