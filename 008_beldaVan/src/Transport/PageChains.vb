' Maps a page-chain record between its nine private fields, ADO.NET DataSets and PropertyBag
' structures used for editing and previewing. Property setters route each change through the base
' PropertyChange, mark the object dirty and revalidate. The constructors, Fill and the instance
' branches of FromDataSet and FromPropertyBag write the fields directly instead. CreateDataset
' defines the table schema, CreatePropertyBag and CreatePreviewBag define the bag schema, and both
' bag builders read labels from the Properties entries that LoadProperties registers. The
' IConvertible members expose the record id, except ToDateTime, which returns LastUpdated.
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    ''' <summary>
    ''' Serializes as an XML element named PageChains, with each property except ID written as an
    ''' attribute. ID is hidden from XML and from property grids because IDPageChains exposes the
    ''' same value. The constructors pass the same name to the base class that CreateDataset uses
    ''' for its table.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRootAttribute("PageChains")> _
    Public Class PageChains
        Inherits Base
        Implements IConvertible

#Region " Private Members "
        ''' <summary>
        ''' Backing store for both ID and IDPageChains. Equals compares only this value, ToString
        ''' returns it, and every IConvertible method except GetTypeCode and ToDateTime converts it.
        ''' </summary>
        Private _IDPageChains As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' Starts at a fixed literal, so a new, unfilled record has a predictable creation date;
        ''' only LastUpdated takes the clock.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        Private _Title As String = ""
        Private _AuthorizedRoles As String = ""
        ''' <summary>
        ''' Held as an Integer and copied unchanged through the constructor, DataSet and bag paths,
        ''' so any integer value round-trips; nothing here restricts it to 0 or 1.
        ''' </summary>
        Private _IsAuto As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Read from the clock when the instance is constructed. Fill, the full constructor and
        ''' FromDataSet overwrite it with loaded data.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _PortalID As Integer = 0
#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Performs no checks: it sets _Valid to True unconditionally, so every constructor, every
        ''' Fill and every accepted setter call leaves the object marked valid. Any real rule added
        ''' here runs at all of those points.
        ''' </summary>
        Public Overloads Overrides Sub Validate()

            _Valid = True

        End Sub

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Fields keep their declared defaults, such as id 0 and empty strings, until a setter,
        ''' Fill or a From method loads data.
        ''' </summary>
        Public Sub New()
            MyBase.New("PageChains")
            Validate()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor, but it also hands the cache manager to the base
        ''' Cache property before validation.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("PageChains")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns all nine fields directly rather than through the properties, so no
        ''' PropertyChange notification fires and _IsDirty is not set on this path.
        ''' </summary>
        Public Sub New(ByVal IDPageChains As Integer, _
                       ByVal CreatedByUsersID As Integer, _
                       ByVal CreatedDate As DateTime, _
                       ByVal Title As String, _
                       ByVal AuthorizedRoles As String, _
                       ByVal IsAuto As Integer, _
                       ByVal Release As Integer, _
                       ByVal LastUpdated As DateTime, _
                       ByVal PortalID As Integer)
            MyBase.New("PageChains")
            _IDPageChains = IDPageChains
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _AuthorizedRoles = AuthorizedRoles
            _IsAuto = IsAuto
            _Release = Release
            _LastUpdated = LastUpdated
            _PortalID = PortalID
            Validate()
        End Sub

        ''' <summary>
        ''' Reloads every field on an existing instance; FromDataSet uses it to populate each array
        ''' element. Like the full constructor it bypasses PropertyChange and leaves _IsDirty alone,
        ''' so filling does not by itself mark the object dirty.
        ''' </summary>
        Public Sub Fill(ByVal IDPageChains As Integer, _
                       ByVal CreatedByUsersID As Integer, _
                       ByVal CreatedDate As DateTime, _
                       ByVal Title As String, _
                       ByVal AuthorizedRoles As String, _
                       ByVal IsAuto As Integer, _
                       ByVal Release As Integer, _
                       ByVal LastUpdated As DateTime, _
                       ByVal PortalID As Integer)
            _IDPageChains = IDPageChains
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _Title = Title
            _AuthorizedRoles = AuthorizedRoles
            _IsAuto = IsAuto
            _Release = Release
            _LastUpdated = LastUpdated
            _PortalID = PortalID
            Validate()
        End Sub
