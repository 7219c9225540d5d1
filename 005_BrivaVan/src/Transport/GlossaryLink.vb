' Holds one glossary link record as ten fields and moves it between several forms: the object
' itself, XML through the serialization attributes, a DataSet table named GlossaryLink, and
' PropertyBag objects for display and editing. Edits through the property setters pass through
' PropertyChange and mark the object dirty, while the constructors, Fill, FromDataSet and the
' field-filling branch of FromPropertyBag write the fields directly. CreateDataset defines the
' table that ToDataSet fills and FromDataSet reads. CreatePropertyBag and CreatePreviewBag build
' the bags that the To...Bag methods fill, taking titles from the definitions LoadProperties
' registers. The DataSet and bag methods publish failures through ExceptionManager and report them
' as False, Nothing or an empty result, and the IConvertible members expose the id, or LastUpdated
' for DateTime.
Option Strict Off

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Data
Imports System.Collections
Imports System.ComponentModel
Imports beldaVan.Cache
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Transport
Imports Microsoft.VisualBasic

Namespace Transport

''' <summary>
''' Serializable allows runtime serialization, and XmlRoot makes GlossaryLink the root element name;
''' the XmlAttribute marks below put each field on that element as an attribute, while ID is
''' excluded so the id is written once, as IDGlossaryLink.
''' </summary>
<Serializable(), XmlRoot("GlossaryLink")> _
Public Class GlossaryLink
    Inherits Base
    Implements IConvertible

    'Member Variables
    Private _IDGlossaryLink As Integer = 0
    Private _GlossaryID As Integer = 0
    Private _TreeItemID As Integer = 0
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so a new object writes an empty AltTitle into
    ''' a DataSet or bag; the setter and Fill can still store Nothing here.
    ''' </summary>
    Private _AltTitle As String = ""
    Private _Sort As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Set from Now, the local clock, when the object is created, so an object that is never loaded
    ''' keeps its creation time; ToDateTime also returns this field.
    ''' </summary>
    Private _LastUpdated As DateTime = Now
    Private _GlossaryListID As Integer = 0
    Private _GlossaryTypeID As Integer = 0
    ''' <summary>
    ''' Held as an Integer rather than a Boolean, and nothing in this class limits it to 0 and 1.
    ''' </summary>
    Private _IsHome As Integer = 0

    ' Validation Routine
    Public Overrides Sub Validate()

        ' No rule is checked, so every object counts as valid. Each setter, constructor and Fill
        ' calls Validate after changing data, so a rule added here would run after those changes,
        ' though not after the direct field writes in FromDataSet and FromPropertyBag.
        _Valid = True

    End Sub
    
    ' Constructors
    Public Sub New()
        ' Passes the type name GlossaryLink to Base; every field keeps its declared default, with
        ' LastUpdated at the moment of creation.
        MyBase.New("GlossaryLink")

        Validate()

    End Sub
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("GlossaryLink")
        ' Only this constructor stores a cache manager; the other two leave Cache untouched.
        Cache = aCache 'Set the cache object

        Validate()
    End Sub
    ''' <summary>
    ''' Builds a fully loaded record in one step; the values go straight into the fields, so
    ''' PropertyChange is not raised and the dirty flag is not set.
    ''' </summary>
    Public Sub New(ByVal IDGlossaryLink As Integer, ByVal GlossaryID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal GlossaryListID As Integer, ByVal GlossaryTypeID As Integer, ByVal IsHome As Integer)
        MyBase.New("GlossaryLink")

        _IDGlossaryLink = IDGlossaryLink
        _GlossaryID = GlossaryID
        _TreeItemID = TreeItemID
        _AltTitle = AltTitle
        _Sort = Sort
        _Release = Release
        _LastUpdated = LastUpdated
        _GlossaryListID = GlossaryListID
        _GlossaryTypeID = GlossaryTypeID
        _IsHome = IsHome

        Validate()

    End Sub

    ' Reload Routine
    Public Sub Fill(ByVal IDGlossaryLink As Integer, ByVal GlossaryID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal GlossaryListID As Integer, ByVal GlossaryTypeID As Integer, ByVal IsHome As Integer)
        ' Reloads every field in place, as FromDataSet does for each row it turns into an object;
        ' like the full constructor it skips PropertyChange and leaves _IsDirty as it was, so an
        ' object that was dirty stays dirty after Fill.
        _IDGlossaryLink = IDGlossaryLink
        _GlossaryID = GlossaryID
        _TreeItemID = TreeItemID
        _AltTitle = AltTitle
        _Sort = Sort
        _Release = Release
        _LastUpdated = LastUpdated
        _GlossaryListID = GlossaryListID
        _GlossaryTypeID = GlossaryTypeID
        _IsHome = IsHome

        Validate()

    End Sub

    ' ToString()
    Public Overrides Function ToString() As String
        ' Declared Overrides, so it is chosen whatever the static type of the reference. It
        ' returns the id as text, for example 42 gives "42".
        Return _IDGlossaryLink.ToString
    End Function

    ' Equals()
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equality needs the exact same runtime type, so an instance of a class derived from
        ' GlossaryLink is never equal to a plain GlossaryLink, even with the same id.
        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If

        ' Only the id is compared, so two unsaved records that both hold id 0 are equal even when
        ' every other field differs.
        Return CType(obj, GlossaryLink).IDGlossaryLink = IDGlossaryLink
    End Function

    ' GetHashCode() Note:  NO so it uses the base one and works!!!

    ' Properties
    <XmlIgnore(), Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            ID = _IDGlossaryLink
        End Get
        Set(ByVal Value As Integer)
            ' Setting the value it already holds returns at once, so no PropertyChange call is
            ' made and the object is not marked dirty.
            If Value = _IDGlossaryLink Then Exit Property

            Dim Handled As Boolean = False
            ' PropertyChange receives the new and old values. When Handled comes back True, the
            ' field keeps its old value, _IsDirty is not set and Validate is not run. Every setter
            ' below follows the same pattern.
            PropertyChange(Me, "IDGlossaryLink", Value, _IDGlossaryLink, Handled)

            If Not Handled Then
                _IsDirty = True
                _IDGlossaryLink = Value
                Validate()
            End If

        End Set
    End Property
    ''' <summary>
    ''' This is the id the XML serializer writes. Its setter goes through ID, so both names share
    ''' one change path and raise PropertyChange under the single name IDGlossaryLink.
    ''' </summary>
    <XmlAttribute("IDGlossaryLink"), Description("The unique id assigned to the record")> _
    Public Property IDGlossaryLink() As Integer
        Get
            IDGlossaryLink = _IDGlossaryLink
        End Get
        Set(ByVal Value As Integer)
            ID = Value
        End Set
    End Property
    <XmlAttribute("GlossaryID"), Description("")> _
    Public Property GlossaryID() As Integer
        Get
            GlossaryID = _GlossaryID
        End Get
        Set(ByVal Value As Integer)
            ' Like every setter here, this takes any integer, including 0 and negative values.
            If Value = _GlossaryID Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "GlossaryID", Value, _GlossaryID, Handled)

            If Not Handled Then
                _IsDirty = True
                _GlossaryID = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("TreeItemID"), Description("")> _
    Public Property TreeItemID() As Integer
        Get
            TreeItemID = _TreeItemID
        End Get
        Set(ByVal Value As Integer)
            If Value = _TreeItemID Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "TreeItemID", Value, _TreeItemID, Handled)

            If Not Handled Then
                _IsDirty = True
                _TreeItemID = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("AltTitle"), Description("")> _
    Public Property AltTitle() As String
        Get
            AltTitle = _AltTitle
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and an empty string as equal and, with the default
            ' binary comparison, is case-sensitive. So setting Nothing over "" is ignored, while
            ' "Home" over "home" counts as a change.
            If Value = _AltTitle Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "AltTitle", Value, _AltTitle, Handled)

            If Not Handled Then
                _IsDirty = True
                _AltTitle = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("Sort"), Description("")> _
    Public Property Sort() As Integer
        Get
            Sort = _Sort
        End Get
        Set(ByVal Value As Integer)
            If Value = _Sort Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "Sort", Value, _Sort, Handled)

            If Not Handled Then
                _IsDirty = True
                _Sort = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("Release"), Description("")> _
    Public Property Release() As Integer
        Get
            Release = _Release
        End Get
        Set(ByVal Value As Integer)
            If Value = _Release Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "Release", Value, _Release, Handled)

            If Not Handled Then
                _IsDirty = True
                _Release = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
    Public Property LastUpdated() As DateTime
        Get
            LastUpdated = _LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime equality compares ticks and ignores Kind, so a value that differs only in
            ' milliseconds counts as a change and marks the record dirty.
            If Value = _LastUpdated Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "LastUpdated", Value, _LastUpdated, Handled)

            If Not Handled Then
                _IsDirty = True
                _LastUpdated = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("GlossaryListID"), Description("")> _
    Public Property GlossaryListID() As Integer
        Get
            GlossaryListID = _GlossaryListID
        End Get
        Set(ByVal Value As Integer)
            If Value = _GlossaryListID Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "GlossaryListID", Value, _GlossaryListID, Handled)

            If Not Handled Then
                _IsDirty = True
                _GlossaryListID = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("GlossaryTypeID"), Description("")> _
    Public Property GlossaryTypeID() As Integer
        Get
            GlossaryTypeID = _GlossaryTypeID
        End Get
        Set(ByVal Value As Integer)
            If Value = _GlossaryTypeID Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "GlossaryTypeID", Value, _GlossaryTypeID, Handled)

            If Not Handled Then
                _IsDirty = True
                _GlossaryTypeID = Value
                Validate()
            End If

        End Set
    End Property
    <XmlAttribute("IsHome"), Description("")> _
    Public Property IsHome() As Integer
        Get
            IsHome = _IsHome
        End Get
        Set(ByVal Value As Integer)
            If Value = _IsHome Then Exit Property

            Dim Handled As Boolean = False
            PropertyChange(Me, "IsHome", Value, _IsHome, Handled)

            If Not Handled Then
                _IsDirty = True
                _IsHome = Value
                Validate()
            End If

        End Set
    End Property

    ' From/To DataSet
    Public Function ToDataSet(Optional ByRef objGlossaryLink As GlossaryLink() = Nothing) As DataSet

        ' Any exception in here, such as a duplicate id hitting the primary key or a Nothing
        ' element in the array, is published and the method returns Nothing rather than a partial
        ' DataSet.
        Try

            Dim ds As DataSet
            ' CreateDataset returns False after publishing its own error, and the If then falls
            ' through to the final Return Nothing.
            If CreateDataset(ds) Then  'If it creates the dataset then fill it

                ' Without an argument, the table gets one row from this object's fields; with an
                ' array, it gets one row per element and this object's own fields are not used.
                If objGlossaryLink Is Nothing Then 'Fill the DataSet using object model

                    'add the new datarow to the table in the dataset
                    Dim dr As DataRow = ds.Tables("GlossaryLink").NewRow
                    dr("IDGlossaryLink") = _IDGlossaryLink
                    dr("GlossaryID") = _GlossaryID
                    dr("TreeItemID") = _TreeItemID
                    dr("AltTitle") = _AltTitle
                    dr("Sort") = _Sort
                    dr("Release") = _Release
                    dr("LastUpdated") = _LastUpdated
                    dr("GlossaryListID") = _GlossaryListID
                    dr("GlossaryTypeID") = _GlossaryTypeID
                    dr("IsHome") = _IsHome
                    ds.Tables("GlossaryLink").Rows.Add(dr)
                Else 'Fill the DataSet using an array of object models
                    Dim c As GlossaryLink
                    Dim dr As DataRow
                    For Each c In objGlossaryLink
                        dr = ds.Tables("GlossaryLink").NewRow
                        ' c.ID reads the same field as IDGlossaryLink. Example: an array with ids
                        ' 4, 9 and 4 adds two rows, then the third Add breaks the IDGlossaryLink
                        ' primary key, and the whole call returns Nothing.
                        dr("IDGlossaryLink") = c.ID
                        dr("GlossaryID") = c.GlossaryID
                        dr("TreeItemID") = c.TreeItemID
                        dr("AltTitle") = c.AltTitle
                        dr("Sort") = c.Sort
                        dr("Release") = c.Release
                        dr("LastUpdated") = c.LastUpdated
                        dr("GlossaryListID") = c.GlossaryListID
                        dr("GlossaryTypeID") = c.GlossaryTypeID
                        dr("IsHome") = c.IsHome
                        ds.Tables("GlossaryLink").Rows.Add(dr)
                    Next

                End If

                ' An empty array still reaches this line and returns a DataSet whose table has no
                ' rows.
                Return ds
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        Return Nothing

    End Function
    Public Function FromDataSet(ByRef dsGlossaryLink As DataSet, Optional ByRef objGlossaryLink() As GlossaryLink = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

        ' A Nothing DataSet returns False at once, and the caller's array is left as it was.
        If dsGlossaryLink Is Nothing Then Return False
        Dim ReturnValue As Boolean = True

        Try

            ' The table is chosen by position, not by name, so TableIndex 0 is the first table; an
            ' index that does not exist throws inside the Try and gives False. A DataView with
            ' default settings leaves out deleted rows.
            Dim tblToProcess As DataView = New DataView(dsGlossaryLink.Tables(TableIndex))
            With tblToProcess
                If .Count > 0 Then
                    Dim RowsProcessed As Integer = 0
                    ' With no array given, only the first row is read, straight into this object's
                    ' fields, with no PropertyChange, no dirty flag and no Validate; any further
                    ' rows are ignored. An empty array passed in is not Nothing, so it takes the
                    ' array branch.
                    If objGlossaryLink Is Nothing Then
                        With .Item(0)
                            ' CType fails on a DBNull cell, so a null column throws, the method
                            ' returns False, and the fields set before it keep their new values.
                            _IDGlossaryLink = CType(.Item("IDGlossaryLink"), Integer)
                            _GlossaryID = CType(.Item("GlossaryID"), Integer)
                            _TreeItemID = CType(.Item("TreeItemID"), Integer)
                            _AltTitle = CType(.Item("AltTitle"), String)
                            _Sort = CType(.Item("Sort"), Integer)
                            _Release = CType(.Item("Release"), Integer)
                            _LastUpdated = CType(.Item("LastUpdated"), DateTime)
                            _GlossaryListID = CType(.Item("GlossaryListID"), Integer)
                            _GlossaryTypeID = CType(.Item("GlossaryTypeID"), Integer)
                            _IsHome = CType(.Item("IsHome"), Integer)
                        End With
                    Else
                        ' The array is resized to exactly one slot per row, replacing its earlier
                        ' contents: three rows give ReDim (2), which is slots 0 to 2.
                        ReDim objGlossaryLink(.Count - 1)
                        For Each dr As DataRowView In tblToProcess
                            objGlossaryLink(RowsProcessed) = New GlossaryLink
                            ' Each row becomes a new object loaded through Fill, so each element
                            ' runs Validate but raises no PropertyChange.
                            objGlossaryLink(RowsProcessed).Fill(CType(dr("IDGlossaryLink"), Integer), CType(dr("GlossaryID"), Integer), CType(dr("TreeItemID"), Integer), CType(dr("AltTitle"), String), CType(dr("Sort"), Integer), CType(dr("Release"), Integer), CType(dr("LastUpdated"), DateTime), CType(dr("GlossaryListID"), Integer), CType(dr("GlossaryTypeID"), Integer), CType(dr("IsHome"), Integer))
                            RowsProcessed = RowsProcessed + 1
                        Next
                    End If
                Else
                    ' No rows clears the caller's array and returns False, the same result a
                    ' failed load gives.
                    objGlossaryLink = Nothing
                    ReturnValue = False
                End If
            End With

        Catch ex As Exception
            ' A failure partway through the array loop leaves earlier slots filled and later ones
            ' Nothing.
            ExceptionManager.Publish(ex)
            ReturnValue = False
        End Try

        Return ReturnValue

    End Function
    Public Function CreateDataset(ByRef dsGlossaryLink As DataSet) As Boolean

        Dim ReturnValue As Boolean = True

        Try

            ' A new DataSet always replaces whatever the argument referred to, so a DataSet passed
            ' in is never added to.
            dsGlossaryLink = New DataSet

            'create a table that represents these fields 
            With dsGlossaryLink.Tables.Add("GlossaryLink")
                ' These column names and types must match the names written in ToDataSet and read
                ' in FromDataSet and the bag methods; Type.GetType finds these core types by their
                ' full names.
                Dim dc As DataColumn = .Columns.Add("IDGlossaryLink", Type.GetType("System.Int32"))
                .Columns.Add("GlossaryID", Type.GetType("System.Int32"))
                .Columns.Add("TreeItemID", Type.GetType("System.Int32"))
                .Columns.Add("AltTitle", Type.GetType("System.String"))
                .Columns.Add("Sort", Type.GetType("System.Int32"))
                .Columns.Add("Release", Type.GetType("System.Int32"))
                .Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                .Columns.Add("GlossaryListID", Type.GetType("System.Int32"))
                .Columns.Add("GlossaryTypeID", Type.GetType("System.Int32"))
                .Columns.Add("IsHome", Type.GetType("System.Int32"))
                ' Making IDGlossaryLink the primary key forces ids to be unique and non-null,
                ' which is why ToDataSet fails on duplicate ids.
                .PrimaryKey = New DataColumn() {dc} 'Primary Key
            End With

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ReturnValue = False
        End Try

        Return ReturnValue

    End Function
    
    ' From/To PropertyBag
    Public Function ToPropertyBag(Optional ByRef objGlossaryLink As GlossaryLink = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Try

            Dim pbBag As PropertyBag
            ' If the bag can't be built, this returns Nothing before any value is read;
            ' CreatePropertyBag has already published the error.
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            ' Without an argument, the values come from this object's fields; with one, they come
            ' from that object's property getters and this object is not read.
            If objGlossaryLink Is Nothing Then 'Fill the PropertyBag using object model

                'add the new properties to bag
                pbBag.Properties("IDGlossaryLink").InitializeValues(_IDGlossaryLink)
                pbBag.Properties("GlossaryID").InitializeValues(_GlossaryID)
                pbBag.Properties("TreeItemID").InitializeValues(_TreeItemID)
                pbBag.Properties("AltTitle").InitializeValues(_AltTitle)
                pbBag.Properties("Sort").InitializeValues(_Sort)
                pbBag.Properties("Release").InitializeValues(_Release)
                pbBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                pbBag.Properties("GlossaryListID").InitializeValues(_GlossaryListID)
                pbBag.Properties("GlossaryTypeID").InitializeValues(_GlossaryTypeID)
                pbBag.Properties("IsHome").InitializeValues(_IsHome)
            Else

                'add the new properties to bag
                pbBag.Properties("IDGlossaryLink").InitializeValues(objGlossaryLink.IDGlossaryLink)
                pbBag.Properties("GlossaryID").InitializeValues(objGlossaryLink.GlossaryID)
                pbBag.Properties("TreeItemID").InitializeValues(objGlossaryLink.TreeItemID)
                pbBag.Properties("AltTitle").InitializeValues(objGlossaryLink.AltTitle)
                pbBag.Properties("Sort").InitializeValues(objGlossaryLink.Sort)
                pbBag.Properties("Release").InitializeValues(objGlossaryLink.Release)
                pbBag.Properties("LastUpdated").InitializeValues(objGlossaryLink.LastUpdated)
                pbBag.Properties("GlossaryListID").InitializeValues(objGlossaryLink.GlossaryListID)
                pbBag.Properties("GlossaryTypeID").InitializeValues(objGlossaryLink.GlossaryTypeID)
                pbBag.Properties("IsHome").InitializeValues(objGlossaryLink.IsHome)
            End If

            ' The bag returned is the one CreatePropertyBag assigned through its ByRef argument.
            Return pbBag

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function
    Public Function ToPropertyBag(ByRef dsGlossaryLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Dim pbBag As PropertyBag

        ' A Nothing DataSet returns a bag with specs but no values, using the default property
        ' IDGlossaryLink; DefaultProperty and DisplayProperty are not passed on in this case.
        If dsGlossaryLink Is Nothing Then Return CreatePropertyBag(pbBag)

        Dim ReturnValue As Boolean = True

        Try
            If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim tblToProcess As DataView = New DataView(dsGlossaryLink.Tables(TableIndex))
            ' A RowIndex past the end returns the bag with specs but no values: with two rows,
            ' RowIndex 2 fails the test 2 > 2. A negative index passes the test, Item then throws,
            ' and the method returns Nothing.
            If tblToProcess.Count > RowIndex Then
                Dim dr As DataRowView = tblToProcess.Item(RowIndex)
                ' Cells are passed to the bag unconverted, so a DBNull cell reaches the bag as
                ' DBNull.
                pbBag.Properties("IDGlossaryLink").InitializeValues(dr("IDGlossaryLink"))
                pbBag.Properties("GlossaryID").InitializeValues(dr("GlossaryID"))
                pbBag.Properties("TreeItemID").InitializeValues(dr("TreeItemID"))
                pbBag.Properties("AltTitle").InitializeValues(dr("AltTitle"))
                pbBag.Properties("Sort").InitializeValues(dr("Sort"))
                pbBag.Properties("Release").InitializeValues(dr("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                pbBag.Properties("GlossaryListID").InitializeValues(dr("GlossaryListID"))
                pbBag.Properties("GlossaryTypeID").InitializeValues(dr("GlossaryTypeID"))
                pbBag.Properties("IsHome").InitializeValues(dr("IsHome"))
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try

        Return pbBag

    End Function
    Public Function ToPreviewBag(ByRef dsGlossaryLink As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Dim pbBag As PropertyBag

        ' For a Nothing DataSet this falls back to CreatePropertyBag, so that bag is not set
        ' read-only the way a preview bag is.
        If dsGlossaryLink Is Nothing Then Return CreatePropertyBag(pbBag)

        Dim ReturnValue As Boolean = True

        Try
            ' The bag comes from CreatePreviewBag with IsReadOnly True, so the filled bag is
            ' read-only; apart from that, this matches the DataSet overload of ToPropertyBag,
            ' including its RowIndex rules.
            If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim tblToProcess As DataView = New DataView(dsGlossaryLink.Tables(TableIndex))
            If tblToProcess.Count > RowIndex Then
                Dim dr As DataRowView = tblToProcess.Item(RowIndex)
                pbBag.Properties("IDGlossaryLink").InitializeValues(dr("IDGlossaryLink"))
                pbBag.Properties("GlossaryID").InitializeValues(dr("GlossaryID"))
                pbBag.Properties("TreeItemID").InitializeValues(dr("TreeItemID"))
                pbBag.Properties("AltTitle").InitializeValues(dr("AltTitle"))
                pbBag.Properties("Sort").InitializeValues(dr("Sort"))
                pbBag.Properties("Release").InitializeValues(dr("Release"))
                pbBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                pbBag.Properties("GlossaryListID").InitializeValues(dr("GlossaryListID"))
                pbBag.Properties("GlossaryTypeID").InitializeValues(dr("GlossaryTypeID"))
                pbBag.Properties("IsHome").InitializeValues(dr("IsHome"))
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try

        Return pbBag

    End Function
    Public Function ToPreviewBags(ByRef dsGlossaryLink As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

        Dim returnHash As New Hashtable

        ' The results differ by case: an empty Hashtable for a Nothing DataSet, Nothing if a
        ' preview bag can't be built partway through, and an empty Hashtable if any row throws,
        ' discarding rows already added.
        If dsGlossaryLink Is Nothing Then Return returnHash

        Try
            Dim tblToProcess As DataView = New DataView(dsGlossaryLink.Tables(TableIndex))
            With tblToProcess
                Dim dr As DataRowView
                Dim pbBag As PropertyBag
                ' Each row gets its own bag, which becomes a key of the result; its value is
                ' either the row's id or an entry taken from aHash.
                For Each dr In tblToProcess 'Process all rows not just a single row
                    'Must recreate the PropertyBag during each loop otherwise values are over written
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbBag.Properties("IDGlossaryLink").InitializeValues(dr("IDGlossaryLink"))
                    pbBag.Properties("GlossaryID").InitializeValues(dr("GlossaryID"))
                    pbBag.Properties("TreeItemID").InitializeValues(dr("TreeItemID"))
                    pbBag.Properties("AltTitle").InitializeValues(dr("AltTitle"))
                    pbBag.Properties("Sort").InitializeValues(dr("Sort"))
                    pbBag.Properties("Release").InitializeValues(dr("Release"))
                    pbBag.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                    pbBag.Properties("GlossaryListID").InitializeValues(dr("GlossaryListID"))
                    pbBag.Properties("GlossaryTypeID").InitializeValues(dr("GlossaryTypeID"))
                    pbBag.Properties("IsHome").InitializeValues(dr("IsHome"))
                    ' The id is turned into text for the lookup, so aHash must be keyed by
                    ' strings: a row with id 5 looks up "5". Example: with ids 5 and 7 and only
                    ' "5" in aHash, one bag maps to that entry's value and the other maps to the
                    ' id 7 itself.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(dr("IDGlossaryLink"), String)) Then
                        returnHash.Add(pbBag, aHash.Items(CType(dr("IDGlossaryLink"), String)).value)
                    Else
                        ' The boxed id from the row is stored as the value, not its string form.
                        returnHash.Add(pbBag, dr("IDGlossaryLink")) 'Add to return hashtable
                    End If
                Next 'End datarow loop
            End With

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            returnHash = New Hashtable
        End Try

        Return returnHash

    End Function
    Public Function FromPropertyBag(ByRef pbGlossaryLink As PropertyBag, Optional ByRef objGlossaryLink As GlossaryLink = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

        ' A Nothing bag returns False and creates nothing.
        If pbGlossaryLink Is Nothing Then Return False
        Dim ReturnValue As Boolean = True

        Try

            ' With CreateIfNothing set and no object supplied, a new GlossaryLink is created and
            ' handed back through the ByRef argument, so the values go into it rather than into
            ' this object.
            If CreateIfNothing And objGlossaryLink Is Nothing Then objGlossaryLink = New GlossaryLink

            ' Filling this object writes the fields directly, skipping PropertyChange, the dirty
            ' flag and Validate.
            If objGlossaryLink Is Nothing Then 'Fill object model from the bag
                _IDGlossaryLink = CType(pbGlossaryLink.Properties("IDGlossaryLink").Value, Integer)
                ' Four of the id fields are read through RawValue.ToInt32, and the rest are
                ' converted from Value with CType; a conversion that throws leaves the fields
                ' assigned before it changed and returns False.
                _GlossaryID = pbGlossaryLink.Properties("GlossaryID").RawValue.ToInt32
                _TreeItemID = pbGlossaryLink.Properties("TreeItemID").RawValue.ToInt32
                _AltTitle = CType(pbGlossaryLink.Properties("AltTitle").Value, String)
                _Sort = CType(pbGlossaryLink.Properties("Sort").Value, Integer)
                _Release = CType(pbGlossaryLink.Properties("Release").Value, Integer)
                _LastUpdated = CType(pbGlossaryLink.Properties("LastUpdated").Value, DateTime)
                _GlossaryListID = pbGlossaryLink.Properties("GlossaryListID").RawValue.ToInt32
                _GlossaryTypeID = pbGlossaryLink.Properties("GlossaryTypeID").RawValue.ToInt32
                _IsHome = CType(pbGlossaryLink.Properties("IsHome").Value, Integer)
            Else 'Fill object collection from the bag
                ' Filling another object goes through its setters in this field order, so each
                ' value that differs raises PropertyChange on it, marks it dirty and runs
                ' Validate; equal values are skipped.
                objGlossaryLink.IDGlossaryLink = CType(pbGlossaryLink.Properties("IDGlossaryLink").Value, Integer)
                objGlossaryLink.GlossaryID = pbGlossaryLink.Properties("GlossaryID").RawValue.ToInt32
                objGlossaryLink.TreeItemID = pbGlossaryLink.Properties("TreeItemID").RawValue.ToInt32
                objGlossaryLink.AltTitle = CType(pbGlossaryLink.Properties("AltTitle").Value, String)
                objGlossaryLink.Sort = CType(pbGlossaryLink.Properties("Sort").Value, Integer)
                objGlossaryLink.Release = CType(pbGlossaryLink.Properties("Release").Value, Integer)
                objGlossaryLink.LastUpdated = CType(pbGlossaryLink.Properties("LastUpdated").Value, DateTime)
                objGlossaryLink.GlossaryListID = pbGlossaryLink.Properties("GlossaryListID").RawValue.ToInt32
                objGlossaryLink.GlossaryTypeID = pbGlossaryLink.Properties("GlossaryTypeID").RawValue.ToInt32
                objGlossaryLink.IsHome = CType(pbGlossaryLink.Properties("IsHome").Value, Integer)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ReturnValue = False
        End Try

        Return ReturnValue

    End Function

    ' Collection of the standard property descriptions
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Try

            'start the process of create the property bag
            pbBag = New PropertyBag()

            'add the new properties to bag
            With pbBag

                ' Spec names must match the keys added in LoadProperties, because title, category
                ' and description are looked up there by the same name; they must also match the
                ' names the To...Bag methods fill and FromPropertyBag reads.
                Dim aSpec As PropertySpec = New PropertySpec("IDGlossaryLink", Properties("IDGlossaryLink").Title, GetType(System.Int32), Properties("IDGlossaryLink").Category, Properties("IDGlossaryLink").Description)
                ' Only the id spec is marked read-only, and this builder never sets the bag itself
                ' read-only, so every other value stays editable.
                aSpec.IsReadOnly() = True

                'Add bag references
                .DisplayProperty = DisplayProperty
                ' When no DefaultProperty is given, the id becomes the default; DisplayProperty is
                ' stored as given, even when it is Nothing.
                If DefaultProperty Is Nothing Then
                    .DefaultProperty = "IDGlossaryLink"
                Else
                    .DefaultProperty = DefaultProperty
                End If

                .Properties.Add(aSpec)
                aSpec = New PropertySpec("GlossaryID", Properties("GlossaryID").Title, GetType(System.Int32), Properties("GlossaryID").Category, Properties("GlossaryID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("TreeItemID", Properties("TreeItemID").Title, GetType(System.Int32), Properties("TreeItemID").Category, Properties("TreeItemID").Description)
                .Properties.Add(aSpec)
                ' AltTitle is the only field built as a PropertyTextSpec, with an extra True
                ' argument; all the others are plain PropertySpecs typed Int32, String or
                ' DateTime.
                aSpec = New PropertyTextSpec("AltTitle", Properties("AltTitle").Title, GetType(System.String), Properties("AltTitle").Category, Properties("AltTitle").Description, True)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("GlossaryListID", Properties("GlossaryListID").Title, GetType(System.Int32), Properties("GlossaryListID").Category, Properties("GlossaryListID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("GlossaryTypeID", Properties("GlossaryTypeID").Title, GetType(System.Int32), Properties("GlossaryTypeID").Category, Properties("GlossaryTypeID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("IsHome", Properties("IsHome").Title, GetType(System.Int32), Properties("IsHome").Category, Properties("IsHome").Description)
                .Properties.Add(aSpec)

            End With

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' On any failure, the ByRef bag is cleared and Nothing is returned, which the callers
            ' test for.
            pbBag = Nothing
        End Try

        Return pbBag

    End Function
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

        Try

            'start the process of create the property bag
            pbBag = New PropertyBag()

            'add the new properties to bag
            With pbBag

                ' Builds the same ten specs in the same order as CreatePropertyBag; the only
                ' difference is the bag-wide read-only setting at the end.
                Dim aSpec As PropertySpec = New PropertySpec("IDGlossaryLink", Properties("IDGlossaryLink").Title, GetType(System.Int32), Properties("IDGlossaryLink").Category, Properties("IDGlossaryLink").Description)
                aSpec.IsReadOnly() = True

                'Add bag references
                .DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    .DefaultProperty = "IDGlossaryLink"
                Else
                    .DefaultProperty = DefaultProperty
                End If

                .Properties.Add(aSpec)
                aSpec = New PropertySpec("GlossaryID", Properties("GlossaryID").Title, GetType(System.Int32), Properties("GlossaryID").Category, Properties("GlossaryID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("TreeItemID", Properties("TreeItemID").Title, GetType(System.Int32), Properties("TreeItemID").Category, Properties("TreeItemID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertyTextSpec("AltTitle", Properties("AltTitle").Title, GetType(System.String), Properties("AltTitle").Category, Properties("AltTitle").Description, True)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(System.Int32), Properties("Sort").Category, Properties("Sort").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("GlossaryListID", Properties("GlossaryListID").Title, GetType(System.Int32), Properties("GlossaryListID").Category, Properties("GlossaryListID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("GlossaryTypeID", Properties("GlossaryTypeID").Title, GetType(System.Int32), Properties("GlossaryTypeID").Category, Properties("GlossaryTypeID").Description)
                .Properties.Add(aSpec)
                aSpec = New PropertySpec("IsHome", Properties("IsHome").Title, GetType(System.Int32), Properties("IsHome").Category, Properties("IsHome").Description)
                .Properties.Add(aSpec)
                ' Applied after all specs are added; it defaults to True, and every caller in this
                ' class passes True.
                .IsReadOnly = IsReadOnly

            End With

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            pbBag = Nothing
        End Try

        Return pbBag

    End Function

    ' Collection of property descriptions
    Protected Overrides Sub LoadProperties()

        ' Registers one definition per field, under the names the bag builders look up.
        ' IDGlossaryLink, GlossaryID, GlossaryListID and GlossaryTypeID get only a name; the other
        ' six also pass three texts, such as Folder, a sentence and General Information for
        ' TreeItemID.
        Properties.Add("IDGlossaryLink", New PropertyDefinition("IDGlossaryLink"))
        Properties.Add("GlossaryID", New PropertyDefinition("GlossaryID"))
        Properties.Add("TreeItemID", New PropertyDefinition("TreeItemID", "Folder", "The folder this link is associated with", "General Information"))
        Properties.Add("AltTitle", New PropertyDefinition("AltTitle", "Title", "The title to use for this specific instance", "Override Information"))
        Properties.Add("Sort", New PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
        Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
        Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        Properties.Add("GlossaryListID", New PropertyDefinition("GlossaryListID"))
        Properties.Add("GlossaryTypeID", New PropertyDefinition("GlossaryTypeID"))
        Properties.Add("IsHome", New PropertyDefinition("IsHome", "Is Home", "The defualt location for the item", "General Information"))

    End Sub

#Region "Start of CodeSmith generated code"

    ''' <summary>
    ''' Reporting Object means the Convert class calls the IConvertible methods below when asked to
    ''' convert this object, and nearly all of them convert the id.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode

        Return TypeCode.Object

    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean

        ' Only a positive id converts to True; 0 and negative ids give False.
        If _IDGlossaryLink > 0 Then Return True
        Return False

    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte

        ' Convert.ToByte throws OverflowException for ids outside 0 to 255, such as 300; the other
        ' narrowing conversions below fail the same way outside their own ranges.
        Return Convert.ToByte(_IDGlossaryLink)

    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar

        ' Turns the id into the character with that code, so 65 gives "A"; ids below 0 or above
        ' 65535 throw OverflowException.
        Return Convert.ToChar(_IDGlossaryLink)

    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime

        ' This is the one conversion that does not use the id: it returns LastUpdated.
        Return _LastUpdated

    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal

        ' Every Int32 fits a Decimal exactly, so this never loses digits.
        Return Convert.ToDecimal(_IDGlossaryLink)

    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble

        Return Convert.ToDouble(_IDGlossaryLink)

    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16

        Return Convert.ToInt16(_IDGlossaryLink)

    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32

        ' Returns the id as it is, with no conversion and no range check.
        Return _IDGlossaryLink

    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64

        Return Convert.ToInt64(_IDGlossaryLink)

    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte

        Return Convert.ToSByte(_IDGlossaryLink)

    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle

        ' A Single holds integers exactly only up to 16777216, so larger ids may come back
        ' rounded.
        Return Convert.ToSingle(_IDGlossaryLink)

    End Function

    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString

        ' The provider is not used; id 42 gives "42", the same text as the parameterless ToString.
        Return Convert.ToString(_IDGlossaryLink)

    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType

        ' The provider is not used. The id is changed to the requested type, so asking for String
        ' gives its text, while a type the id cannot convert to throws.
        Return Convert.ChangeType(_IDGlossaryLink, conversionType)

    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16

        ' The unsigned conversions throw OverflowException for any negative id; zero and positive
        ' ids convert unchanged up to each type's maximum.
        Return Convert.ToUInt16(_IDGlossaryLink)

    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32

        Return Convert.ToUInt32(_IDGlossaryLink)

    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64

        Return Convert.ToUInt64(_IDGlossaryLink)

    End Function

#End Region

End Class

End Namespace
