' Holds one search-match record of nineteen fields and converts it between several shapes: private
' fields, an XML or binary serializable object, a DataSet table named SearchMatch, and PropertyBag
' grids built from PropertySpec entries. Public setters send each real change through
' PropertyChange and keep the new value only when its flag comes back False, then mark the object
' dirty and call Validate. The constructors, Fill, FromDataSet and the Me path of FromPropertyBag
' write the fields directly and skip that hook. CreateDataset, CreatePropertyBag and
' CreatePreviewBag define the column and spec layouts that the other To and From methods fill by
' literal name, and the bag builders read titles from the names registered in LoadProperties. A
' new field therefore has to be added to every one of these lists. Errors in the conversion
' methods go to RaiseError or ExceptionManager.Publish, depending on ThrowErrors, and the method
' then reports Nothing, False or an empty Hashtable.
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    ''' <summary>
    ''' Serializable allows binary serialization, and XmlRoot names the root element SearchMatch.
    ''' The same word is passed to Base in every constructor and used as the DataSet table name.
    ''' Because the class implements IConvertible, Convert calls such as Convert.ToInt32(obj) go
    ''' through the To methods at the end of the class, and most of those treat the record as its
    ''' ID.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRootAttribute("SearchMatch")> _
        Public Class SearchMatch
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' Record key. It starts at 0, which ToBoolean reports as False. Equals compares only this
        ''' field, and CreateDataset makes its column the table's primary key.
        ''' </summary>
        Private _IDSearchMatch As Integer = 0
        ''' <summary>
        ''' Starts at a fixed date literal rather than DateTime.MinValue, so a freshly built object
        ''' carries that date into ToDataSet rows and property bags until a caller sets it.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        Private _SearchLinkID As Integer = 0
        ''' <summary>
        ''' String fields start as empty text rather than Nothing, so a new object exports empty
        ''' strings into DataSet rows and bags.
        ''' </summary>
        Private _Title As String = ""
        Private _Description As String = ""
        ''' <summary>
        ''' Now is evaluated once per instance when the object is built, so a new object reports its
        ''' construction time here and through ToDateTime until a caller replaces it.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        ''' <summary>
        ''' No initializer, so a new object starts with the Boolean default of False.
        ''' </summary>
        Private _Internal As Boolean
        Private _TabID As Integer = 0
        Private _ElementsID As Integer = 0
        Private _PortalID As Integer = 0
        Private _AppendVars As String = ""
        Private _URL As String = ""
        ''' <summary>
        ''' The names searchType and searchItemID start in lower case and are used in exactly that
        ''' form as XML attribute, DataSet column, PropertyChange and bag names. A case change in
        ''' any one place breaks the lookups in the others.
        ''' </summary>
        Private _searchType As Integer = 0
        Private _searchItemID As Integer = 0
        Private _Validity As Integer = 0
        Private _Sort As Integer = 0
        Private _Release As Integer = 0
        Private _AuthorizedRoles As String = ""
        Private _MatchTypeID As Integer = 0

        ''' <summary>
        ''' Sets the inherited _Valid flag whatever the field values are. The constructors, Fill and
        ''' every accepted setter call this method, so a field check placed here runs after each of
        ''' those changes.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' The name passed to Base matches the XmlRoot and table name. XmlSerializer needs this
        ''' public parameterless constructor, and FromDataSet and FromPropertyBag use it to create
        ''' new items.
        ''' </summary>
        Public Sub New()
            MyBase.New("SearchMatch")
            Validate()
        End Sub

        ''' <summary>
        ''' The cache is stored in the inherited Cache property. Only this constructor sets it; the
        ''' others leave Cache as Base provides it.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("SearchMatch")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Parameter order follows the column order in CreateDataset. Values go straight into the
        ''' fields, with no PropertyChange call and no change to _IsDirty, so a freshly built object
        ''' is not marked dirty.
        ''' </summary>
        Public Sub New(ByVal IDSearchMatch As Integer, ByVal CreatedDate As DateTime, ByVal SearchLinkID As Integer, ByVal Title As String, ByVal Description As String, ByVal LastUpdated As DateTime, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal URL As String, ByVal searchType As Integer, ByVal searchItemID As Integer, ByVal Validity As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal AuthorizedRoles As String, ByVal MatchTypeID As Integer)
            MyBase.New("SearchMatch")
            _IDSearchMatch = IDSearchMatch
            _CreatedDate = CreatedDate
            _SearchLinkID = SearchLinkID
            _Title = Title
            _Description = Description
            _LastUpdated = LastUpdated
            _Internal = Internal
            _TabID = TabID
            _ElementsID = ElementsID
            _PortalID = PortalID
            _AppendVars = AppendVars
            _URL = URL
            _searchType = searchType
            _searchItemID = searchItemID
            _Validity = Validity
            _Sort = Sort
            _Release = Release
            _AuthorizedRoles = AuthorizedRoles
            _MatchTypeID = MatchTypeID
            Validate()
        End Sub

        ''' <summary>
        ''' Reloads an existing instance with the same assignments as the full constructor.
        ''' FromDataSet passes raw DataRowView cells, which are Object values, and Visual Basic
        ''' converts each one to the parameter type at the call. A DBNull cell therefore fails
        ''' there, before any field of this object is written.
        ''' </summary>
        Sub Fill(ByVal IDSearchMatch As Integer, ByVal CreatedDate As DateTime, ByVal SearchLinkID As Integer, ByVal Title As String, ByVal Description As String, ByVal LastUpdated As DateTime, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal AppendVars As String, ByVal URL As String, ByVal searchType As Integer, ByVal searchItemID As Integer, ByVal Validity As Integer, ByVal Sort As Integer, ByVal Release As Integer, ByVal AuthorizedRoles As String, ByVal MatchTypeID As Integer)
            _IDSearchMatch = IDSearchMatch
            _CreatedDate = CreatedDate
            _SearchLinkID = SearchLinkID
            _Title = Title
            _Description = Description
            _LastUpdated = LastUpdated
            _Internal = Internal
            _TabID = TabID
            _ElementsID = ElementsID
            _PortalID = PortalID
            _AppendVars = AppendVars
            _URL = URL
            _searchType = searchType
            _searchItemID = searchItemID
            _Validity = Validity
            _Sort = Sort
            _Release = Release
            _AuthorizedRoles = AuthorizedRoles
            _MatchTypeID = MatchTypeID
            Validate()
        End Sub

        ''' <summary>
        ''' Returns only the key as text, so an object with ID 42 gives "42" whatever its Title is.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDSearchMatch.ToString
        End Function

        ''' <summary>
        ''' Requires the exact runtime type, so an instance of a derived class never equals a
        ''' SearchMatch. Only the keys are compared: two unsaved objects that both still have ID 0
        ''' are equal even when their titles differ.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Test for null and an object of the correct type.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            ' The cast cannot fail because the type test above has already passed.
            Return (CType(obj, SearchMatch).IDSearchMatch = Me.IDSearchMatch)
        End Function

        ''' <summary>
        ''' ID is hidden from the property grid and from XML, so the key appears once in serialized
        ''' output, as the IDSearchMatch attribute. It still holds the shared setter logic that
        ''' IDSearchMatch delegates to.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
            <System.Xml.Serialization.XmlIgnore()> _
            Public Overrides Property ID() As Integer
            Get
                Return _IDSearchMatch
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value returns at once, so it raises no PropertyChange call
                ' and leaves the dirty flag alone. For example, setting ID to 5 when it is already
                ' 5 does nothing. The name passed is "IDSearchMatch", the column name, not "ID".
                ' When PropertyChange leaves bChange False, the field is updated before Validate
                ' runs, so Validate sees the new value.
                If Value <> _IDSearchMatch Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "IDSearchMatch", Value, _IDSearchMatch, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _IDSearchMatch = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The public, XML-visible form of the key. Its setter routes through ID, so both names
        ''' share one change path and one PropertyChange notification.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("IDSearchMatch"), System.ComponentModel.Description("The unique id assigned to the record")> _
            Public Property IDSearchMatch() As Integer
            Get
                Return _IDSearchMatch
            End Get
            Set(ByVal Value As Integer)
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' DateTime inequality compares ticks only and ignores Kind, so a value with the same ticks
        ''' but a different Kind counts as no change and is not stored.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("CreatedDate"), System.ComponentModel.Description("")> _
            Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As DateTime)
                If Value <> _CreatedDate Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "CreatedDate", Value, _CreatedDate, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _CreatedDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same change path as the other setters. FromPropertyBag fills this one from
        ''' RawValue.ToInt32 instead of from Value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("SearchLinkID"), System.ComponentModel.Description("")> _
            Public Property SearchLinkID() As Integer
            Get
                Return _SearchLinkID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SearchLinkID Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "SearchLinkID", Value, _SearchLinkID, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _SearchLinkID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToPreviewBags falls back to the Title cell as the label for a row whose ID has no entry
        ''' in the caller's table.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.Description("")> _
            Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' Visual Basic string comparison treats Nothing and "" as equal, so assigning
                ' Nothing to an empty Title is a no-op and the field keeps its empty text.
                If Value <> _Title Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "Title", Value, _Title, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like Title, this is a string with its own PropertyTextSpec in the edit bag and a
        ''' PropertyRoleSpec in the preview bag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Description"), System.ComponentModel.Description("")> _
            Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                If Value <> _Description Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "Description", Value, _Description, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' No other setter changes this value, so editing Title or URL leaves LastUpdated as it
        ''' was. It is also the value ToDateTime returns.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.Description("The last time the record was updated")> _
            Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                If Value <> _LastUpdated Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Boolean with no initializer, so it starts False. PropertyChange receives the old and
        ''' new values as Booleans.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Internal"), System.ComponentModel.Description("")> _
            Public Property Internal() As Boolean
            Get
                Return _Internal
            End Get
            Set(ByVal Value As Boolean)
                ' Only a real flip from True to False, or back, reaches PropertyChange.
                If Value <> _Internal Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "Internal", Value, _Internal, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _Internal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' TabID, ElementsID, PortalID, searchItemID, SearchLinkID and MatchTypeID are the integer
        ''' fields that FromPropertyBag reads through RawValue.ToInt32. The other integers go
        ''' through Value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("TabID"), System.ComponentModel.Description("")> _
            Public Property TabID() As Integer
            Get
                Return _TabID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _TabID Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "TabID", Value, _TabID, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _TabID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer with the standard change path. No range is enforced, since Validate does not
        ''' look at field values.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("ElementsID"), System.ComponentModel.Description("")> _
            Public Property ElementsID() As Integer
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ElementsID Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "ElementsID", Value, _ElementsID, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _ElementsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer with the standard change path. Its DataSet column is typed System.Int32, like
        ''' the other ID columns.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("PortalID"), System.ComponentModel.Description("")> _
            Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PortalID Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "PortalID", Value, _PortalID, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as one string. The edit bag describes it with a PropertyTextSpec, while the
        ''' preview bag uses a PropertyRoleSpec.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("AppendVars"), System.ComponentModel.Description("")> _
            Public Property AppendVars() As String
            Get
                Return _AppendVars
            End Get
            Set(ByVal Value As String)
                If Value <> _AppendVars Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "AppendVars", Value, _AppendVars, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _AppendVars = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' String with the standard change path. Like AppendVars, it gets a text spec for editing
        ''' and a role spec for preview.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("URL"), System.ComponentModel.Description("")> _
            Public Property URL() As String
            Get
                Return _URL
            End Get
            Set(ByVal Value As String)
                If Value <> _URL Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "URL", Value, _URL, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _URL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Lower-case name, used unchanged in every lookup. FromPropertyBag reads it through Value,
        ''' unlike searchItemID, which goes through RawValue.ToInt32.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("searchType"), System.ComponentModel.Description("")> _
            Public Property searchType() As Integer
            Get
                Return _searchType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _searchType Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "searchType", Value, _searchType, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _searchType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer with the standard change path, read from bags through RawValue.ToInt32.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("searchItemID"), System.ComponentModel.Description("")> _
            Public Property searchItemID() As Integer
            Get
                Return _searchItemID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _searchItemID Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "searchItemID", Value, _searchItemID, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _searchItemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Any Int32 is accepted. No bound is checked here or in Validate.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Validity"), System.ComponentModel.Description("")> _
            Public Property Validity() As Integer
            Get
                Return _Validity
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Validity Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "Validity", Value, _Validity, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _Validity = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer with the standard change path. Nothing in this class orders records by it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Sort"), System.ComponentModel.Description("")> _
            Public Property Sort() As Integer
            Get
                Return _Sort
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Sort Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "Sort", Value, _Sort, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _Sort = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer with the standard change path, mapped to an Int32 column and a plain
        ''' PropertySpec.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.Description("")> _
            Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "Release", Value, _Release, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kept as one string. Both bag builders describe it with a PropertyRoleSpec created with
        ''' True, so editing and preview use the same spec type for this field.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("AuthorizedRoles"), System.ComponentModel.Description("")> _
            Public Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal Value As String)
                If Value <> _AuthorizedRoles Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _AuthorizedRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The last field in every list: XML attributes, DataSet columns, bag specs and
        ''' LoadProperties. New fields are added after it in each list.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("MatchTypeID"), System.ComponentModel.Description("")> _
            Public Property MatchTypeID() As Integer
            Get
                Return _MatchTypeID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _MatchTypeID Then
                    Dim bChange As Boolean
                    PropertyChange(Me, "MatchTypeID", Value, _MatchTypeID, bChange)
                    If Not bChange Then
                        _IsDirty = True
                        _MatchTypeID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Works in two modes. With no array, one row is built from this object's fields. With an
        ''' array, one row is built per element and this object's own values are ignored. For
        ''' example, an array of three objects gives a three-row table, and an empty array gives an
        ''' empty table. Nothing comes back when CreateDataset fails or a row cannot be added.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objSearchMatch() As SearchMatch = Nothing) As DataSet
            Dim dsSearchMatch As DataSet
            Try
                If CreateDataset(dsSearchMatch) Then
                    ' Passing any array, even an empty one, selects the array mode.
                    If objSearchMatch Is Nothing Then
                        Dim drCurrentRow As DataRow
                        drCurrentRow = dsSearchMatch.Tables("SearchMatch").NewRow
                        drCurrentRow.Item("IDSearchMatch") = _IDSearchMatch
                        drCurrentRow.Item("CreatedDate") = _CreatedDate
                        drCurrentRow.Item("SearchLinkID") = _SearchLinkID
                        drCurrentRow.Item("Title") = _Title
                        drCurrentRow.Item("Description") = _Description
                        drCurrentRow.Item("LastUpdated") = _LastUpdated
                        drCurrentRow.Item("Internal") = _Internal
                        drCurrentRow.Item("TabID") = _TabID
                        drCurrentRow.Item("ElementsID") = _ElementsID
                        drCurrentRow.Item("PortalID") = _PortalID
                        drCurrentRow.Item("AppendVars") = _AppendVars
                        drCurrentRow.Item("URL") = _URL
                        drCurrentRow.Item("searchType") = _searchType
                        drCurrentRow.Item("searchItemID") = _searchItemID
                        drCurrentRow.Item("Validity") = _Validity
                        drCurrentRow.Item("Sort") = _Sort
                        drCurrentRow.Item("Release") = _Release
                        drCurrentRow.Item("AuthorizedRoles") = _AuthorizedRoles
                        drCurrentRow.Item("MatchTypeID") = _MatchTypeID
                        ' Rows.Add checks the primary key set in CreateDataset. Here the table is
                        ' empty, so the single row is accepted.
                        dsSearchMatch.Tables("SearchMatch").Rows.Add(drCurrentRow)
                    Else
                        Dim objSearchMatchItem As SearchMatch
                        Dim drCurrentRow As DataRow
                        ' Elements are read through their public properties. A Nothing element
                        ' throws a NullReferenceException, and two elements with the same ID, say
                        ' 5 and 5, make the second Rows.Add throw a ConstraintException. Both
                        ' exceptions end in the catch below.
                        For Each objSearchMatchItem In objSearchMatch
                            drCurrentRow = dsSearchMatch.Tables("SearchMatch").NewRow
                            ' ID returns the same field as IDSearchMatch, so the two names give
                            ' the same value here.
                            drCurrentRow.Item("IDSearchMatch") = objSearchMatchItem.ID
                            drCurrentRow.Item("CreatedDate") = objSearchMatchItem.CreatedDate
                            drCurrentRow.Item("SearchLinkID") = objSearchMatchItem.SearchLinkID
                            drCurrentRow.Item("Title") = objSearchMatchItem.Title
                            drCurrentRow.Item("Description") = objSearchMatchItem.Description
                            drCurrentRow.Item("LastUpdated") = objSearchMatchItem.LastUpdated
                            drCurrentRow.Item("Internal") = objSearchMatchItem.Internal
                            drCurrentRow.Item("TabID") = objSearchMatchItem.TabID
                            drCurrentRow.Item("ElementsID") = objSearchMatchItem.ElementsID
                            drCurrentRow.Item("PortalID") = objSearchMatchItem.PortalID
                            drCurrentRow.Item("AppendVars") = objSearchMatchItem.AppendVars
                            drCurrentRow.Item("URL") = objSearchMatchItem.URL
                            drCurrentRow.Item("searchType") = objSearchMatchItem.searchType
                            drCurrentRow.Item("searchItemID") = objSearchMatchItem.searchItemID
                            drCurrentRow.Item("Validity") = objSearchMatchItem.Validity
                            drCurrentRow.Item("Sort") = objSearchMatchItem.Sort
                            drCurrentRow.Item("Release") = objSearchMatchItem.Release
                            drCurrentRow.Item("AuthorizedRoles") = objSearchMatchItem.AuthorizedRoles
                            drCurrentRow.Item("MatchTypeID") = objSearchMatchItem.MatchTypeID
                            dsSearchMatch.Tables("SearchMatch").Rows.Add(drCurrentRow)
                        Next
                    End If
                    Return dsSearchMatch
                End If
            Catch exObjects As Exception
                ' ThrowErrors selects between RaiseError and publishing through the Exception
                ' Management Application Block. If control comes back from either handler, the
                ' method falls through to return Nothing.
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
            End Try
            ' Also reached without an exception when CreateDataset reports failure.
            Return Nothing
        End Function

        ''' <summary>
        ''' The table is chosen by TableIndex, not by name, so any DataSet whose selected table has
        ''' these column names can be loaded. The default DataView shows current rows only, so rows
        ''' marked deleted are neither counted nor loaded.
        ''' </summary>
        Public Function FromDataSet(ByRef dsSearchMatch As DataSet, Optional ByRef objSearchMatch() As SearchMatch = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A missing DataSet returns False before anything changes, and the caller's array is
            ' left as it was.
            If dsSearchMatch Is Nothing Then Return False
            Dim bSucceeded As Boolean = True
            Try
                ' A TableIndex outside the table collection raises an exception that is handled in
                ' the catch, which returns False.
                Dim dvObject As DataView = New DataView(dsSearchMatch.Tables(TableIndex))
                If dvObject.Count > 0 Then
                    Dim dr As DataRowView
                    Dim iRow As Integer = 0
                    ' Without an array, only the first row is read and any later rows are ignored.
                    ' The fields are assigned directly, so this path sets no dirty flag, makes no
                    ' PropertyChange call and does not call Validate.
                    If objSearchMatch Is Nothing Then
                        dr = dvObject(0)
                        ' Each cell is converted implicitly from Object. A DBNull cell throws, and
                        ' the fields assigned before that column keep their new values while the
                        ' rest keep their old ones.
                        _IDSearchMatch = dr.Item("IDSearchMatch")
                        _CreatedDate = dr.Item("CreatedDate")
                        _SearchLinkID = dr.Item("SearchLinkID")
                        _Title = dr.Item("Title")
                        _Description = dr.Item("Description")
                        _LastUpdated = dr.Item("LastUpdated")
                        _Internal = dr.Item("Internal")
                        _TabID = dr.Item("TabID")
                        _ElementsID = dr.Item("ElementsID")
                        _PortalID = dr.Item("PortalID")
                        _AppendVars = dr.Item("AppendVars")
                        _URL = dr.Item("URL")
                        _searchType = dr.Item("searchType")
                        _searchItemID = dr.Item("searchItemID")
                        _Validity = dr.Item("Validity")
                        _Sort = dr.Item("Sort")
                        _Release = dr.Item("Release")
                        _AuthorizedRoles = dr.Item("AuthorizedRoles")
                        _MatchTypeID = dr.Item("MatchTypeID")
                    Else
                        ' Resizes the caller's array to the row count, discarding what it held
                        ' before. For example, four rows give indices 0 to 3.
                        ReDim objSearchMatch(dvObject.Count - 1)
                        For Each dr In dvObject
                            ' A fresh object per row. Fill then copies the cells into it and calls
                            ' Validate.
                            objSearchMatch(iRow) = New SearchMatch
                            objSearchMatch(iRow).Fill(dr.Item("IDSearchMatch"), dr.Item("CreatedDate"), dr.Item("SearchLinkID"), dr.Item("Title"), dr.Item("Description"), dr.Item("LastUpdated"), dr.Item("Internal"), dr.Item("TabID"), dr.Item("ElementsID"), dr.Item("PortalID"), dr.Item("AppendVars"), dr.Item("URL"), dr.Item("searchType"), dr.Item("searchItemID"), dr.Item("Validity"), dr.Item("Sort"), dr.Item("Release"), dr.Item("AuthorizedRoles"), dr.Item("MatchTypeID"))
                            iRow += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array and returns False, and this
                    ' object's fields are left untouched.
                    objSearchMatch = Nothing
                    bSucceeded = False
                End If
            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ' After an exception in array mode, the array keeps its full length, but the slots
                ' after the failing row stay Nothing.
                bSucceeded = False
            End Try
            Return bSucceeded
        End Function

        ''' <summary>
        ''' Builds a new DataSet with one table named SearchMatch and one typed column per field.
        ''' The result is returned through the ByRef parameter, and the Boolean reports success.
        ''' ToDataSet finds the table by that literal name, so the two must stay in step.
        ''' </summary>
        Function CreateDataset(ByRef dsSearchMatch As DataSet) As Boolean
            Dim bSucceeded As Boolean = True
            Try
                dsSearchMatch = New DataSet

                With dsSearchMatch
                    Dim dcCurrentColumn As DataColumn
                    Dim dtCurrentTable As DataTable = .Tables.Add("SearchMatch")
                    ' The ID column is kept in a variable so it can become the primary key after
                    ' all the columns exist.
                    dcCurrentColumn = dtCurrentTable.Columns.Add("IDSearchMatch", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
                    dtCurrentTable.Columns.Add("SearchLinkID", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("Title", Type.GetType("System.String"))
                    dtCurrentTable.Columns.Add("Description", Type.GetType("System.String"))
                    dtCurrentTable.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                    dtCurrentTable.Columns.Add("Internal", Type.GetType("System.Boolean"))
                    dtCurrentTable.Columns.Add("TabID", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("ElementsID", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("PortalID", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("AppendVars", Type.GetType("System.String"))
                    dtCurrentTable.Columns.Add("URL", Type.GetType("System.String"))
                    dtCurrentTable.Columns.Add("searchType", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("searchItemID", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("Validity", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("Sort", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("Release", Type.GetType("System.Int32"))
                    dtCurrentTable.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
                    dtCurrentTable.Columns.Add("MatchTypeID", Type.GetType("System.Int32"))

                    ' Making IDSearchMatch the primary key also makes that column unique and
                    ' non-nullable. A duplicate ID or a row without an ID is therefore refused by
                    ' Rows.Add.
                    dtCurrentTable.PrimaryKey = New DataColumn() {dcCurrentColumn}
                End With
            Catch exObjects As Exception
                ' On failure, the ByRef DataSet may still hold a partly built table, but the False
                ' result tells callers such as ToDataSet not to use it.
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                bSucceeded = False
            End Try
            Return bSucceeded
        End Function

        ''' <summary>
        ''' The function name doubles as the result variable. CreatePropertyBag fills it through its
        ''' ByRef parameter, and each spec is then seeded by name. Values come from this object's
        ''' fields when no object is passed, or from the given object's public properties when one
        ''' is.
        ''' </summary>
        Function ToPropertyBag(Optional ByRef objSearchMatch As SearchMatch = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' Bag creation reports failure as Nothing, and that is returned unchanged.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' Choosing between this object and the argument here means one bag layout serves
                ' both cases.
                If objSearchMatch Is Nothing Then
                    ToPropertyBag.Properties.Item("IDSearchMatch").InitializeValues(_IDSearchMatch)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties.Item("SearchLinkID").InitializeValues(_SearchLinkID)
                    ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties.Item("Description").InitializeValues(_Description)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties.Item("Internal").InitializeValues(_Internal)
                    ToPropertyBag.Properties.Item("TabID").InitializeValues(_TabID)
                    ToPropertyBag.Properties.Item("ElementsID").InitializeValues(_ElementsID)
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                    ToPropertyBag.Properties.Item("URL").InitializeValues(_URL)
                    ToPropertyBag.Properties.Item("searchType").InitializeValues(_searchType)
                    ToPropertyBag.Properties.Item("searchItemID").InitializeValues(_searchItemID)
                    ToPropertyBag.Properties.Item("Validity").InitializeValues(_Validity)
                    ToPropertyBag.Properties.Item("Sort").InitializeValues(_Sort)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties.Item("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    ToPropertyBag.Properties.Item("MatchTypeID").InitializeValues(_MatchTypeID)
                Else
                    ToPropertyBag.Properties.Item("IDSearchMatch").InitializeValues(objSearchMatch.IDSearchMatch)
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objSearchMatch.CreatedDate)
                    ToPropertyBag.Properties.Item("SearchLinkID").InitializeValues(objSearchMatch.SearchLinkID)
                    ToPropertyBag.Properties.Item("Title").InitializeValues(objSearchMatch.Title)
                    ToPropertyBag.Properties.Item("Description").InitializeValues(objSearchMatch.Description)
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objSearchMatch.LastUpdated)
                    ToPropertyBag.Properties.Item("Internal").InitializeValues(objSearchMatch.Internal)
                    ToPropertyBag.Properties.Item("TabID").InitializeValues(objSearchMatch.TabID)
                    ToPropertyBag.Properties.Item("ElementsID").InitializeValues(objSearchMatch.ElementsID)
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(objSearchMatch.PortalID)
                    ToPropertyBag.Properties.Item("AppendVars").InitializeValues(objSearchMatch.AppendVars)
                    ToPropertyBag.Properties.Item("URL").InitializeValues(objSearchMatch.URL)
                    ToPropertyBag.Properties.Item("searchType").InitializeValues(objSearchMatch.searchType)
                    ToPropertyBag.Properties.Item("searchItemID").InitializeValues(objSearchMatch.searchItemID)
                    ToPropertyBag.Properties.Item("Validity").InitializeValues(objSearchMatch.Validity)
                    ToPropertyBag.Properties.Item("Sort").InitializeValues(objSearchMatch.Sort)
                    ToPropertyBag.Properties.Item("Release").InitializeValues(objSearchMatch.Release)
                    ToPropertyBag.Properties.Item("AuthorizedRoles").InitializeValues(objSearchMatch.AuthorizedRoles)
                    ToPropertyBag.Properties.Item("MatchTypeID").InitializeValues(objSearchMatch.MatchTypeID)
                End If

            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ' Any error while seeding values discards the partly filled bag, so callers
                ' receive Nothing rather than a half-initialized one.
                ToPropertyBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Seeds a bag from one DataSet row instead of an object. Without a DataSet, it returns the
        ''' empty layout from CreatePropertyBag with IDSearchMatch as the default property and no
        ''' display property, and the caller's DefaultProperty and DisplayProperty are not applied.
        ''' </summary>
        Function ToPropertyBag(ByRef dsSearchMatch As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsSearchMatch Is Nothing Then Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
            Dim bSucceeded As Boolean = True
            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvObject As DataView = New DataView(dsSearchMatch.Tables(TableIndex))
                Dim dr As DataRowView
                ' A RowIndex at or past the row count returns the bag with specs but no values.
                ' For example, two rows with RowIndex 2 gives 2 > 2, which is false. A negative
                ' index passes this test but fails in the Item call, and the catch then returns
                ' Nothing.
                If dvObject.Count > RowIndex Then
                    dr = dvObject.Item(RowIndex)
                    ' The DataRowView is indexed by column name, so these names must match
                    ' CreateDataset exactly, including the case of searchType and searchItemID.
                    ToPropertyBag.Properties.Item("IDSearchMatch").InitializeValues(dr("IDSearchMatch"))
                    ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(dr("CreatedDate"))
                    ToPropertyBag.Properties.Item("SearchLinkID").InitializeValues(dr("SearchLinkID"))
                    ToPropertyBag.Properties.Item("Title").InitializeValues(dr("Title"))
                    ToPropertyBag.Properties.Item("Description").InitializeValues(dr("Description"))
                    ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
                    ToPropertyBag.Properties.Item("Internal").InitializeValues(dr("Internal"))
                    ToPropertyBag.Properties.Item("TabID").InitializeValues(dr("TabID"))
                    ToPropertyBag.Properties.Item("ElementsID").InitializeValues(dr("ElementsID"))
                    ToPropertyBag.Properties.Item("PortalID").InitializeValues(dr("PortalID"))
                    ToPropertyBag.Properties.Item("AppendVars").InitializeValues(dr("AppendVars"))
                    ToPropertyBag.Properties.Item("URL").InitializeValues(dr("URL"))
                    ToPropertyBag.Properties.Item("searchType").InitializeValues(dr("searchType"))
                    ToPropertyBag.Properties.Item("searchItemID").InitializeValues(dr("searchItemID"))
                    ToPropertyBag.Properties.Item("Validity").InitializeValues(dr("Validity"))
                    ToPropertyBag.Properties.Item("Sort").InitializeValues(dr("Sort"))
                    ToPropertyBag.Properties.Item("Release").InitializeValues(dr("Release"))
                    ToPropertyBag.Properties.Item("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                    ToPropertyBag.Properties.Item("MatchTypeID").InitializeValues(dr("MatchTypeID"))
                End If
            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ToPropertyBag = Nothing
            End Try
        End Function


        ''' <summary>
        ''' Same row selection as the DataSet overload of ToPropertyBag, but the layout comes from
        ''' CreatePreviewBag with the bag marked read-only.
        ''' </summary>
        Function ToPreviewBag(ByRef dsSearchMatch As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            ' When there is no DataSet, the layout returned is the one from CreatePropertyBag,
            ' with default settings, and not the preview layout.
            If dsSearchMatch Is Nothing Then Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
            Dim bSucceeded As Boolean = True
            Try
                ' A failed preview layout is reported as Nothing before any row is read.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvObject As DataView = New DataView(dsSearchMatch.Tables(TableIndex))
                Dim dr As DataRowView
                ' The same range rule as ToPropertyBag applies: an index at or past the row count
                ' leaves the specs without values.
                If dvObject.Count > RowIndex Then
                    dr = dvObject.Item(RowIndex)
                    ToPreviewBag.Properties.Item("IDSearchMatch").InitializeValues(dr("IDSearchMatch"))
                    ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(dr("CreatedDate"))
                    ToPreviewBag.Properties.Item("SearchLinkID").InitializeValues(dr("SearchLinkID"))
                    ToPreviewBag.Properties.Item("Title").InitializeValues(dr("Title"))
                    ToPreviewBag.Properties.Item("Description").InitializeValues(dr("Description"))
                    ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
                    ToPreviewBag.Properties.Item("Internal").InitializeValues(dr("Internal"))
                    ToPreviewBag.Properties.Item("TabID").InitializeValues(dr("TabID"))
                    ToPreviewBag.Properties.Item("ElementsID").InitializeValues(dr("ElementsID"))
                    ToPreviewBag.Properties.Item("PortalID").InitializeValues(dr("PortalID"))
                    ToPreviewBag.Properties.Item("AppendVars").InitializeValues(dr("AppendVars"))
                    ToPreviewBag.Properties.Item("URL").InitializeValues(dr("URL"))
                    ToPreviewBag.Properties.Item("searchType").InitializeValues(dr("searchType"))
                    ToPreviewBag.Properties.Item("searchItemID").InitializeValues(dr("searchItemID"))
                    ToPreviewBag.Properties.Item("Validity").InitializeValues(dr("Validity"))
                    ToPreviewBag.Properties.Item("Sort").InitializeValues(dr("Sort"))
                    ToPreviewBag.Properties.Item("Release").InitializeValues(dr("Release"))
                    ToPreviewBag.Properties.Item("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                    ToPreviewBag.Properties.Item("MatchTypeID").InitializeValues(dr("MatchTypeID"))
                End If
            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ToPreviewBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds one read-only preview bag per row and returns them in a Hashtable. Each bag is a
        ''' key, and its value is a label. The label is the entry from aHash stored under the row's
        ''' ID when there is one, otherwise the row's Title. For example, a row with ID 9 and Title
        ''' "News" is labelled "News" unless aHash holds key 9.
        ''' </summary>
        Function ToPreviewBags(ByRef dsSearchMatch As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim aResult As New Hashtable
            ' A missing DataSet gives an empty Hashtable, not Nothing.
            If dsSearchMatch Is Nothing Then Return aResult
            Try
                Dim dvObject As DataView = New DataView(dsSearchMatch.Tables(TableIndex))
                Dim dr As DataRowView
                Dim aBag As PropertyBag
                ' Rows are visited in DataView order, but a Hashtable does not keep insertion
                ' order, so callers cannot rely on reading the labels back in row order.
                For Each dr In dvObject
                    ' A new bag object is created for every row, so each key is a different
                    ' instance. If a layout cannot be built, the method returns Nothing instead of
                    ' a Hashtable.
                    If CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    aBag.Properties.Item("IDSearchMatch").InitializeValues(dr("IDSearchMatch"))
                    aBag.Properties.Item("CreatedDate").InitializeValues(dr("CreatedDate"))
                    aBag.Properties.Item("SearchLinkID").InitializeValues(dr("SearchLinkID"))
                    aBag.Properties.Item("Title").InitializeValues(dr("Title"))
                    aBag.Properties.Item("Description").InitializeValues(dr("Description"))
                    aBag.Properties.Item("LastUpdated").InitializeValues(dr("LastUpdated"))
                    aBag.Properties.Item("Internal").InitializeValues(dr("Internal"))
                    aBag.Properties.Item("TabID").InitializeValues(dr("TabID"))
                    aBag.Properties.Item("ElementsID").InitializeValues(dr("ElementsID"))
                    aBag.Properties.Item("PortalID").InitializeValues(dr("PortalID"))
                    aBag.Properties.Item("AppendVars").InitializeValues(dr("AppendVars"))
                    aBag.Properties.Item("URL").InitializeValues(dr("URL"))
                    aBag.Properties.Item("searchType").InitializeValues(dr("searchType"))
                    aBag.Properties.Item("searchItemID").InitializeValues(dr("searchItemID"))
                    aBag.Properties.Item("Validity").InitializeValues(dr("Validity"))
                    aBag.Properties.Item("Sort").InitializeValues(dr("Sort"))
                    aBag.Properties.Item("Release").InitializeValues(dr("Release"))
                    aBag.Properties.Item("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                    aBag.Properties.Item("MatchTypeID").InitializeValues(dr("MatchTypeID"))
                    ' AndAlso skips the lookup entirely when no table was supplied. The lookup key
                    ' is the row's IDSearchMatch cell value.
                    If aHash IsNot Nothing AndAlso aHash.ContainsKey(dr("IDSearchMatch")) Then
                        aResult.Add(aBag, aHash.Item(dr("IDSearchMatch")).value)
                    Else
                        aResult.Add(aBag, dr("Title"))
                    End If
                Next
            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ' An exception discards every entry added so far, and the caller receives an empty
                ' table.
                aResult = New Hashtable
            End Try
            Return aResult
        End Function

        ''' <summary>
        ''' Copies bag values into one of three targets. With no object, this object's fields are
        ''' written directly. With an object, its public setters are used. With CreateIfNothing set
        ''' and no object, a new SearchMatch is created, returned through the ByRef parameter and
        ''' filled, and this object is left alone.
        ''' </summary>
        Function FromPropertyBag(ByRef pbSearchMatch As PropertyBag, Optional ByRef objSearchMatch As SearchMatch = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' Without a bag, the method returns False before anything changes.
            If pbSearchMatch Is Nothing Then Return False
            Dim bSucceeded As Boolean = True
            Try
                ' And evaluates both operands, but both are plain Booleans, so the result is the
                ' same as AndAlso here.
                If CreateIfNothing And objSearchMatch Is Nothing Then
                    objSearchMatch = New SearchMatch
                End If
                If objSearchMatch Is Nothing Then
                    ' Direct field writes with implicit conversion from each spec's Value. No
                    ' dirty flag is set and no PropertyChange call is made. The integer ID fields
                    ' come through RawValue.ToInt32 instead.
                    _IDSearchMatch = pbSearchMatch.Properties("IDSearchMatch").Value
                    _CreatedDate = pbSearchMatch.Properties("CreatedDate").Value
                    _SearchLinkID = pbSearchMatch.Properties("SearchLinkID").RawValue.ToInt32
                    _Title = pbSearchMatch.Properties("Title").Value
                    _Description = pbSearchMatch.Properties("Description").Value
                    _LastUpdated = pbSearchMatch.Properties("LastUpdated").Value
                    _Internal = pbSearchMatch.Properties("Internal").Value
                    _TabID = pbSearchMatch.Properties("TabID").RawValue.ToInt32
                    _ElementsID = pbSearchMatch.Properties("ElementsID").RawValue.ToInt32
                    _PortalID = pbSearchMatch.Properties("PortalID").RawValue.ToInt32
                    _AppendVars = pbSearchMatch.Properties("AppendVars").Value
                    _URL = pbSearchMatch.Properties("URL").Value
                    _searchType = pbSearchMatch.Properties("searchType").Value
                    _searchItemID = pbSearchMatch.Properties("searchItemID").RawValue.ToInt32
                    _Validity = pbSearchMatch.Properties("Validity").Value
                    _Sort = pbSearchMatch.Properties("Sort").Value
                    _Release = pbSearchMatch.Properties("Release").Value
                    _AuthorizedRoles = pbSearchMatch.Properties("AuthorizedRoles").Value
                    _MatchTypeID = pbSearchMatch.Properties("MatchTypeID").RawValue.ToInt32
                Else
                    ' These writes go through the setters. Each changed value therefore passes
                    ' through PropertyChange and marks the target dirty, and unchanged values are
                    ' skipped. A change whose flag comes back True is dropped silently, and the
                    ' method still returns True.
                    objSearchMatch.IDSearchMatch = pbSearchMatch.Properties("IDSearchMatch").Value
                    objSearchMatch.CreatedDate = pbSearchMatch.Properties("CreatedDate").Value
                    objSearchMatch.SearchLinkID = pbSearchMatch.Properties("SearchLinkID").RawValue.ToInt32
                    objSearchMatch.Title = pbSearchMatch.Properties("Title").Value
                    objSearchMatch.Description = pbSearchMatch.Properties("Description").Value
                    objSearchMatch.LastUpdated = pbSearchMatch.Properties("LastUpdated").Value
                    objSearchMatch.Internal = pbSearchMatch.Properties("Internal").Value
                    objSearchMatch.TabID = pbSearchMatch.Properties("TabID").RawValue.ToInt32
                    objSearchMatch.ElementsID = pbSearchMatch.Properties("ElementsID").RawValue.ToInt32
                    objSearchMatch.PortalID = pbSearchMatch.Properties("PortalID").RawValue.ToInt32
                    objSearchMatch.AppendVars = pbSearchMatch.Properties("AppendVars").Value
                    objSearchMatch.URL = pbSearchMatch.Properties("URL").Value
                    objSearchMatch.searchType = pbSearchMatch.Properties("searchType").Value
                    objSearchMatch.searchItemID = pbSearchMatch.Properties("searchItemID").RawValue.ToInt32
                    objSearchMatch.Validity = pbSearchMatch.Properties("Validity").Value
                    objSearchMatch.Sort = pbSearchMatch.Properties("Sort").Value
                    objSearchMatch.Release = pbSearchMatch.Properties("Release").Value
                    objSearchMatch.AuthorizedRoles = pbSearchMatch.Properties("AuthorizedRoles").Value
                    objSearchMatch.MatchTypeID = pbSearchMatch.Properties("MatchTypeID").RawValue.ToInt32
                End If
            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ' Any conversion failure returns False, and the values already copied before the
                ' failing property stay in place.
                bSucceeded = False
            End Try
            Return bSucceeded
        End Function

        ''' <summary>
        ''' Creates a fresh bag with one spec per field, in CreateDataset column order. Each spec
        ''' takes its title, category and description from the Properties entries that
        ''' LoadProperties registers under the same names. The bag is stored in the ByRef argument
        ''' and also returned, so callers can test either one.
        ''' </summary>
        Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim aSpec As PropertySpec
            Try
                pbBag = New PropertyBag

                ' Create properties for each field
                aSpec = New PropertySpec("IDSearchMatch", Properties("IDSearchMatch").Title, GetType(Int32), Properties("IDSearchMatch").Category, Properties("IDSearchMatch").Description)
                ' The key is shown but cannot be edited in the grid.
                aSpec.IsReadOnly = True
                ' DisplayProperty is assigned even when it is Nothing. DefaultProperty falls back
                ' to the key when none is given.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchMatch"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("SearchLinkID", Properties("SearchLinkID").Title, GetType(Int32), Properties("SearchLinkID").Category, Properties("SearchLinkID").Description)
                pbBag.Properties.Add(aSpec)
                ' Title, Description, AppendVars and URL are the string fields that get a
                ' PropertyTextSpec. Each receives an empty string and its own numeric argument,
                ' which differs from field to field.
                aSpec = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, "", 150)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyTextSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, "", 500)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Internal", Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("TabID", Properties("TabID").Title, GetType(Int32), Properties("TabID").Category, Properties("TabID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyTextSpec("URL", Properties("URL").Title, GetType(String), Properties("URL").Category, Properties("URL").Description, "", 400)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("searchType", Properties("searchType").Title, GetType(Int32), Properties("searchType").Category, Properties("searchType").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("searchItemID", Properties("searchItemID").Title, GetType(Int32), Properties("searchItemID").Category, Properties("searchItemID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Validity", Properties("Validity").Title, GetType(Int32), Properties("Validity").Category, Properties("Validity").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(aSpec)
                ' The roles field gets a PropertyRoleSpec created with True, the same spec type
                ' CreatePreviewBag uses for it.
                aSpec = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("MatchTypeID", Properties("MatchTypeID").Title, GetType(Int32), Properties("MatchTypeID").Category, Properties("MatchTypeID").Description)
                pbBag.Properties.Add(aSpec)

            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ' On failure, both the ByRef bag and the return value are Nothing. ToPropertyBag
                ' tests that result before seeding any values.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Uses the same field order and types as CreatePropertyBag. The difference is that Title,
        ''' Description, AppendVars and URL get a PropertyRoleSpec created with True instead of a
        ''' PropertyTextSpec, and the whole bag can be marked read-only.
        ''' </summary>
        Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim aSpec As PropertySpec
            Try
                pbBag = New PropertyBag

                ' Create properties for each field
                aSpec = New PropertySpec("IDSearchMatch", Properties("IDSearchMatch").Title, GetType(Int32), Properties("IDSearchMatch").Category, Properties("IDSearchMatch").Description)
                ' The key spec is marked read-only here whatever IsReadOnly says for the bag as a
                ' whole.
                aSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSearchMatch"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("SearchLinkID", Properties("SearchLinkID").Title, GetType(Int32), Properties("SearchLinkID").Category, Properties("SearchLinkID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyRoleSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Internal", Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("TabID", Properties("TabID").Title, GetType(Int32), Properties("TabID").Category, Properties("TabID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyRoleSpec("URL", Properties("URL").Title, GetType(String), Properties("URL").Category, Properties("URL").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("searchType", Properties("searchType").Title, GetType(Int32), Properties("searchType").Category, Properties("searchType").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("searchItemID", Properties("searchItemID").Title, GetType(Int32), Properties("searchItemID").Category, Properties("searchItemID").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Validity", Properties("Validity").Title, GetType(Int32), Properties("Validity").Category, Properties("Validity").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(aSpec)
                aSpec = New PropertySpec("MatchTypeID", Properties("MatchTypeID").Title, GetType(Int32), Properties("MatchTypeID").Category, Properties("MatchTypeID").Description)
                pbBag.Properties.Add(aSpec)
                ' The read-only flag is applied only after every spec has been added. If any spec
                ' fails, the catch replaces the bag with Nothing, so the flag is never set on a
                ' partial bag.
                pbBag.IsReadOnly = IsReadOnly
            Catch exObjects As Exception
                If ThrowErrors Then RaiseError(Me, exObjects) Else ExceptionManager.Publish(exObjects)
                ' Callers such as ToPreviewBag and ToPreviewBags check for this Nothing before
                ' seeding values.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function


        ' support for late binding names
        Protected Overrides Sub LoadProperties()
            ' Registers one PropertyDefinition per field, keyed by the exact names the bag
            ' builders look up for their title, category and description. A field missing from
            ' this list, or spelled differently here, breaks CreatePropertyBag and
            ' CreatePreviewBag for that field.
            Properties.Add("IDSearchMatch", New PropertyDefinition("IDSearchMatch"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("SearchLinkID", New PropertyDefinition("SearchLinkID"))
            Properties.Add("Title", New PropertyDefinition("Title"))
            Properties.Add("Description", New PropertyDefinition("Description"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Properties.Add("Internal", New PropertyDefinition("Internal"))
            Properties.Add("TabID", New PropertyDefinition("TabID"))
            Properties.Add("ElementsID", New PropertyDefinition("ElementsID"))
            Properties.Add("PortalID", New PropertyDefinition("PortalID"))
            Properties.Add("AppendVars", New PropertyDefinition("AppendVars"))
            Properties.Add("URL", New PropertyDefinition("URL"))
            Properties.Add("searchType", New PropertyDefinition("searchType"))
            Properties.Add("searchItemID", New PropertyDefinition("searchItemID"))
            Properties.Add("Validity", New PropertyDefinition("Validity"))
            Properties.Add("Sort", New PropertyDefinition("Sort"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("AuthorizedRoles", New PropertyDefinition("AuthorizedRoles"))
            Properties.Add("MatchTypeID", New PropertyDefinition("MatchTypeID"))
        End Sub

        ''' <summary>
        ''' Reporting TypeCode.Object means this type has no primitive type code, so Convert relies
        ''' on the methods below instead.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Only a positive key counts as True. For example, ID 7 gives True, while 0 or -3 gives
        ''' False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            If _IDSearchMatch > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Every To method ignores the provider. Convert.ToByte throws OverflowException for a key
        ''' above 255 or below 0, so ID 300 fails here.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Treats the key as a character code, so ID 65 gives 'A'. A negative key or one above
        ''' 65535 throws OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Returns the last-update time, not CreatedDate and not anything derived from the key.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Every Int32 key converts exactly to Decimal.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Every Int32 fits exactly in a Double, so no rounding occurs.
        ''' </summary>
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Range is -32768 to 32767, so ID 40000 throws OverflowException.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Returns the key as is, with no conversion and no overflow check needed.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return _IDSearchMatch
        End Function

        ''' <summary>
        ''' Widening conversion, so every key converts without loss.
        ''' </summary>
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Range is -128 to 127, so ID 200 throws OverflowException.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' A Single has a 24-bit significand, so large keys round. For example, 16777217 becomes
        ''' 16777216.
        ''' </summary>
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Produces the same text as the parameterless ToString, the key alone, using Convert's
        ''' current-culture formatting rather than the given provider.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Converts the boxed key to the requested type. For example, String gives "42" for ID 42.
        ''' A target type that Int32 cannot convert to throws InvalidCastException, and out-of-range
        ''' numeric targets throw OverflowException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(_IDSearchMatch, conversionType)
        End Function

        ''' <summary>
        ''' Negative keys, or keys above 65535, throw OverflowException.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Any negative key throws OverflowException. Every non-negative Int32 fits.
        ''' </summary>
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDSearchMatch)
        End Function

        ''' <summary>
        ''' Negative keys throw OverflowException, even though the target range is far larger than
        ''' Int32.
        ''' </summary>
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDSearchMatch)
        End Function

    End Class
End Namespace