#End Region

#Region " Public "

        ''' <summary>
        ''' Returns only the id as text. For example, id 42 gives "42", so two records with the same
        ''' id print identically whatever their titles.
        ''' </summary>
        Overloads Overrides Function ToString() As String
            Return _IDPageChains.ToString
        End Function

        ''' <summary>
        ''' Identity rests on the id alone: two instances with id 7 are equal even if every other
        ''' field differs.
        ''' </summary>
        Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

            ' The GetType comparison requires the exact same runtime type, so a subclass instance
            ' never equals a PageChains instance even with the same id. A Nothing argument returns
            ' False before any cast.
            If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
                Return False
            Else
                Return CType(obj, PageChains).IDPageChains = IDPageChains
            End If

        End Function
#End Region

#Region "Properties"

        ''' <summary>
        ''' The single place where id changes are applied. IDPageChains delegates here, so
        ''' notification, dirty marking and revalidation happen once, whichever name a caller uses.
        ''' </summary>
        <System.ComponentModel.BrowsableAttribute(False)> _
        <Xml.Serialization.XmlIgnore()> _
        Overrides Property ID() As Integer
            Get
                Return _IDPageChains
            End Get
            Set(ByVal Value As Integer)

                ' Assigning the current value does nothing: no notification is sent and the record
                ' is not marked dirty. Every setter below follows the same rule.
                If Value <> _IDPageChains Then
                    Dim cancel As Boolean = False
                    ' Sends the new and old values to the base before anything changes. The
                    ' assignment below happens only if cancel is still False afterwards, so a
                    ' listener can veto the edit.
                    PropertyChange(Me, "IDPageChains", Value, _IDPageChains, cancel)
                    If Not cancel Then
                        ' The dirty flag is raised only for accepted changes, and before the field
                        ' is written; the other setters repeat this order.
                        _IsDirty = True
                        _IDPageChains = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        ''' <summary>
        ''' Serialized as the id attribute. Its setter forwards to ID, so XML deserialization and
        ''' direct assignment take the same notified path.
        ''' </summary>
        <Xml.Serialization.XmlAttribute("IDPageChains"), System.ComponentModel.DescriptionAttribute("The unique id assigned to the record")> Property IDPageChains() As Integer
            Get
                Return _IDPageChains
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property
        <Xml.Serialization.XmlAttribute("CreatedByUsersID"), System.ComponentModel.DescriptionAttribute("")> Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)

                If Value <> _CreatedByUsersID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("CreatedDate"), System.ComponentModel.DescriptionAttribute("")> Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)

                If Value <> _CreatedDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.DescriptionAttribute("")> Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)

                ' For strings, VB's <> treats Nothing and "" as equal, so assigning Nothing to an
                ' empty Title is ignored rather than recorded as a change. AuthorizedRoles behaves
                ' the same way.
                If Value <> _Title Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("AuthorizedRoles"), System.ComponentModel.DescriptionAttribute("")> Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal Value As String)

                If Value <> _AuthorizedRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AuthorizedRoles = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("IsAuto"), System.ComponentModel.DescriptionAttribute("")> Property IsAuto() As Integer
            Get
                Return _IsAuto
            End Get
            Set(ByVal Value As Integer)

                If Value <> _IsAuto Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IsAuto", Value, _IsAuto, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IsAuto = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.DescriptionAttribute("")> Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)

                If Value <> _Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.DescriptionAttribute("The last time the record was updated")> Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)

                ' Nothing else in the class updates this value on edits; it changes only when
                ' assigned here or when loaded from data.
                If Value <> _LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
        <Xml.Serialization.XmlAttribute("PortalID"), System.ComponentModel.DescriptionAttribute("")> Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)

                If Value <> _PortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If

            End Set
        End Property
#End Region

