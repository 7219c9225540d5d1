' Holds one skin-style record (an identifier, two linked identifiers, a title, a name, a release
' number and a last-update time) and moves it between object fields, a one-table DataSet, and
' property bags used for editing and read-only preview. CreateDataset, CreatePropertyBag and
' CreatePreviewBag build the empty structures that the To* methods fill. FromDataSet and
' FromPropertyBag copy values back, either into this instance or into objects returned through
' ByRef parameters. The bag builders read titles, categories and descriptions from the Properties
' collection, so they depend on the entries LoadProperties registers under the same seven keys.
' Property setters send each change through PropertyChange and mark the record dirty, while the
' constructors, Fill and loads into this instance write fields directly; the DataSet and bag
' methods route errors to RaiseError or the exception publisher and then return Nothing, False or
' an empty result.
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Collections
Imports System.Collections.Generic

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core

Namespace Transport
    ''' <summary>
    ''' Marked Serializable with an XML root name; each stored value is written as an XML attribute,
    ''' and the IConvertible members convert the record almost entirely through its identifier.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRoot("SkinStyles")> Public Class SkinStyles
        Inherits Base
        Implements IConvertible
        ''' <summary>
        ''' Record identifier: the primary-key column in CreateDataset, the only field Equals
        ''' compares, and the value that ToString and most IConvertible members convert.
        ''' </summary>
        Private _IDSkinStyles As Integer = 0
        ''' <summary>
        ''' Linked identifiers are stored and copied as plain integers; nothing in this class checks
        ''' that they refer to existing records.
        ''' </summary>
        Private _SkinsID As Integer = 0
        Private _ConfigStylesID As Integer = 0
        ''' <summary>
        ''' Both strings start empty rather than Nothing; assigning Nothing to an empty one changes
        ''' nothing, because VB string comparison treats Nothing and "" as equal.
        ''' </summary>
        Private _Title As String = ""
        Private _Name As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Initialised to the local time at construction, so a record from the parameterless
        ''' constructor already carries a timestamp instead of the minimum date.
        ''' </summary>
        Private _LastUpdated As Date = Now

        ''' <summary>
        ''' Sets the valid flag unconditionally, so every instance reports valid after each
        ''' constructor, Fill and accepted property change that calls this.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub
        ''' <summary>
        ''' Builds an empty record with all numbers zero and both strings empty; the text passed to
        ''' the base constructor is the same text CreateDataset uses as the table name.
        ''' </summary>
        Public Sub New()
            MyBase.New("SkinStyles")
            Validate()
        End Sub
        ''' <summary>
        ''' Same as the parameterless constructor, but first hands the given cache manager to the
        ''' base Cache property; the caller's reference is not reassigned even though it is passed
        ''' ByRef.
        ''' </summary>
        Public Sub New(ByRef aCache As cache.CacheManager)
            MyBase.New("SkinStyles")
            Me.Cache = aCache
            Validate()
        End Sub
        ''' <summary>
        ''' Sets every field directly, so construction raises no PropertyChange notification and
        ''' leaves the dirty flag unset.
        ''' </summary>
        Public Sub New(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("SkinStyles")
            _IDSkinStyles = IDSkinStyles
            _SkinsID = SkinsID
            _ConfigStylesID = ConfigStylesID
            _Title = Title
            _Name = Name
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub
        ''' <summary>
        ''' Overwrites all seven fields in place without the setters, so a loaded record is not
        ''' marked dirty and no change notification runs; FromDataSet uses this to populate each new
        ''' array element.
        ''' </summary>
        Public Sub Fill(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer, ByVal LastUpdated As Date)
            _IDSkinStyles = IDSkinStyles
            _SkinsID = SkinsID
            _ConfigStylesID = ConfigStylesID
            _Title = Title
            _Name = Name
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub
        ''' <summary>
        ''' Returns only the identifier as text, e.g. a record with IDSkinStyles 42 gives "42"
        ''' whatever its title or name.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Return _IDSkinStyles.ToString
        End Function
        ''' <summary>
        ''' Equality needs the exact same runtime type, so a derived type never matches, and the
        ''' same identifier; two records with ID 5 but different titles are equal, and so are two
        ''' new records that both still hold ID 0.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType IsNot obj.GetType() Then
                Return False
            Else
                Return CType(obj, SkinStyles).IDSkinStyles = Me.IDSkinStyles
            End If
        End Function


        ''' <summary>
        ''' Base-class identifier, hidden from XML and from property grids because IDSkinStyles
        ''' already exposes the same field as an XML attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDSkinStyles
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing: no notification, no dirty flag, no
                ' validation.
                If Value <> _IDSkinStyles Then
                    Dim ev As Boolean = False
                    ' The notification uses the name IDSkinStyles even when the value is set
                    ' through ID, passing the new value before the old; the new value is stored
                    ' only if ev is still False once PropertyChange returns.
                    Me.PropertyChange(Me, "IDSkinStyles", Value, _IDSkinStyles, ev)
                    If Not ev Then
                        _IsDirty = True
                        _IDSkinStyles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.ComponentModel.Description("The unique id assigned to the record"), System.Xml.Serialization.XmlAttribute("IDSkinStyles")> _
        Public Property IDSkinStyles() As Integer
            Get
                Return _IDSkinStyles
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID so both property names share one change check, notification and
                ' dirty marking.
                Me.ID = Value
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("SkinsID"), System.ComponentModel.Description("")> _
        Public Property SkinsID() As Integer
            Get
                Return _SkinsID
            End Get
            Set(ByVal Value As Integer)
                ' Same pattern as ID: an equal value is ignored; otherwise PropertyChange runs
                ' first, and the field, dirty flag and validation are updated only when ev is
                ' still False.
                If Value <> _SkinsID Then
                    Dim ev As Boolean = False
                    Me.PropertyChange(Me, "SkinsID", Value, _SkinsID, ev)
                    If Not ev Then
                        _IsDirty = True
                        _SkinsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("ConfigStylesID"), System.ComponentModel.Description("")> _
        Public Property ConfigStylesID() As Integer
            Get
                Return _ConfigStylesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigStylesID Then
                    Dim ev As Boolean = False
                    Me.PropertyChange(Me, "ConfigStylesID", Value, _ConfigStylesID, ev)
                    If Not ev Then
                        _IsDirty = True
                        _ConfigStylesID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Title"), System.ComponentModel.Description("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' The <> comparison treats Nothing and "" as equal, so switching between them is
                ' not recorded as a change and raises no notification.
                If Value <> _Title Then
                    Dim ev As Boolean = False
                    Me.PropertyChange(Me, "Title", Value, _Title, ev)
                    If Not ev Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Name"), System.ComponentModel.Description("")> _
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                If Value <> _Name Then
                    Dim ev As Boolean = False
                    Me.PropertyChange(Me, "Name", Value, _Name, ev)
                    If Not ev Then
                        _IsDirty = True
                        _Name = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.Description("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Release Then
                    Dim ev As Boolean = False
                    Me.PropertyChange(Me, "Release", Value, _Release, ev)
                    If Not ev Then
                        _IsDirty = True
                        _Release = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <System.Xml.Serialization.XmlAttribute("LastUpdated"), System.ComponentModel.Description("The last time the record was updated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Date comparison uses the full time value, so a value that differs only by
                ' seconds still counts as a change and marks the record dirty.
                If Value <> _LastUpdated Then
                    Dim ev As Boolean = False
                    Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, ev)
                    If Not ev Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        '************************************************************************
        '*  Name: ToDataSet
        '*  Purpose: Serializes a SkinStyles object to a dataset
        '*  Overload Members: ToDataSet
        '*  Parameters: objSkinStyles - the object to serialize and optional 
        '*          object array to convert
        '*  Returns: dataset
        '*************************************************************************
        Public Function ToDataSet(Optional ByRef objSkinStyles As SkinStyles() = Nothing) As DataSet
            Try
                Dim ds As DataSet
                ' CreateDataset replaces ds with a fresh single-table DataSet; if it reports
                ' failure, this block is skipped and the method falls through to return Nothing.
                If CreateDataset(ds) Then
                    ' With no array, the result holds exactly one row built from this instance's
                    ' fields; with an array, it holds one row per element in array order, and this
                    ' instance's own values are not included.
                    If objSkinStyles Is Nothing Then
                        Dim dr As DataRow
                        dr = ds.Tables("SkinStyles").NewRow
                        dr("IDSkinStyles") = _IDSkinStyles
                        dr("SkinsID") = _SkinsID
                        dr("ConfigStylesID") = _ConfigStylesID
                        dr("Title") = _Title
                        dr("Name") = _Name
                        dr("Release") = _Release
                        dr("LastUpdated") = _LastUpdated
                        ds.Tables("SkinStyles").Rows.Add(dr)
                    Else
                        Dim dr As DataRow
                        ' An empty array yields the table with no rows. Because IDSkinStyles is
                        ' the primary key, two elements with the same identifier make Rows.Add
                        ' throw on the second one, and a Nothing element throws at pObj.ID; either
                        ' way control passes to the catch block.
                        For Each pObj As SkinStyles In objSkinStyles
                            dr = ds.Tables("SkinStyles").NewRow
                            dr("IDSkinStyles") = pObj.ID
                            dr("SkinsID") = pObj.SkinsID
                            dr("ConfigStylesID") = pObj.ConfigStylesID
                            dr("Title") = pObj.Title
                            dr("Name") = pObj.Name
                            dr("Release") = pObj.Release
                            dr("LastUpdated") = pObj.LastUpdated
                            ds.Tables("SkinStyles").Rows.Add(dr)
                        Next
                    End If
                    Return ds
                End If
            Catch ex As Exception
                ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is
                ' published through the Exception Management block and execution continues to the
                ' final return.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try
            ' Reached when CreateDataset fails or after a handled exception, so callers must be
            ' ready for Nothing.
            Return Nothing
        End Function

        '************************************************************************
        '*  Name: FromDataSet
        '*  Purpose: Serializes a dataset to a SkinStyles object
        '*  Overload Members: FromDataSet
        '*  Parameters: dsSkinStyles=dataset with source data
        '*          objSkinStyles=SkinStyles object to serialize to
        '*          TableIndex=(Optional) Index of dataset table to import
        '*  Returns: True/False - success/failure of operation
        '*  Side Effects: If objSkinStyles=Nothing, the first row is loaded into
        '* this object, otherwise objSkinStyles gets one object per row,
        '* if the dataset is empty, then objSkinStyles is returned as nothing and 
        '* the function returns false
        '*************************************************************************
        Public Function FromDataSet(ByRef dsSkinStyles As DataSet, Optional ByRef objSkinStyles As SkinStyles() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A Nothing dataset returns False at once, leaving both this object and objSkinStyles
            ' unchanged.
            If dsSkinStyles Is Nothing Then Return False
            Dim ret As Boolean = True
            Try
                ' TableIndex selects a table by position, and an index past the last table throws
                ' and makes the result False. A new DataView shows current rows in table order, so
                ' rows marked deleted are not counted.
                Dim dvSkinStyles As New DataView(dsSkinStyles.Tables(TableIndex))
                If dvSkinStyles.Count > 0 Then
                    Dim i As Integer = 0
                    ' Without an array, only the first visible row is read; with three rows, for
                    ' example, rows two and three are ignored.
                    If objSkinStyles Is Nothing Then
                        Dim aRow As DataRowView = dvSkinStyles.Item(0)
                        ' Fields are assigned straight from the row with implicit conversion,
                        ' bypassing the setters. If a value cannot be converted, the fields
                        ' assigned before it keep their new values and the method returns False.
                        _IDSkinStyles = aRow("IDSkinStyles")
                        _SkinsID = aRow("SkinsID")
                        _ConfigStylesID = aRow("ConfigStylesID")
                        _Title = aRow("Title")
                        _Name = aRow("Name")
                        _Release = aRow("Release")
                        _LastUpdated = aRow("LastUpdated")
                    Else
                        ' Resizes the caller's array to the row count, e.g. three rows give
                        ' indices 0 to 2; ReDim without Preserve discards any previous contents.
                        ReDim objSkinStyles(dvSkinStyles.Count - 1)
                        For Each aRow As DataRowView In dvSkinStyles
                            objSkinStyles(i) = New SkinStyles
                            ' Fill's typed parameters convert each column value at the call. A
                            ' failure partway through the loop leaves the earlier elements filled,
                            ' the later ones Nothing, and returns False.
                            objSkinStyles(i).Fill(aRow("IDSkinStyles"), aRow("SkinsID"), aRow("ConfigStylesID"), aRow("Title"), aRow("Name"), aRow("Release"), aRow("LastUpdated"))
                            i += 1
                        Next
                    End If
                Else
                    ' An empty table sets the caller's array to Nothing even if one was passed in,
                    ' leaves this instance untouched and returns False.
                    objSkinStyles = Nothing
                    ret = False
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ret = False
            End Try
            Return ret
        End Function

        '************************************************************************
        '*  Name: CreateDataset
        '*  Purpose: Creates the data structure for a SkinStyles object in a dataset
        '*  Overload members: CreateDataset
        '*  Parameters: dsSkinStyles=dataset to create object in
        '*  Returns: True/False on Success/Failure 
        '*************************************************************************
        Public Function CreateDataset(ByRef dsSkinStyles As DataSet) As Boolean
            Dim ret As Boolean = True
            Try
                ' The incoming dataset reference is replaced rather than extended, so any tables
                ' the caller already had are not in the resulting set.
                dsSkinStyles = New DataSet()
                ' The table name and the seven column names match the keys that ToDataSet,
                ' FromDataSet and the bag methods use to read and write rows.
                Dim dtSkinStyles As DataTable = dsSkinStyles.Tables.Add("SkinStyles")
                Dim IDSkinStyles As DataColumn = dtSkinStyles.Columns.Add("IDSkinStyles", System.Type.GetType("System.Int32"))
                dtSkinStyles.Columns.Add("SkinsID", System.Type.GetType("System.Int32"))
                dtSkinStyles.Columns.Add("ConfigStylesID", System.Type.GetType("System.Int32"))
                dtSkinStyles.Columns.Add("Title", System.Type.GetType("System.String"))
                dtSkinStyles.Columns.Add("Name", System.Type.GetType("System.String"))
                dtSkinStyles.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtSkinStyles.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                ' Making the identifier the primary key requires a unique, non-null ID in every
                ' row added later.
                dtSkinStyles.PrimaryKey = New DataColumn() {IDSkinStyles}
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ret = False
            End Try
            Return ret
        End Function

        '************************************************************************
        '*  Name: ToPropertyBag
        '*  Purpose: Serializes the contents of the class to a propertybag
        '*  Parameters: Serializes a SkinStyles object to a PropertyBag
        '*  Overload Members: ToPropertyBag
        '*          objSkinStyles - the object to convert
        '*          DefaultProperty - (Optional) The default property for the bag
        '*          DisplayProperty - (Optional) The display property for the bag
        '*  Returns: PropertyBag
        '*************************************************************************
        Public Function ToPropertyBag(Optional ByRef objSkinStyles As SkinStyles = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As support.propertyBag
            Try
                Dim pbBag As support.PropertyBag
                ' CreatePropertyBag both assigns the new bag to pbBag and returns it, so a Nothing
                ' result means the structure could not be built and this method returns Nothing.
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' With no object passed, the bag shows this instance's values; otherwise it shows
                ' objSkinStyles's values and this instance is not read.
                If objSkinStyles Is Nothing Then
                    pbBag.Properties.Item("IDSkinStyles").InitializeValues(_IDSkinStyles)
                    pbBag.Properties.Item("SkinsID").InitializeValues(_SkinsID)
                    pbBag.Properties.Item("ConfigStylesID").InitializeValues(_ConfigStylesID)
                    pbBag.Properties.Item("Title").InitializeValues(_Title)
                    pbBag.Properties.Item("Name").InitializeValues(_Name)
                    pbBag.Properties.Item("Release").InitializeValues(_Release)
                    pbBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    pbBag.Properties.Item("IDSkinStyles").InitializeValues(objSkinStyles.IDSkinStyles)
                    pbBag.Properties.Item("SkinsID").InitializeValues(objSkinStyles.SkinsID)
                    pbBag.Properties.Item("ConfigStylesID").InitializeValues(objSkinStyles.ConfigStylesID)
                    pbBag.Properties.Item("Title").InitializeValues(objSkinStyles.Title)
                    pbBag.Properties.Item("Name").InitializeValues(objSkinStyles.Name)
                    pbBag.Properties.Item("Release").InitializeValues(objSkinStyles.Release)
                    pbBag.Properties.Item("LastUpdated").InitializeValues(objSkinStyles.LastUpdated)
                End If
                Return pbBag
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try
            Return Nothing
        End Function

        '************************************************************************
        '*  Name: ToPropertyBag
        '*  Purpose: Serializes a row of a dataset to a PropertyBag
        '*  Parameters: Serializes a row of a dataset to a PropertyBag
        '*  Overload Members: ToPropertyBag
        '*          dsSkinStyles=dataset with source data
        '*          RowIndex=(Optional) Row index to import
        '*          TableIndex=(Optional) Index of dataset table to import
        '*          DefaultProperty - (Optional) The default property for the bag
        '*          DisplayProperty - (Optional) The display property for the bag
        '*  Returns: PropertyBag
        '*************************************************************************
        Public Function ToPropertyBag(ByRef dsSkinStyles As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As support.propertyBag
            ' A Nothing dataset yields a newly built bag with no values loaded, IDSkinStyles as
            ' its default property, and the caller's DefaultProperty and DisplayProperty not
            ' applied.
            If dsSkinStyles Is Nothing Then Return CreatePropertyBag(Nothing, Nothing)
            Dim ret As Boolean = True
            Dim pbBag As support.PropertyBag
            Try
                If CreatePropertyBag(pbBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' Table selection and row visibility follow the same DataView rules as
                ' FromDataSet.
                Dim dvSkinStyles As New DataView(dsSkinStyles.Tables(TableIndex))
                ' A RowIndex at or beyond the row count returns the structured bag with no values
                ' loaded rather than Nothing; with two rows, for example, RowIndex 2 leaves every
                ' value uninitialised.
                If dvSkinStyles.Count > RowIndex Then
                    Dim aRow As DataRowView = dvSkinStyles(RowIndex)
                    pbBag.Properties.Item("IDSkinStyles").InitializeValues(aRow("IDSkinStyles"))
                    pbBag.Properties.Item("SkinsID").InitializeValues(aRow("SkinsID"))
                    pbBag.Properties.Item("ConfigStylesID").InitializeValues(aRow("ConfigStylesID"))
                    pbBag.Properties.Item("Title").InitializeValues(aRow("Title"))
                    pbBag.Properties.Item("Name").InitializeValues(aRow("Name"))
                    pbBag.Properties.Item("Release").InitializeValues(aRow("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(aRow("LastUpdated"))
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' On any failure the caller gets Nothing rather than a partly filled bag.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        '************************************************************************
        '*  Name: ToPreviewBag
        '*  Purpose: Serializes a row of a dataset to a read-only preview PropertyBag
        '*  Parameters: Serializes a row of a dataset to a PropertyBag
        '*  Overload Members: ToPreviewBag
        '*          dsSkinStyles=dataset with source data
        '*          RowIndex=(Optional) Row index to import
        '*          TableIndex=(Optional) Index of dataset table to import
        '*          DefaultProperty - (Optional) The default property for the bag
        '*          DisplayProperty - (Optional) The display property for the bag
        '*  Returns: PropertyBag
        '*************************************************************************
        Public Function ToPreviewBag(ByRef dsSkinStyles As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As support.propertyBag
            ' A null dataset gives a read-only bag from CreatePreviewBag with default settings,
            ' not Nothing.
            If dsSkinStyles Is Nothing Then Return CreatePreviewBag(Nothing, True, Nothing)
            Dim ret As Boolean = True
            Dim pbBag As support.PropertyBag
            Try
                ' The bag is built read-only by passing True, then filled from the chosen row
                ' exactly as the dataset overload of ToPropertyBag does.
                If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvSkinStyles As New DataView(dsSkinStyles.Tables(TableIndex))
                ' Same row-range rule as ToPropertyBag: an index past the end yields a read-only
                ' bag with no values loaded.
                If dvSkinStyles.Count > RowIndex Then
                    Dim aRow As DataRowView = dvSkinStyles(RowIndex)
                    pbBag.Properties.Item("IDSkinStyles").InitializeValues(aRow("IDSkinStyles"))
                    pbBag.Properties.Item("SkinsID").InitializeValues(aRow("SkinsID"))
                    pbBag.Properties.Item("ConfigStylesID").InitializeValues(aRow("ConfigStylesID"))
                    pbBag.Properties.Item("Title").InitializeValues(aRow("Title"))
                    pbBag.Properties.Item("Name").InitializeValues(aRow("Name"))
                    pbBag.Properties.Item("Release").InitializeValues(aRow("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(aRow("LastUpdated"))
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        '************************************************************************
        '*  Name: ToPreviewBags
        '*  Purpose: Serializes a dataset to a hashtable of preview PropertyBags
        '*  Parameters: Serializes each row of a dataset to a PropertyBag
        '*  Overload Members: ToPreviewBags
        '*          dsSkinStyles=dataset with source data
        '*          aHash=(Optional) Display values by record id
        '*          TableIndex=(Optional) Index of dataset table to import
        '*          DefaultProperty - (Optional) The default property for the bag
        '*          DisplayProperty - (Optional) The display property for the bag
        '*  Returns: Hashtable
        '*************************************************************************
        Public Function ToPreviewBags(ByRef dsSkinStyles As DataSet, Optional ByVal aHash As beldaVan.core.support.serialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            ' The result maps each row's preview bag, as the key, to the text to display for that
            ' row, as the value.
            Dim ret As New Hashtable
            ' A Nothing dataset returns an empty table, not Nothing.
            If dsSkinStyles Is Nothing Then Return ret
            Try
                ' Every current row of the chosen table is converted, in table order.
                Dim dvSkinStyles As New DataView(dsSkinStyles.Tables(TableIndex))
                Dim pbBag As support.PropertyBag
                For Each aRow As DataRowView In dvSkinStyles
                    ' A fresh read-only bag is built for each row so no two rows share one. If
                    ' building fails, the whole method returns Nothing, unlike the empty table
                    ' returned for a Nothing dataset or after an exception.
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    pbBag.Properties.Item("IDSkinStyles").InitializeValues(aRow("IDSkinStyles"))
                    pbBag.Properties.Item("SkinsID").InitializeValues(aRow("SkinsID"))
                    pbBag.Properties.Item("ConfigStylesID").InitializeValues(aRow("ConfigStylesID"))
                    pbBag.Properties.Item("Title").InitializeValues(aRow("Title"))
                    pbBag.Properties.Item("Name").InitializeValues(aRow("Name"))
                    pbBag.Properties.Item("Release").InitializeValues(aRow("Release"))
                    pbBag.Properties.Item("LastUpdated").InitializeValues(aRow("LastUpdated"))
                    ' Display text comes from aHash when it has an entry under the identifier as a
                    ' string, e.g. ID 7 looks up key "7" and uses that entry's value; otherwise
                    ' the row's Title is used.
                    If aHash IsNot Nothing AndAlso aHash.ContainsKey(CStr(aRow("IDSkinStyles"))) Then
                        ret.Add(pbBag, aHash(CStr(aRow("IDSkinStyles"))).value)
                    Else
                        ret.Add(pbBag, aRow("Title"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' After a failure, bags added before the error are dropped and an empty table is
                ' returned.
                ret = New Hashtable
            End Try
            Return ret
        End Function
        '************************************************************************
        '*  Name: FromPropertyBag
        '*  Purpose: Serializes a PropertyBag to a SkinStyles object
        '*  Overload Members: FromPropertyBag
        '*  Parameters: pbSkinStyles=PropertyBag with source data
        '*          objSkinStyles=SkinStyles object to serialize to
        '*          CreateIfNothing=(Optional) Force the creation of a new SkinStyles object
        '*  Returns: True/False on Success/Failure
        '*  Side Effects: If objSkinStyles=Nothing and CreateIfNothing=False then
        '*          the values are loaded into this object.
        '*************************************************************************
        Public Function FromPropertyBag(ByRef pbSkinStyles As support.PropertyBag, Optional ByRef objSkinStyles As SkinStyles = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag returns False without touching any record.
            If pbSkinStyles Is Nothing Then Return False
            Dim ret As Boolean = True
            Try
                ' With CreateIfNothing set and no target supplied, a new record is created and
                ' handed back through the ByRef parameter, so the values never go into this
                ' instance in that case.
                If CreateIfNothing And objSkinStyles Is Nothing Then objSkinStyles = New SkinStyles
                If objSkinStyles Is Nothing Then
                    ' Loading into this instance writes the fields directly, so PropertyChange is
                    ' not raised and the dirty flag is not set. SkinsID and ConfigStylesID are
                    ' read through RawValue and converted with ToInt32, and the rest through Value
                    ' with implicit conversion.
                    _IDSkinStyles = pbSkinStyles.Properties.Item("IDSkinStyles").Value
                    _SkinsID = pbSkinStyles.Properties.Item("SkinsID").RawValue.ToInt32()
                    _ConfigStylesID = pbSkinStyles.Properties.Item("ConfigStylesID").RawValue.ToInt32()
                    _Title = pbSkinStyles.Properties.Item("Title").Value
                    _Name = pbSkinStyles.Properties.Item("Name").Value
                    _Release = pbSkinStyles.Properties.Item("Release").Value
                    _LastUpdated = pbSkinStyles.Properties.Item("LastUpdated").Value
                Else
                    ' Loading into another record goes through its public setters, so each
                    ' differing value raises PropertyChange and marks that record dirty, and stays
                    ' unchanged if ev comes back True; the identifier passes through the ID
                    ' setter.
                    objSkinStyles.IDSkinStyles = pbSkinStyles.Properties.Item("IDSkinStyles").Value
                    objSkinStyles.SkinsID = pbSkinStyles.Properties.Item("SkinsID").RawValue.ToInt32()
                    objSkinStyles.ConfigStylesID = pbSkinStyles.Properties.Item("ConfigStylesID").RawValue.ToInt32()
                    objSkinStyles.Title = pbSkinStyles.Properties.Item("Title").Value
                    objSkinStyles.Name = pbSkinStyles.Properties.Item("Name").Value
                    objSkinStyles.Release = pbSkinStyles.Properties.Item("Release").Value
                    objSkinStyles.LastUpdated = pbSkinStyles.Properties.Item("LastUpdated").Value
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' A conversion failure partway through leaves the earlier values already stored in
                ' the target.
                ret = False
            End Try
            Return ret
        End Function

        '************************************************************************
        '*  Name: CreatePropertyBag
        '*  Purpose: Creates the property structure for a SkinStyles object in a PropertyBag
        '*  Overload Members: CreatePropertyBag
        '*  Parameters: pbBag=PropertyBag to create property structure in
        '*          DefaultProperty=(Optional) Default Property Name
        '*          DisplayProperty=(Optional) Display Property Name
        '*  Returns: PropertyBag
        '*************************************************************************
        Public Function CreatePropertyBag(ByRef pbBag As support.propertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As support.propertyBag
            Try
                pbBag = New support.propertyBag
                ' Each spec's title, category and description come from the Properties entry under
                ' the same key, so every name used here must have been registered by
                ' LoadProperties.
                Dim psSpec As support.propertySpec = New support.propertySpec("IDSkinStyles", properties("IDSkinStyles").Title, GetType(Integer), Properties("IDSkinStyles").Category, Properties("IDSkinStyles").Description)
                ' The identifier is the only property marked read-only in an editable bag.
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' Without an explicit default property the identifier is used; DisplayProperty is
                ' stored as given, even when it is Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSkinStyles"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' Specs are added in a fixed order, identifier first and LastUpdated last, and the
                ' fill methods later look them up by name.
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("SkinsID", properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties("SkinsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("ConfigStylesID", properties("ConfigStylesID").Title, GetType(Integer), Properties("ConfigStylesID").Category, Properties("ConfigStylesID").Description)
                pbBag.Properties.Add(psSpec)
                ' Title and Name use the text spec type with an extra True argument; the other
                ' five use the plain spec with their value type.
                psSpec = New support.propertyTextSpec("Title", properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertyTextSpec("Name", properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("Release", properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("LastUpdated", properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        '************************************************************************
        '*  Name: CreatePreviewBag
        '*  Purpose: Creates a Preview structure for a SkinStyles object in a PropertyBag
        '*  Overload Members: CreatePreviewBag
        '*  Parameters: pbBag=PropertyBag to create property structure in
        '*          IsReadOnly=(Optional) Whether the bag is read only
        '*          DefaultProperty=(Optional) Default Property Name
        '*          DisplayProperty=(Optional) Display Property Name
        '*  Returns: PropertyBag
        '*************************************************************************
        Public Function CreatePreviewBag(ByRef pbBag As support.propertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As support.propertyBag
            Try
                pbBag = New support.propertyBag
                ' Builds the same seven specs as CreatePropertyBag, with the same read-only
                ' identifier and default-property rule.
                Dim psSpec As support.propertySpec = New support.propertySpec("IDSkinStyles", properties("IDSkinStyles").Title, GetType(Integer), Properties("IDSkinStyles").Category, Properties("IDSkinStyles").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDSkinStyles"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("SkinsID", properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties("SkinsID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("ConfigStylesID", properties("ConfigStylesID").Title, GetType(Integer), Properties("ConfigStylesID").Category, Properties("ConfigStylesID").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertyTextSpec("Title", properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertyTextSpec("Name", properties("Name").Title, GetType(String), Properties("Name").Category, Properties("Name").Description, True)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("Release", properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psSpec)
                psSpec = New support.propertySpec("LastUpdated", properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psSpec)
                ' The read-only switch applies to the whole bag and is set only after all seven
                ' specs are added; ToPreviewBag and ToPreviewBags always pass True.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
        '************************************************************************
        '*  Name: LoadProperties
        '*  Purpose: Creates a list of properties for the object
        '*************************************************************************
        Protected Overrides Sub LoadProperties()
            ' The bag builders read these definitions by key, so each of the seven keys must be
            ' registered here under exactly the names used there.
            Properties.Add("IDSkinStyles", New support.propertyDefinition("IDSkinStyles"))
            Properties.Add("SkinsID", New support.propertyDefinition("SkinsID"))
            Properties.Add("ConfigStylesID", New support.propertyDefinition("ConfigStylesID"))
            ' Title, Release and LastUpdated pass extra text and a category, and the other four
            ' are built from their key alone; Release is registered with the text "Status" rather
            ' than its own name.
            Properties.Add("Title", New support.propertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("Name", New support.propertyDefinition("Name"))
            Properties.Add("Release", New support.propertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New support.propertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        End Sub

        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            ' Reports Object rather than a numeric code, even though most conversions below
            ' produce numbers.
            Return TypeCode.Object
        End Function
        ''' <summary>
        ''' True only for a positive identifier; 0, which a new record has, and any negative value
        ''' give False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDSkinStyles > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' Converts the identifier with range checking, so an ID of 300 or any negative ID
            ' throws OverflowException; the provider is ignored here and in the other numeric
            ' conversions.
            Return Convert.ToByte(_IDSkinStyles)
        End Function
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' The identifier becomes the character with that code; values below 0 or above 65535
            ' throw OverflowException.
            Return Convert.ToChar(_IDSkinStyles)
        End Function
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            ' The only conversion not based on the identifier: it returns the last-update time as
            ' stored.
            Return _LastUpdated
        End Function
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Decimal, Double and Int64 can hold any Int32 exactly, so these conversions never
            ' overflow.
            Return Convert.ToDecimal(_IDSkinStyles)
        End Function
        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDSkinStyles)
        End Function
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Int16 holds -32768 to 32767, so an ID of 40000 throws OverflowException.
            Return Convert.ToInt16(_IDSkinStyles)
        End Function
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the identifier unchanged, without going through Convert.
            Return _IDSkinStyles
        End Function
        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDSkinStyles)
        End Function
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As System.SByte Implements System.IConvertible.ToSByte
            ' SByte holds -128 to 127, so an ID of 200 throws OverflowException.
            Return Convert.ToSByte(_IDSkinStyles)
        End Function
        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' Single keeps about seven significant digits, so large IDs round, e.g. 16777217
            ' becomes 16777216.
            Return Convert.ToSingle(_IDSkinStyles)
        End Function
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Gives the same text as the parameterless ToString; the provider is not used.
            Return Convert.ToString(_IDSkinStyles)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Converts the identifier, not the record, to the requested type, e.g. String gives
            ' "42" for ID 42. Types Convert cannot reach from Int32, such as DateTime, throw
            ' InvalidCastException.
            Return Convert.ChangeType(_IDSkinStyles, conversionType)
        End Function
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
            ' Unsigned targets reject any negative identifier with OverflowException, and UInt16
            ' also rejects values above 65535.
            Return Convert.ToUInt16(_IDSkinStyles)
        End Function
        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDSkinStyles)
        End Function
        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDSkinStyles)
        End Function
    End Class
End Namespace
