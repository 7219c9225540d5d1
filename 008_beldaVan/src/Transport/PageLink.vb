' Holds one record of six integer fields and a timestamp, and converts it between object, DataSet
' and PropertyBag forms. Property setters send each real change through PropertyChange from Base,
' which can veto it; an accepted change sets _IsDirty and calls Validate. ToDataSet and
' FromDataSet rely on CreateDataset for a single table whose columns carry the same seven names.
' The bag methods rely on CreatePropertyBag or CreatePreviewBag, which look up titles, categories
' and descriptions under the keys LoadProperties registers. Conversion methods that fail either
' raise the error or publish it, depending on ThrowErrors, and then return a failure value.
Option Strict Off
Option Explicit On 

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport
    ''' <summary>
    ''' The XML root element is named PageLink and every field is written as an attribute. ID
    ''' carries XmlIgnore, so the identifier is serialized once, through IDPageLink.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRootAttribute("PageLink")> Public Class PageLink : Inherits Base
        Implements IConvertible

#Region " Class Member Declarations "
        ''' <summary>
        ''' These integers start at 0, so a record built by either of the first two constructors
        ''' reads as ID 0 until it is filled or assigned.
        ''' </summary>
        Private _IDPageLink, _PageChainsID, _ElementsID, _Sort, _PageAverage, _Release As Integer
        ''' <summary>
        ''' Initialised to the current time when the object is created, so a fresh record that is
        ''' never filled still carries its creation time, not Date.MinValue.
        ''' </summary>
        Private _LastUpdated As Date = Now
#End Region

#Region " Class Implementation "

        ''' <summary>
        ''' No field is checked here: _Valid is set True unconditionally, so every setter,
        ''' constructor and Fill call leaves the record valid.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub
        ''' <summary>
        ''' The type name "PageLink" goes to Base. All integer fields stay 0 and LastUpdated keeps
        ''' its creation time.
        ''' </summary>
        Public Sub New()
            MyBase.New("PageLink")
            Validate()
        End Sub

        ''' <summary>
        ''' Only the reference to the cache manager is stored in Cache. The ByRef parameter is never
        ''' reassigned, so the caller's variable is left as it was.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("PageLink")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Fields are assigned directly rather than through the property setters, so no
        ''' PropertyChange is raised and _IsDirty is not touched.
        ''' </summary>
        Public Sub New(ByVal IDPageLink As Integer, ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("PageLink")
            _IDPageLink = IDPageLink
            _PageChainsID = PageChainsID
            _ElementsID = ElementsID
            _Sort = Sort
            _PageAverage = PageAverage
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites every field at once without change notification or a dirty flag. FromDataSet
        ''' uses it to load each new array element from a row.
        ''' </summary>
        Public Sub Fill(ByVal IDPageLink As Integer, ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            _IDPageLink = IDPageLink
            _PageChainsID = PageChainsID
            _ElementsID = ElementsID
            _Sort = Sort
            _PageAverage = PageAverage
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Returns the ID as text, for example 42 gives "42". The other fields are not included.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDPageLink.ToString
        End Function

        ''' <summary>
        ''' Equality looks only at the ID and the exact runtime type. Two records with the same ID
        ''' but different Sort or LastUpdated compare equal, and an instance of a derived type never
        ''' equals a PageLink.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            Return CType(obj, PageLink).IDPageLink = IDPageLink
        End Function

        ''' <summary>
        ''' Hidden from property grids and from XML; IDPageLink is the visible alias. The setter
        ''' reports the change under the name "IDPageLink", so handlers see one property name
        ''' whichever alias was used.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDPageLink
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing: no event, no dirty flag.
                If Not Value = _IDPageLink Then
                    Dim Cancel As Boolean = False
                    ' The new and old values go out with Cancel. If Cancel comes back True, the
                    ' field keeps its old value and the record is not marked dirty.
                    PropertyChange(Me, "IDPageLink", Value, _IDPageLink, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IDPageLink = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter forwards to ID, so both aliases share one change, veto and dirty-flag path.
        ''' </summary>
        <XmlAttribute("IDPageLink"), Description("The unique id assigned to the record")> _
        Public Property IDPageLink() As Integer
            Get
                Return _IDPageLink
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        <XmlAttribute("PageChainsID"), Description("")> _
        Public Property PageChainsID() As Integer
            Get
                Return _PageChainsID
            End Get
            Set(ByVal Value As Integer)
                ' Same guard-notify-veto pattern as ID. Only a real change that is not cancelled
                ' updates the field and sets _IsDirty.
                If Not Value = _PageChainsID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PageChainsID", Value, _PageChainsID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PageChainsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ElementsID"), Description("")> _
        Public Property ElementsID() As Integer
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Integer)
                ' A vetoed change leaves both ElementsID and _IsDirty as they were.
                If Not Value = _ElementsID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "ElementsID", Value, _ElementsID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _ElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Sort"), Description("")> _
        Public Property Sort() As Integer
            Get
                Return _Sort
            End Get
            Set(ByVal Value As Integer)
                ' Sort follows the same pattern. Nothing here enforces a range or keeps Sort
                ' unique.
                If Not Value = _Sort Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Sort", Value, _Sort, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Sort = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PageAverage"), Description("")> _
        Public Property PageAverage() As Integer
            Get
                Return _PageAverage
            End Get
            Set(ByVal Value As Integer)
                ' PageAverage is stored as given. No value is computed from other fields.
                If Not Value = _PageAverage Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PageAverage", Value, _PageAverage, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PageAverage = Value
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
                ' Release changes are reported under the name "Release" before the field is
                ' written.
                If Not Value = _Release Then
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

        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Date equality compares the full timestamp, so setting the same instant again
                ' raises no event.
                If Not Value = _LastUpdated Then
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

        ''' <summary>
        ''' With no array argument, one row is built from this object's fields. With an array, one
        ''' row is built per element and this object is ignored; an empty array gives a table with
        ''' no rows. Returns Nothing if the schema cannot be built or any row fails.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objPageLink As PageLink() = Nothing) As DataSet
            Dim ds As DataSet
            Dim drPageLink As DataRow
            Dim objTempPageLink As PageLink

            Try
                If CreateDataset(ds) Then
                    If objPageLink Is Nothing Then
                        ' Rows are added to the table by name, which must match the name
                        ' CreateDataset gives the table.
                        drPageLink = ds.Tables("PageLink").NewRow()
                        drPageLink("IDPageLink") = Me._IDPageLink
                        drPageLink("PageChainsID") = Me._PageChainsID
                        drPageLink("ElementsID") = Me._ElementsID
                        drPageLink("Sort") = Me._Sort
                        drPageLink("PageAverage") = Me._PageAverage
                        drPageLink("Release") = Me._Release
                        drPageLink("LastUpdated") = Me._LastUpdated
                        ds.Tables("PageLink").Rows.Add(drPageLink)
                    Else
                        ' Each element is read through its public getters. IDPageLink is the
                        ' primary key, so two elements with the same ID make Rows.Add throw; the
                        ' catch below then causes the method to return Nothing. A Nothing element
                        ' also throws here.
                        For Each objTempPageLink In objPageLink
                            'Add rows here
                            drPageLink = ds.Tables("PageLink").NewRow()
                            drPageLink("IDPageLink") = objTempPageLink.ID
                            drPageLink("PageChainsID") = objTempPageLink.PageChainsID
                            drPageLink("ElementsID") = objTempPageLink.ElementsID
                            drPageLink("Sort") = objTempPageLink.Sort
                            drPageLink("PageAverage") = objTempPageLink.PageAverage
                            drPageLink("Release") = objTempPageLink.Release
                            drPageLink("LastUpdated") = objTempPageLink.LastUpdated
                            ds.Tables("PageLink").Rows.Add(drPageLink)
                        Next
                    End If

                    Return ds
                End If
            Catch ex As Exception
                ' If RaiseError returns instead of throwing, execution falls through to the final
                ' Return Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table by position (default 0), not by name, so any table with the seven column
        ''' names works. Returns False for a Nothing DataSet, an empty table, or any exception, such
        ''' as a DBNull value that cannot convert to Integer or Date under late binding.
        ''' </summary>
        Public Function FromDataSet(ByRef dsPageLink As DataSet, Optional ByRef objPageLink As PageLink() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            Dim drPageLink As DataRowView
            Dim blnSuccess As Boolean = True

            If dsPageLink Is Nothing Then Return False

            Try
                ' The DataView has no sort or filter, so rows come in table order.
                Dim dvPageLinks As New DataView(dsPageLink.Tables(TableIndex))

                If dvPageLinks.Count > 0 Then
                    Dim i As Integer = 0

                    If objPageLink Is Nothing Then
                        ' Only the first row is used. Its values go straight into this object's
                        ' fields, with no PropertyChange and no dirty flag.
                        drPageLink = dvPageLinks(0)
                        Me._IDPageLink = drPageLink("IDPageLink")
                        Me._PageChainsID = drPageLink("PageChainsID")
                        Me._ElementsID = drPageLink("ElementsID")
                        Me._Sort = drPageLink("Sort")
                        Me._PageAverage = drPageLink("PageAverage")
                        Me._Release = drPageLink("Release")
                        Me._LastUpdated = drPageLink("LastUpdated")

                    Else
                        ' Any array the caller passed in, even an empty one, only picks this
                        ' branch and is replaced. For example, three rows give ReDim(2), which is
                        ' indices 0 to 2.
                        ReDim objPageLink(dvPageLinks.Count - 1)

                        For Each drPageLink In dvPageLinks
                            ' Each row becomes a new independent PageLink filled by Fill, so the
                            ' new elements are not marked dirty.
                            objPageLink(i) = New PageLink
                            objPageLink(i).Fill(drPageLink("IDPageLink"), drPageLink("PageChainsID"), drPageLink("ElementsID"), drPageLink("Sort"), drPageLink("PageAverage"), drPageLink("Release"), drPageLink("LastUpdated"))
                            i = i + 1
                        Next
                    End If
                Else
                    ' The caller's array variable is cleared because it is passed ByRef. This
                    ' object is left unchanged.
                    objPageLink = Nothing
                    blnSuccess = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess
        End Function

        ''' <summary>
        ''' Always builds a new DataSet and assigns it to the caller's variable. Returns False, with
        ''' the variable possibly half built, if anything throws.
        ''' </summary>
        Public Function CreateDataset(ByRef dsPageLink As DataSet) As Boolean
            Dim blnSuccess As Boolean = True

            Try
                dsPageLink = New DataSet
                ' The table name here is the one ToDataSet looks up by name.
                Dim dtPageLink As DataTable = dsPageLink.Tables.Add("PageLink")
                Dim dcIDPageLink As DataColumn = dtPageLink.Columns.Add("IDPageLink", System.Type.GetType("System.Int32"))
                dtPageLink.Columns.Add("PageChainsID", System.Type.GetType("System.Int32"))
                dtPageLink.Columns.Add("ElementsID", System.Type.GetType("System.Int32"))
                dtPageLink.Columns.Add("Sort", System.Type.GetType("System.Int32"))
                dtPageLink.Columns.Add("PageAverage", System.Type.GetType("System.Int32"))
                dtPageLink.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtPageLink.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                ' Making IDPageLink the primary key means the table rejects a second row with the
                ' same ID.
                dtPageLink.PrimaryKey = New DataColumn() {dcIDPageLink}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess
        End Function

        ''' <summary>
        ''' Builds the bag with CreatePropertyBag, then fills it from this object or, if given, from
        ''' objPageLink through its public getters. Returns Nothing if the bag cannot be built or a
        ''' value fails to initialise.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objPageLink As PageLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim oBag As PropertyBag

            Try
                ' CreatePropertyBag returns the same bag it assigns to oBag, so testing the return
                ' value for Nothing also tests oBag.
                If CreatePropertyBag(oBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objPageLink Is Nothing Then
                    oBag.Properties("IDPageLink").InitializeValues(Me._IDPageLink)
                    oBag.Properties("PageChainsID").InitializeValues(Me._PageChainsID)
                    oBag.Properties("ElementsID").InitializeValues(Me._ElementsID)
                    oBag.Properties("Sort").InitializeValues(Me._Sort)
                    oBag.Properties("PageAverage").InitializeValues(Me._PageAverage)
                    oBag.Properties("Release").InitializeValues(Me._Release)
                    oBag.Properties("LastUpdated").InitializeValues(Me._LastUpdated)
                Else
                    oBag.Properties("IDPageLink").InitializeValues(objPageLink.IDPageLink)
                    oBag.Properties("PageChainsID").InitializeValues(objPageLink.PageChainsID)
                    oBag.Properties("ElementsID").InitializeValues(objPageLink.ElementsID)
                    oBag.Properties("Sort").InitializeValues(objPageLink.Sort)
                    oBag.Properties("PageAverage").InitializeValues(objPageLink.PageAverage)
                    oBag.Properties("Release").InitializeValues(objPageLink.Release)
                    oBag.Properties("LastUpdated").InitializeValues(objPageLink.LastUpdated)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                oBag = Nothing
            End Try

            Return oBag
        End Function

        ''' <summary>
        ''' Fills a bag from one row of a table chosen by position. If RowIndex is past the end (for
        ''' example 2 rows and RowIndex 2, where 2 &gt; 2 is false), the bag is returned with its
        ''' specs but no values. A negative index passes the check but then throws, and the method
        ''' returns Nothing.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsPageLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim drPageLink As DataRowView
            Dim oBag As PropertyBag
            Dim blnSuccess As Boolean = True

            ' A Nothing DataSet still yields an unfilled bag. Here the DefaultProperty and
            ' DisplayProperty arguments are not passed on, so the defaults apply.
            If dsPageLink Is Nothing Then Return CreatePropertyBag(oBag)

            Try
                If CreatePropertyBag(oBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvPageLinks As New DataView(dsPageLink.Tables(TableIndex))

                If dvPageLinks.Count > RowIndex Then
                    drPageLink = dvPageLinks(RowIndex)

                    oBag.Properties("IDPageLink").InitializeValues(drPageLink("IDPageLink"))
                    oBag.Properties("PageChainsID").InitializeValues(drPageLink("PageChainsID"))
                    oBag.Properties("ElementsID").InitializeValues(drPageLink("ElementsID"))
                    oBag.Properties("Sort").InitializeValues(drPageLink("Sort"))
                    oBag.Properties("PageAverage").InitializeValues(drPageLink("PageAverage"))
                    oBag.Properties("Release").InitializeValues(drPageLink("Release"))
                    oBag.Properties("LastUpdated").InitializeValues(drPageLink("LastUpdated"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                oBag = Nothing
            End Try

            Return oBag
        End Function

        ''' <summary>
        ''' Works like the DataSet overload of ToPropertyBag, but the bag comes from
        ''' CreatePreviewBag and is marked read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsPageLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim drPageLink As DataRowView
            Dim oBag As PropertyBag
            Dim blnSuccess As Boolean = True

            If dsPageLink Is Nothing Then Return CreatePropertyBag(oBag)

            Try
                ' True makes the bag itself read-only, on top of the read-only ID spec.
                If CreatePreviewBag(oBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvPageLinks As New DataView(dsPageLink.Tables(TableIndex))

                If dvPageLinks.Count > RowIndex Then
                    drPageLink = dvPageLinks(RowIndex)

                    oBag.Properties("IDPageLink").InitializeValues(drPageLink("IDPageLink"))
                    oBag.Properties("PageChainsID").InitializeValues(drPageLink("PageChainsID"))
                    oBag.Properties("ElementsID").InitializeValues(drPageLink("ElementsID"))
                    oBag.Properties("Sort").InitializeValues(drPageLink("Sort"))
                    oBag.Properties("PageAverage").InitializeValues(drPageLink("PageAverage"))
                    oBag.Properties("Release").InitializeValues(drPageLink("Release"))
                    oBag.Properties("LastUpdated").InitializeValues(drPageLink("LastUpdated"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                oBag = Nothing
            End Try

            Return oBag
        End Function

        ''' <summary>
        ''' Builds one preview bag per row and returns them as keys of a Hashtable. Each value is
        ''' taken from aHash when it holds the row's ID, otherwise it is the raw ID. A Nothing
        ''' DataSet gives an empty table, and an exception discards all bags built so far.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsPageLink As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hshReturn As New Hashtable()
            Dim oBag As PropertyBag

            If dsPageLink Is Nothing Then Return hshReturn

            Try
                Dim dvPageLinks As New DataView(dsPageLink.Tables(TableIndex))
                Dim drPageLink As DataRowView

                For Each drPageLink In dvPageLinks
                    ' A failed bag creation in any row returns Nothing instead of the partly
                    ' filled Hashtable.
                    If CreatePreviewBag(oBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                    oBag.Properties("IDPageLink").InitializeValues(drPageLink("IDPageLink"))
                    oBag.Properties("PageChainsID").InitializeValues(drPageLink("PageChainsID"))
                    oBag.Properties("ElementsID").InitializeValues(drPageLink("ElementsID"))
                    oBag.Properties("Sort").InitializeValues(drPageLink("Sort"))
                    oBag.Properties("PageAverage").InitializeValues(drPageLink("PageAverage"))
                    oBag.Properties("Release").InitializeValues(drPageLink("Release"))
                    oBag.Properties("LastUpdated").InitializeValues(drPageLink("LastUpdated"))

                    ' aHash is keyed by the ID as text, for example ID 7 is looked up as "7". The
                    ' value is read late-bound through .value.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drPageLink("IDPageLink"))) Then
                        hshReturn.Add(oBag, aHash(CStr(drPageLink("IDPageLink"))).value)
                    Else
                        hshReturn.Add(oBag, drPageLink("IDPageLink"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                hshReturn = New Hashtable()
            End Try

            Return hshReturn
        End Function

        ''' <summary>
        ''' Three modes. With CreateIfNothing True and no object, a new PageLink is created,
        ''' returned through the ByRef parameter and filled. With no object, this object's fields
        ''' are written directly. With an object, its public setters are used. Returns False for a
        ''' Nothing bag or any exception.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbPageLink As PropertyBag, Optional ByRef objPageLink As PageLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            Dim blnSuccess As Boolean = True

            If pbPageLink Is Nothing Then Return False

            Try
                ' The two conditions are combined with And, so both are evaluated. Once a new
                ' object is assigned here, the writes below go to it and not to this instance.
                If (CreateIfNothing And objPageLink Is Nothing) Then objPageLink = New PageLink

                If objPageLink Is Nothing Then
                    Me._IDPageLink = pbPageLink.Properties("IDPageLink").Value
                    ' PageChainsID and ElementsID are read through RawValue.ToInt32, while the
                    ' other fields take Value and rely on Option Strict Off to convert it.
                    Me._PageChainsID = pbPageLink.Properties("PageChainsID").RawValue.ToInt32
                    Me._ElementsID = pbPageLink.Properties("ElementsID").RawValue.ToInt32
                    Me._Sort = pbPageLink.Properties("Sort").Value
                    Me._PageAverage = pbPageLink.Properties("PageAverage").Value
                    Me._Release = pbPageLink.Properties("Release").Value
                    Me._LastUpdated = pbPageLink.Properties("LastUpdated").Value

                Else
                    ' This path goes through the setters, so each changed field raises
                    ' PropertyChange, can be vetoed, and marks the target dirty; IDPageLink in
                    ' turn goes through ID.
                    objPageLink.IDPageLink = pbPageLink.Properties("IDPageLink").Value
                    objPageLink.PageChainsID = pbPageLink.Properties("PageChainsID").RawValue.ToInt32
                    objPageLink.ElementsID = pbPageLink.Properties("ElementsID").RawValue.ToInt32
                    objPageLink.Sort = pbPageLink.Properties("Sort").Value
                    objPageLink.PageAverage = pbPageLink.Properties("PageAverage").Value
                    objPageLink.Release = pbPageLink.Properties("Release").Value
                    objPageLink.LastUpdated = pbPageLink.Properties("LastUpdated").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess
        End Function

        ''' <summary>
        ''' Creates a new bag with one spec per field, named as in the DataSet columns and typed
        ''' Int32 or DateTime. Title, category and description come from the Properties definitions.
        ''' If a key is missing there, the lookup throws, and both pbBag and the return value become
        ''' Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag()
                Dim psSpec As PropertySpec = New PropertySpec("IDPageLink", Properties("IDPageLink").Title, GetType(System.Int32), Properties("IDPageLink").Category, Properties("IDPageLink").Description)
                ' Only the ID spec is read-only, so editors can change the other six values but
                ' not the key.
                psSpec.IsReadOnly = True

                pbBag.DisplayProperty = DisplayProperty
                ' With no DefaultProperty given, the ID is the default, so the default always
                ' names a real spec.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDPageLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("PageChainsID", Properties("PageChainsID").Title, GetType(System.Int32), Properties("PageChainsID").Category, Properties("PageChainsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("PageAverage", Properties("PageAverage").Title, GetType(System.Int32), Properties("PageAverage").Category, Properties("PageAverage").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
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
        ''' Builds the same seven specs as CreatePropertyBag and then sets the bag's own IsReadOnly
        ''' flag, which defaults to True, so preview bags are read-only unless the caller asks
        ''' otherwise.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag()
                Dim psSpec As PropertySpec = New PropertySpec("IDPageLink", Properties("IDPageLink").Title, GetType(System.Int32), Properties("IDPageLink").Category, Properties("IDPageLink").Description)
                psSpec.IsReadOnly = True

                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDPageLink"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("PageChainsID", Properties("PageChainsID").Title, GetType(System.Int32), Properties("PageChainsID").Category, Properties("PageChainsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(System.Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("PageAverage", Properties("PageAverage").Title, GetType(System.Int32), Properties("PageAverage").Category, Properties("PageAverage").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
                ' Set last, after all specs are added.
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
        ''' Registers a definition under each of the seven keys the bag builders look up. A new
        ''' field needs a matching entry here as well as in the constructors, Fill, CreateDataset
        ''' and each conversion method.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDPageLink", New PropertyDefinition("IDPageLink"))
            Properties.Add("PageChainsID", New PropertyDefinition("PageChainsID"))
            Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
            Properties.Add("Sort", New PropertyDefinition("Sort"))
            Properties.Add("PageAverage", New PropertyDefinition("PageAverage"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
        End Sub

        ''' <summary>
        ''' Object is reported as the type code, yet every numeric conversion below works from the
        ''' ID.
        ''' </summary>
        Public Function GetTypeCode() As TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Only a positive ID gives True, so a new record with ID 0, or a negative ID, converts to
        ''' False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDPageLink > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255. For example, ID 300 throws.
        ''' </summary>
        Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDPageLink)
        End Function

        ''' <summary>
        ''' The ID is taken as a UTF-16 code unit, so a negative ID or one above 65535 throws
        ''' OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDPageLink)
        End Function

        ''' <summary>
        ''' This is the only conversion that does not use the ID: it returns the LastUpdated
        ''' timestamp.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Widening conversion of the ID; it cannot overflow.
            Return Convert.ToDecimal(_IDPageLink)
        End Function

        Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements System.IConvertible.ToDouble
            ' Every Int32 value is exact in a Double, so no precision is lost.
            Return Convert.ToDouble(_IDPageLink)
        End Function

        ''' <summary>
        ''' Throws OverflowException for an ID outside -32768 to 32767.
        ''' </summary>
        Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDPageLink)
        End Function

        ''' <summary>
        ''' Returns the ID as is, with no conversion.
        ''' </summary>
        Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDPageLink
        End Function

        ''' <summary>
        ''' Widening conversion that cannot overflow.
        ''' </summary>
        Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDPageLink)
        End Function

        ''' <summary>
        ''' Throws OverflowException for an ID outside -128 to 127.
        ''' </summary>
        Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDPageLink)
        End Function

        Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' A Single has 24 bits of precision, so IDs above 16777216 in size may round.
            Return Convert.ToSingle(_IDPageLink)
        End Function

        ''' <summary>
        ''' The provider is ignored; the result is the same text as the parameterless ToString.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDPageLink)
        End Function

        ''' <summary>
        ''' The provider is ignored. Convert.ChangeType converts the boxed ID and throws for target
        ''' types an Int32 cannot convert to.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDPageLink, conversionType)
        End Function

        ''' <summary>
        ''' Any negative ID throws OverflowException, as it also does in the two unsigned
        ''' conversions below.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDPageLink)
        End Function

        Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Throws for a negative ID; any non-negative Int32 fits.
            Return Convert.ToUInt32(_IDPageLink)
        End Function

        Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Throws for a negative ID; any non-negative value fits in 64 bits.
            Return Convert.ToUInt64(_IDPageLink)
        End Function


#End Region

    End Class
End Namespace