#Region " Dataset Handler "

        ''' <summary>
        ''' With no array, the result holds one row built from this instance's fields. With an
        ''' array, it holds one row per element and this instance's own fields are ignored. An empty
        ''' but non-Nothing array gives a PageChains table with columns and no rows.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objPageChains() As PageChains = Nothing) As System.Data.DataSet
            '''' 
            '''' Utility method to generate a dataset from the object instance
            ''''
            Try

                Dim Ds As DataSet, Dr As DataRow, oPageChains As PageChains
                ' CreateDataset builds the schema through its ByRef argument. If it returns False,
                ' this method falls through to the final Return Nothing.
                If CreateDataset(Ds) Then
                    If objPageChains Is Nothing Then
                        Dr = Ds.Tables("PageChains").NewRow
                        Dr("IDPageChains") = _IDPageChains
                        Dr("CreatedByUsersID") = _CreatedByUsersID
                        Dr("CreatedDate") = _CreatedDate
                        Dr("Title") = _Title
                        Dr("AuthorizedRoles") = _AuthorizedRoles
                        Dr("IsAuto") = _IsAuto
                        Dr("Release") = _Release
                        Dr("LastUpdated") = _LastUpdated
                        Dr("PortalID") = _PortalID

                        Ds.Tables("PageChains").Rows.Add(Dr)
                    Else
                        ' Elements are read through their properties, with ID feeding the key
                        ' column. Because CreateDataset makes IDPageChains the primary key, two
                        ' elements with the same id make Rows.Add raise a ConstraintException,
                        ' which lands in the Catch and yields Nothing. A Nothing element fails the
                        ' same way.
                        For Each oPageChains In objPageChains
                            Dr = Ds.Tables("PageChains").NewRow
                            Dr("IDPageChains") = oPageChains.ID
                            Dr("CreatedByUsersID") = oPageChains.CreatedByUsersID
                            Dr("CreatedDate") = oPageChains.CreatedDate
                            Dr("Title") = oPageChains.Title
                            Dr("AuthorizedRoles") = oPageChains.AuthorizedRoles
                            Dr("IsAuto") = oPageChains.IsAuto
                            Dr("Release") = oPageChains.Release
                            Dr("LastUpdated") = oPageChains.LastUpdated
                            Dr("PortalID") = oPageChains.PortalID

                            Ds.Tables("PageChains").Rows.Add(Dr)
                        Next
                    End If

                    Return Ds
                End If

            Catch ex As System.Exception
                ' An error is either handed to the base RaiseError or, when ThrowErrors is off,
                ' published through ExceptionManager and swallowed. The same pattern closes every
                ' DataSet and bag method in this class.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached whenever the Try block did not return a DataSet, so callers must check for
            ' Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Works in two modes. With no array, the first row of the chosen table loads this
        ''' instance's fields. With an array argument, even an empty one, the array is replaced by
        ''' one sized to the row count and filled with new PageChains objects. Returns False for a
        ''' missing DataSet, an empty table or any error.
        ''' </summary>
        Public Function FromDataSet(ByRef dsPageChains As DataSet, Optional ByRef objPageChains() As PageChains = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            If dsPageChains Is Nothing Then Return False
            Dim blnRetVal As Boolean = True

            Try
                ' TableIndex picks the table by position, defaulting to the first. An index past
                ' the last table throws, and the Catch makes the method return False.
                Dim v As New DataView(dsPageChains.Tables(TableIndex))
                '''' 
                '''' Walk each row in the dataview and return either the first record
                '''' found or an array representing all the rows
                ''''
                If v.Count > 0 Then
                    Dim ctr As Integer = 0
                    ' Only row 0 is read in this branch; further rows are ignored. Fields are
                    ' written directly, so PropertyChange is not raised and the dirty flag is
                    ' untouched.
                    If objPageChains Is Nothing Then
                        Dim Row As DataRowView = v.Item(0)
                        ' CType raises InvalidCastException on a DBNull cell, so every column must
                        ' hold a value. The exception is handled below, and the method returns
                        ' False.
                        _IDPageChains = CType(Row("IDPageChains"), Integer)
                        _CreatedByUsersID = CType(Row("CreatedByUsersID"), Integer)
                        _CreatedDate = CType(Row("CreatedDate"), DateTime)
                        _Title = CType(Row("Title"), String)
                        _AuthorizedRoles = CType(Row("AuthorizedRoles"), String)
                        _IsAuto = CType(Row("IsAuto"), Integer)
                        _Release = CType(Row("Release"), Integer)
                        _LastUpdated = CType(Row("LastUpdated"), DateTime)
                        _PortalID = CType(Row("PortalID"), Integer)
                    Else
                        ' ReDim discards whatever the caller passed and makes exactly v.Count
                        ' slots. With three rows the upper bound is 2, and ctr walks 0, 1, 2.
                        ' Because the parameter is ByRef, the caller's variable receives the new
                        ' array.
                        ReDim objPageChains(v.Count - 1)
                        Dim Row As DataRowView
                        ' Iterates in DataView order, which follows the table's row order because
                        ' no sort or filter is set.
                        For Each Row In v
                            objPageChains(ctr) = New PageChains
                            objPageChains(ctr).Fill(CType(Row("IDPageChains"), Integer), CType(Row("CreatedByUsersID"), Integer), CType(Row("CreatedDate"), DateTime), CType(Row("Title"), String), CType(Row("AuthorizedRoles"), String), CType(Row("IsAuto"), Integer), CType(Row("Release"), Integer), CType(Row("LastUpdated"), DateTime), CType(Row("PortalID"), Integer))
                            ctr += 1
                        Next
                    End If

                Else
                    ' An empty table clears the caller's array reference as well as returning
                    ' False, and this instance is left unchanged.
                    objPageChains = Nothing
                    blnRetVal = False
                End If

            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

            Return blnRetVal

        End Function

        ''' <summary>
        ''' Always replaces dsPageChains with a new DataSet rather than adding to one passed in. The
        ''' column names and types here must match the strings that ToDataSet, FromDataSet and the
        ''' bag methods use to look up cells.
        ''' </summary>
        Public Function CreateDataset(ByRef dsPageChains As DataSet) As Boolean
            '''' 
            '''' Utility method used by ToDataset(...) above to create a dataset 
            '''' This method sets up the structure for the dataset if no record is passed in
            ''''
            Dim blnRetVal As Boolean = True

            Try
                dsPageChains = New DataSet
                ' Named so that the Tables("PageChains") lookups in ToDataSet find it.
                Dim dtPageChains As DataTable = dsPageChains.Tables.Add("PageChains")
                Dim col As DataColumn = dtPageChains.Columns.Add("IDPageChains", System.Type.GetType("System.Int32"))
                dtPageChains.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                dtPageChains.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                dtPageChains.Columns.Add("Title", System.Type.GetType("System.String"))
                dtPageChains.Columns.Add("AuthorizedRoles", System.Type.GetType("System.String"))
                dtPageChains.Columns.Add("IsAuto", System.Type.GetType("System.Int32"))
                dtPageChains.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtPageChains.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                dtPageChains.Columns.Add("PortalID", System.Type.GetType("System.Int32"))

                ' Making the id the primary key means the table rejects duplicate or null ids as
                ' rows are added.
                dtPageChains.PrimaryKey = New DataColumn() {col}

            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try

            Return blnRetVal

        End Function

#End Region

#Region " PropertyBag Handler "

        ''' <summary>
        ''' CreatePropertyBag writes the new bag into this function's own return variable through
        ''' its ByRef argument, so the values set below are returned without an explicit Return.
        ''' When objPageChains is supplied its values are used; otherwise this instance's fields
        ''' are.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objPageChains As PageChains = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            '''' 
            '''' Return a property bag representing the passed in object
            ''''
            Try

                ' If the schema cannot be built, Nothing is returned before any value is set.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                If objPageChains Is Nothing Then
                    ToPropertyBag.Properties("IDPageChains").InitializeValues(_IDPageChains)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    ToPropertyBag.Properties("IsAuto").InitializeValues(_IsAuto)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)

                Else
                    ' The other object is only read, through its public properties; it is not
                    ' modified.
                    ToPropertyBag.Properties("IDPageChains").InitializeValues(objPageChains.IDPageChains)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objPageChains.CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objPageChains.CreatedDate)
                    ToPropertyBag.Properties("Title").InitializeValues(objPageChains.Title)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objPageChains.AuthorizedRoles)
                    ToPropertyBag.Properties("IsAuto").InitializeValues(objPageChains.IsAuto)
                    ToPropertyBag.Properties("Release").InitializeValues(objPageChains.Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objPageChains.LastUpdated)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objPageChains.PortalID)

                End If

            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Reads one row of a DataSet instead of an object. A Nothing DataSet still returns a bag
        ''' with the full schema and no values, because CreatePropertyBag is called with a throwaway
        ''' Nothing argument.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsPageChains As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            '''' 
            '''' Return a property bag representing a dataview, with an optional row index
            ''''
            If dsPageChains Is Nothing Then Return CreatePropertyBag(Nothing)

            Dim blnRetVal As Boolean = True

            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                Dim v As New DataView(dsPageChains.Tables(TableIndex))
                ' RowIndex is zero-based. With two rows, RowIndex 2 skips this block and returns
                ' the schema-only bag rather than an error. A negative index passes this test,
                ' fails in v.Item, and the Catch returns Nothing.
                If v.Count > RowIndex Then
                    Dim Row As DataRowView = v.Item(RowIndex)
                    ' Raw cell values, DBNull included, go into the bag without conversion, unlike
                    ' the typed reads in FromDataSet.
                    ToPropertyBag.Properties("IDPageChains").InitializeValues(Row("IDPageChains"))
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(Row("CreatedByUsersID"))
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(Row("CreatedDate"))
                    ToPropertyBag.Properties("Title").InitializeValues(Row("Title"))
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(Row("AuthorizedRoles"))
                    ToPropertyBag.Properties("IsAuto").InitializeValues(Row("IsAuto"))
                    ToPropertyBag.Properties("Release").InitializeValues(Row("Release"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(Row("LastUpdated"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(Row("PortalID"))

                End If


            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Uses the same row-to-bag mapping as the DataSet overload of ToPropertyBag. The bag comes
        ''' from CreatePreviewBag with IsReadOnly True, so the whole bag is flagged read-only.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsPageChains As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            '''' 
            '''' Return a property bag representing a dataview, with an optional row index
            ''''
            If dsPageChains Is Nothing Then Return CreatePreviewBag(Nothing)

            Dim blnRetVal As Boolean = True

            Try
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                Dim v As New DataView(dsPageChains.Tables(TableIndex))
                ' The same bounds rule applies: an out-of-range row leaves a read-only bag with no
                ' values.
                If v.Count > RowIndex Then
                    Dim Row As DataRowView = v.Item(RowIndex)
                    ToPreviewBag.Properties("IDPageChains").InitializeValues(Row("IDPageChains"))
                    ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(Row("CreatedByUsersID"))
                    ToPreviewBag.Properties("CreatedDate").InitializeValues(Row("CreatedDate"))
                    ToPreviewBag.Properties("Title").InitializeValues(Row("Title"))
                    ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(Row("AuthorizedRoles"))
                    ToPreviewBag.Properties("IsAuto").InitializeValues(Row("IsAuto"))
                    ToPreviewBag.Properties("Release").InitializeValues(Row("Release"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(Row("LastUpdated"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(Row("PortalID"))

                End If


            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row. Each Hashtable key is the bag itself, and its
        ''' value is a label: the aHash entry for that id when present, otherwise the row's Title.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsPageChains As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            '''' 
            '''' Generate list bags for all the database data, using the properties specified on the individual
            '''' fields of the object instance for visibility and user names. Returns a hash table of idfield->propertybag
            ''''
            Dim h As New Hashtable
            ' A Nothing DataSet gives an empty table rather than Nothing.
            If dsPageChains Is Nothing Then Return h
            Dim pb As PropertyBag
            Try

                Dim v As New DataView(dsPageChains.Tables(TableIndex))
                '''' Gather all the PageChains
                ''''
                Dim Row As DataRowView
                For Each Row In v
                    ' A new bag is made for every row, so each key is a distinct object. If the
                    ' schema cannot be built, the method returns Nothing rather than an empty
                    ' Hashtable, and any bags already made are dropped.
                    If Me.CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pb.Properties("IDPageChains").InitializeValues(Row("IDPageChains"))
                    pb.Properties("CreatedByUsersID").InitializeValues(Row("CreatedByUsersID"))
                    pb.Properties("CreatedDate").InitializeValues(Row("CreatedDate"))
                    pb.Properties("Title").InitializeValues(Row("Title"))
                    pb.Properties("AuthorizedRoles").InitializeValues(Row("AuthorizedRoles"))
                    pb.Properties("IsAuto").InitializeValues(Row("IsAuto"))
                    pb.Properties("Release").InitializeValues(Row("Release"))
                    pb.Properties("LastUpdated").InitializeValues(Row("LastUpdated"))
                    pb.Properties("PortalID").InitializeValues(Row("PortalID"))

                    ' aHash is keyed by the id converted to text, so id 12 looks up "12". The
                    ' value of the stored item becomes the label.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(Row("IDPageChains"), String)) Then
                        h.Add(pb, aHash.item(CType(Row("IDPageChains"), String)).value)
                    Else
                        ' Without aHash, or when the id is absent from it, the raw Title cell
                        ' becomes the label.
                        h.Add(pb, Row("Title"))
                    End If
                Next

            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any failure discards the partial results and returns an empty table.
                h = New Hashtable
            End Try
            Return h

        End Function

        ''' <summary>
        ''' Has three possible targets. With CreateIfNothing True and no object, a new PageChains is
        ''' created and returned through the ByRef argument. With an object, that object's
        ''' properties are set. Otherwise this instance's fields are written.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbPageChains As PropertyBag, Optional ByRef objPageChains As PageChains = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            '''' 
            '''' Fill in either a the instance properties or a passed in object using supplied
            '''' property bag data
            ''''
            If pbPageChains Is Nothing Then Return False

            Dim blnRetVal As Boolean = True

            Try
                ' After this line objPageChains is non-Nothing whenever CreateIfNothing was True,
                ' so the instance branch is skipped and this object stays unchanged.
                If CreateIfNothing And (objPageChains Is Nothing) Then objPageChains = New PageChains
                ' Direct field writes: this path raises no PropertyChange, sets no dirty flag and
                ' does not call Validate.
                If objPageChains Is Nothing Then
                    _IDPageChains = CInt(pbPageChains.Properties("IDPageChains").Value)
                    ' CreatedByUsersID and PortalID are read through RawValue.ToInt32, while the
                    ' other integer columns convert Value with CInt.
                    _CreatedByUsersID = CInt(pbPageChains.Properties("CreatedByUsersID").RawValue.ToInt32)
                    _CreatedDate = CType(pbPageChains.Properties("CreatedDate").Value, DateTime)
                    _Title = CType(pbPageChains.Properties("Title").Value, String)
                    _AuthorizedRoles = CType(pbPageChains.Properties("AuthorizedRoles").Value, String)
                    _IsAuto = CInt(pbPageChains.Properties("IsAuto").Value)
                    _Release = CInt(pbPageChains.Properties("Release").Value)
                    _LastUpdated = CType(pbPageChains.Properties("LastUpdated").Value, DateTime)
                    _PortalID = CInt(pbPageChains.Properties("PortalID").RawValue.ToInt32)

                Else
                    ' Assigning through the properties raises PropertyChange for each changed
                    ' value and marks the target dirty. A listener that cancels keeps that one
                    ' property as it was, while the remaining assignments still run.
                    objPageChains.IDPageChains = CInt(pbPageChains.Properties("IDPageChains").Value)
                    objPageChains.CreatedByUsersID = CInt(pbPageChains.Properties("CreatedByUsersID").RawValue.ToInt32)
                    objPageChains.CreatedDate = CType(pbPageChains.Properties("CreatedDate").Value, DateTime)
                    objPageChains.Title = CType(pbPageChains.Properties("Title").Value, String)
                    objPageChains.AuthorizedRoles = CType(pbPageChains.Properties("AuthorizedRoles").Value, String)
                    objPageChains.IsAuto = CInt(pbPageChains.Properties("IsAuto").Value)
                    objPageChains.Release = CInt(pbPageChains.Properties("Release").Value)
                    objPageChains.LastUpdated = CType(pbPageChains.Properties("LastUpdated").Value, DateTime)
                    objPageChains.PortalID = CInt(pbPageChains.Properties("PortalID").RawValue.ToInt32)

                End If

            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

            Return blnRetVal

        End Function

        ''' <summary>
        ''' Builds the editable bag schema with one spec per column, taking titles, categories and
        ''' descriptions from the Properties entries registered under the same names. The bag is
        ''' both assigned to pbBag and returned; on error both are Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim pRet As PropertySpec
                pRet = New PropertySpec("IDPageChains", Properties("IDPageChains").Title, GetType(System.Int32), Properties("IDPageChains").Category, Properties("IDPageChains").Description)
                ' Only the id spec is marked read-only here; the other specs keep their own
                ' defaults.
                pRet.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' Without an explicit DefaultProperty, the id becomes the default. DisplayProperty
                ' is stored as given, including Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDPageChains"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pRet)
                ' CreatedByUsersID, Title and AuthorizedRoles use specialised spec classes, with
                ' their extra constructor arguments passed as literals. The remaining columns use
                ' plain PropertySpec.
                pRet = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(pRet)
                pRet = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(System.String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("IsAuto", Properties("IsAuto").Title, GetType(System.Int32), Properties("IsAuto").Category, Properties("IsAuto").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pRet)

            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Adds the same specs in the same order as CreatePropertyBag. The only difference is that
        ''' the bag's own IsReadOnly flag is set from the argument, which defaults to True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                pbBag = New PropertyBag
                Dim pRet As PropertySpec
                pRet = New PropertySpec("IDPageChains", Properties("IDPageChains").Title, GetType(System.Int32), Properties("IDPageChains").Category, Properties("IDPageChains").Description)
                pRet.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDPageChains"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(pRet)
                pRet = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(pRet)
                pRet = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(System.String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("IsAuto", Properties("IsAuto").Title, GetType(System.Int32), Properties("IsAuto").Category, Properties("IsAuto").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("Release", Properties("Release").Title, GetType(System.Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(pRet)
                pRet = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(pRet)

                ' Set last, after every spec has been added.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region

#Region " Properties Definition "
        ''' <summary>
        ''' Registers one PropertyDefinition per column name. CreatePropertyBag and CreatePreviewBag
        ''' index these keys for Title, Category and Description, so a column added to either bag
        ''' also needs an entry here.
        ''' </summary>
        Protected Overloads Overrides Sub LoadProperties()

            Properties.Add("IDPageChains", New PropertyDefinition("IDPageChains"))
            Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("Title", New PropertyDefinition("Title"))
            Properties.Add("AuthorizedRoles", New PropertyDefinition("AuthorizedRoles"))
            Properties.Add("IsAuto", New PropertyDefinition("IsAuto"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Properties.Add("PortalID", New PropertyDefinition("PortalID"))

        End Sub
#End Region

#Region " Conversion Methods "
        ''' <summary>
        ''' Reports TypeCode.Object; the conversion methods below derive their results from the
        ''' record rather than from a primitive value.
        ''' </summary>
        Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive id, so a new record with id 0, or one with a negative id, gives
        ''' False.
        ''' </summary>
        Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            If _IDPageChains > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 cannot be
        ''' converted. The provider argument is ignored here and in every conversion below.
        ''' </summary>
        Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(_IDPageChains) '' assumes you need to convert an int
        End Function

        ''' <summary>
        ''' Convert.ToChar accepts only 0 to 65535 and returns the character with that code, so id
        ''' 65 yields "A".
        ''' </summary>
        Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(_IDPageChains) '' assumes you need to convert an int
        End Function

        ''' <summary>
        ''' The one conversion not based on the id: it returns the LastUpdated value.
        ''' </summary>
        Function ToDateTime(ByVal provider As IFormatProvider) As DateTime Implements IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDPageChains) '' assumes you need to convert an int
        End Function

        Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDPageChains) '' assumes you need to convert an int
        End Function

        ''' <summary>
        ''' Throws OverflowException for ids outside -32768 to 32767.
        ''' </summary>
        Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(_IDPageChains) '' assuming we want to convert a Small Int
        End Function

        ''' <summary>
        ''' Returns the id with no conversion, so it never fails.
        ''' </summary>
        Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return _IDPageChains
        End Function 'we supply the IDField as the Int

        Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDPageChains) '' assuming we want to convert a Big Int
        End Function

        ''' <summary>
        ''' Accepts only ids from -128 to 127; anything else throws OverflowException.
        ''' </summary>
        Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(_IDPageChains) '' assumes you want to convert a sByte
        End Function

        Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDPageChains) '' Assumes you want to convert a float
        End Function

        ''' <summary>
        ''' Agrees with ToString(), so id 42 gives "42".
        ''' </summary>
        Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(_IDPageChains)
        End Function

        ''' <summary>
        ''' Convert.ChangeType converts the integer id, so a String target gives its text. A target
        ''' type with no conversion from Int32 raises InvalidCastException.
        ''' </summary>
        Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(_IDPageChains, conversionType)
        End Function 'handles all other cases

        ''' <summary>
        ''' Negative ids throw OverflowException here and in the two unsigned conversions that
        ''' follow.
        ''' </summary>
        Function ToUInt16(ByVal provider As IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDPageChains)
        End Function

        Function ToUInt32(ByVal provider As IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDPageChains)
        End Function

        Function ToUInt64(ByVal provider As IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDPageChains)
        End Function


#End Region

    End Class

End Namespace
