' Holds one language record (id, portal, title, character set, content type and code, two font
' strings, release and update time) and moves it between object, DataSet and property-bag forms.
' CreateDataset defines the single "Language" table that ToDataSet fills from this instance or an
' array, and FromDataSet reads that table back, either into this instance or into new objects
' built through Fill. CreatePropertyBag and CreatePreviewBag build bag specs from the Properties
' entries added in LoadProperties; the ToPropertyBag, ToPreviewBag and ToPreviewBags methods then
' load values into those specs, and FromPropertyBag copies them back. Every conversion catches its
' exceptions and hands them to RaiseError when ThrowErrors is set, or otherwise to
' ExceptionManager.Publish. The IConvertible members reduce the object to its IDLanguage value, or
' to LastUpdated for dates.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Core.Support

Namespace Transport
    ''' <summary>
    ''' The XML root is named "Language", and each public property below is written as an attribute
    ''' of that element. ID is excluded from XML, so the id appears only once, as the IDLanguage
    ''' attribute.
    ''' </summary>
    <Serializable(), XmlRoot("Language")> _
    Public Class Language
        Inherits Base
        Implements IConvertible

        ''' <summary>
        ''' No field is checked here, so every instance is marked valid whatever its content. Each
        ''' constructor, Fill and each accepted property change call this, so any rule added here
        ''' will run on all of those paths.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub
        ''' <summary>
        ''' Builds an empty record: ids 0, empty strings, and LastUpdated taken from Now() at field
        ''' initialisation.
        ''' </summary>
        Sub New()
            MyBase.New("Language")
            Validate()
        End Sub
        ''' <summary>
        ''' Same as the default constructor, but keeps the supplied CacheManager in the inherited
        ''' Cache property; the ByRef parameter is only read.
        ''' </summary>
        Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Language")
            Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Sets every field directly instead of going through the property setters, so no
        ''' PropertyChange notification runs and the dirty flag is not set by construction.
        ''' </summary>
        Sub New(ByVal IDLanguage As Integer, _
                ByVal PortalID As Integer, _
                ByVal Title As String, _
                ByVal CharSet As String, _
                ByVal ContentType As String, _
                ByVal ContentCode As String, _
                ByVal fontDefault As String, _
                ByVal fontAdd As String, _
                ByVal Release As Integer, _
                ByVal LastUpdated As Date)
            MyBase.New("Language")
            _IDLanguage = IDLanguage
            _PortalID = PortalID
            _Title = Title
            _CharSet = CharSet
            _ContentType = ContentType
            _ContentCode = ContentCode
            _fontDefault = fontDefault
            _fontAdd = fontAdd
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites all ten fields in place, with no PropertyChange call and no change to the
        ''' dirty flag. FromDataSet relies on this when it builds array items from rows, so loaded
        ''' objects start out unchanged.
        ''' </summary>
        Public Sub Fill(ByVal IDLanguage As Integer, _
                ByVal PortalID As Integer, _
                ByVal Title As String, _
                ByVal CharSet As String, _
                ByVal ContentType As String, _
                ByVal ContentCode As String, _
                ByVal fontDefault As String, _
                ByVal fontAdd As String, _
                ByVal Release As Integer, _
                ByVal LastUpdated As Date)
            _IDLanguage = IDLanguage
            _PortalID = PortalID
            _Title = Title
            _CharSet = CharSet
            _ContentType = ContentType
            _ContentCode = ContentCode
            _fontDefault = fontDefault
            _fontAdd = fontAdd
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub
        ''' <summary>
        ''' Returns only the id as text; for example, IDLanguage 12 gives "12", and a new record
        ''' gives "0".
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Return _IDLanguage.ToString
        End Function
        ''' <summary>
        ''' Two objects are equal only when their runtime types match exactly and their IDLanguage
        ''' values match; no other field is compared. Two unsaved records that both still have id 0
        ''' therefore compare as equal, and an instance of a derived type never equals a plain
        ''' Language.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            Else
                Return (CType(obj, Transport.Language).IDLanguage = IDLanguage)
            End If
        End Function

        ''' <summary>
        ''' Key of the record. ToString, Equals, ToBoolean and the numeric conversions all read it,
        ''' and CreateDataset makes its column the primary key.
        ''' </summary>
        Private _IDLanguage As Integer = 0
        Private _PortalID As Integer = 0
        Private _Title As String = ""
        Private _CharSet As String = ""
        Private _ContentType As String = ""
        Private _ContentCode As String = ""
        Private _fontDefault As String = ""
        Private _fontAdd As String = ""
        Private _Release As Integer = 0
        ''' <summary>
        ''' Takes the current time when the object is created, so a record that is never loaded
        ''' still carries a timestamp.
        ''' </summary>
        Private _LastUpdated As DateTime = Now()

        ''' <summary>
        ''' Overrides the inherited ID and stays out of XML and out of property grids; the visible
        ''' IDLanguage property routes its writes through this setter.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDLanguage
            End Get
            Set(ByVal Value As Integer)
                ' Writing the same value again is a no-op: no notification, no dirty flag and no
                ' Validate.
                If Value <> _IDLanguage Then
                    Dim Cancel As Boolean = False
                    ' The change is reported under the name "IDLanguage", not "ID", so listeners
                    ' see one name whichever property was used.
                    PropertyChange(Me, "IDLanguage", Value, _IDLanguage, Cancel)
                    ' The new value is stored only if Cancel is still False after PropertyChange
                    ' returns; otherwise the old id stays and the dirty flag is left untouched.
                    If Not Cancel Then
                        _IsDirty = True
                        _IDLanguage = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized id attribute. Its setter delegates to ID so both names share one change,
        ''' dirty and validation path.
        ''' </summary>
        <XmlAttribute("IDLanguage"), Description("The unique id assigned to the record")> _
        Public Property IDLanguage() As Integer
            Get
                Return _IDLanguage
            End Get
            Set(ByVal Value As Integer)
                Me.ID = Value
            End Set
        End Property

        <XmlAttribute("PortalID"), Description("")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' Same guarded pattern as the id: compare, notify with the old and new values, and
                ' store, mark dirty and revalidate only when the change was not cancelled.
                If Value <> _PortalID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Title"), Description("")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' VB string comparison treats Nothing and "" as equal, so assigning Nothing to an
                ' empty Title (or "" to a Nothing one) counts as no change and raises no
                ' notification.
                If Value <> _Title Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Title = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CharSet"), Description("")> _
        Public Property CharSet() As String
            Get
                Return _CharSet
            End Get
            Set(ByVal Value As String)
                ' Follows the same compare, notify, cancel check and store sequence as Title; the
                ' same Nothing and "" equality applies.
                If Value <> _CharSet Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "CharSet", Value, _CharSet, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CharSet = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ContentType"), Description("")> _
        Public Property ContentType() As String
            Get
                Return _ContentType
            End Get
            Set(ByVal Value As String)
                ' Follows the same guarded pattern; an unchanged value returns at once without
                ' calling PropertyChange.
                If Value <> _ContentType Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "ContentType", Value, _ContentType, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _ContentType = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ContentCode"), Description("")> _
        Public Property ContentCode() As String
            Get
                Return _ContentCode
            End Get
            Set(ByVal Value As String)
                ' Follows the same guarded pattern; only an accepted change marks the record
                ' dirty.
                If Value <> _ContentCode Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "ContentCode", Value, _ContentCode, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _ContentCode = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("fontDefault"), Description("")> _
        Public Property fontDefault() As String
            Get
                Return _fontDefault
            End Get
            Set(ByVal Value As String)
                ' Follows the same guarded pattern, reported to PropertyChange as "fontDefault".
                If Value <> _fontDefault Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "fontDefault", Value, _fontDefault, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _fontDefault = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("fontAdd"), Description("")> _
        Public Property fontAdd() As String
            Get
                Return _fontAdd
            End Get
            Set(ByVal Value As String)
                ' Follows the same guarded pattern, reported to PropertyChange as "fontAdd".
                If Value <> _fontAdd Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "fontAdd", Value, _fontAdd, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _fontAdd = Value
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
                ' Integer comparison, so only a real change in the number triggers notification
                ' and the dirty flag.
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

        <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' Date values are compared exactly, so setting the same instant again does
                ' nothing, while a difference of a single tick counts as a change.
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

        ''' <summary>
        ''' With no array, returns a one-row table holding this instance's fields. With an array,
        ''' returns one row per item and ignores this instance's own values. An empty array yields
        ''' the table with no rows. The array is passed ByRef but never reassigned.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objLanguage() As Transport.Language = Nothing) As DataSet
            Try
                Dim objRow As DataRow
                Dim objLanguageItem As Transport.Language
                Dim dsLanguage As DataSet
                ' If the schema cannot be built, CreateDataset has already reported the error, and
                ' control falls to the final Return Nothing.
                If CreateDataset(dsLanguage) Then

                    If objLanguage Is Nothing Then
                        objRow = dsLanguage.Tables("Language").NewRow
                        objRow("IDLanguage") = _IDLanguage
                        objRow("PortalID") = _PortalID
                        objRow("Title") = _Title
                        objRow("CharSet") = _CharSet
                        objRow("ContentType") = _ContentType
                        objRow("ContentCode") = _ContentCode
                        objRow("fontDefault") = _fontDefault
                        objRow("fontAdd") = _fontAdd
                        objRow("Release") = _Release
                        objRow("LastUpdated") = _LastUpdated
                        ' Rows.Add enforces the IDLanguage primary key from CreateDataset.
                        dsLanguage.Tables("Language").Rows.Add(objRow)
                    Else
                        ' Two items with the same ID make the second Rows.Add throw a constraint
                        ' exception. The catch below reports it, and the method then ends at
                        ' Return Nothing unless RaiseError propagates it.
                        For Each objLanguageItem In objLanguage
                            objRow = dsLanguage.Tables("Language").NewRow
                            ' Items are read through their public properties, so values changed on
                            ' an item since loading are the ones exported.
                            objRow("IDLanguage") = objLanguageItem.ID
                            objRow("PortalID") = objLanguageItem.PortalID
                            objRow("Title") = objLanguageItem.Title
                            objRow("CharSet") = objLanguageItem.CharSet
                            objRow("ContentType") = objLanguageItem.ContentType
                            objRow("ContentCode") = objLanguageItem.ContentCode
                            objRow("fontDefault") = objLanguageItem.fontDefault
                            objRow("fontAdd") = objLanguageItem.fontAdd
                            objRow("Release") = objLanguageItem.Release
                            objRow("LastUpdated") = objLanguageItem.LastUpdated
                            dsLanguage.Tables("Language").Rows.Add(objRow)
                        Next
                    End If
                    Return dsLanguage
                End If
            Catch exp As Exception
                ' The error is handled here, so the caller only sees Nothing as the result unless
                ' RaiseError rethrows.
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If

            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the table at TableIndex, not the table by name, so any table with the same column
        ''' names can be loaded. Returns False for a null DataSet, an empty table or any exception,
        ''' and True otherwise.
        ''' </summary>
        Public Function FromDataSet(ByRef dsLanguage As DataSet, Optional ByRef objLanguage() As Transport.Language = Nothing, Optional ByVal TableIndex As Int32 = 0) As Boolean
            If dsLanguage Is Nothing Then Return False
            Dim Success As Boolean = True
            Dim objRow As DataRowView
            Dim objLanguageItem As Transport.Language
            Try
                ' An out-of-range TableIndex throws here; the catch turns that into a False
                ' result.
                Dim objView As New DataView(dsLanguage.Tables(TableIndex))
                If objView.Count > 0 Then
                    Dim i As Integer = 0
                    ' With no array argument, only the first row is used and the rest are ignored.
                    ' The fields are written directly, so the dirty flag and Validate are not
                    ' touched.
                    If objLanguage Is Nothing Then
                        objRow = objView(0)
                        ' A DBNull in a column cannot be converted to Integer, String or Date and
                        ' throws. Any fields already assigned in this block keep their new values,
                        ' and the method returns False.
                        _IDLanguage = objRow("IDLanguage")
                        _PortalID = objRow("PortalID")
                        _Title = objRow("Title")
                        _CharSet = objRow("CharSet")
                        _ContentType = objRow("ContentType")
                        _ContentCode = objRow("ContentCode")
                        _fontDefault = objRow("fontDefault")
                        _fontAdd = objRow("fontAdd")
                        _Release = objRow("Release")
                        _LastUpdated = objRow("LastUpdated")
                    Else
                        ' Because the parameter is ByRef, the caller's variable receives a new
                        ' array sized to the row count; for example, 3 rows give indices 0 to 2.
                        ' Any array passed in is discarded, not filled.
                        ReDim objLanguage(objView.Count - 1)
                        For Each objRow In objView
                            ' Each row gets a fresh object filled through Fill, so the new items
                            ' are not flagged dirty and no change notifications fire.
                            objLanguage(i) = New Language
                            objLanguage(i).Fill(objRow("IDLanguage"), _
                                objRow("PortalID"), _
                                objRow("Title"), _
                                objRow("CharSet"), _
                                objRow("ContentType"), _
                                objRow("ContentCode"), _
                                objRow("fontDefault"), _
                                objRow("fontAdd"), _
                                objRow("Release"), _
                                objRow("LastUpdated"))
                            ' i advances in step with the DataView enumeration, so array order
                            ' follows the view's row order.
                            i += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array variable (when one was supplied) as
                    ' well as returning False.
                    objLanguage = Nothing
                    Return False
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                ' Any exception while reading makes the result False, even when some rows or
                ' fields were already copied.
                Success = False
            End Try
            Return Success
        End Function

        ''' <summary>
        ''' The DataSet is created through the ByRef parameter before the table is built. If a later
        ''' step fails, the caller still holds that new DataSet, but the method returns False.
        ''' </summary>
        Public Function CreateDataset(ByRef dsLanguage As DataSet) As Boolean
            Dim Success As Boolean = True
            Try
                Dim objColumn As DataColumn
                dsLanguage = New DataSet
                'Create the current table
                With dsLanguage.Tables.Add("Language")
                    ' Only this column is kept in a variable, because it becomes the primary key
                    ' below. Duplicate IDLanguage values are therefore rejected when rows are
                    ' added.
                    objColumn = .Columns.Add("IDLanguage", Type.GetType("System.Int32"))
                    ' Column names and order must match the names used by ToDataSet, FromDataSet
                    ' and the bag loaders; renaming one here breaks the lookups there.
                    .Columns.Add("PortalID", Type.GetType("System.Int32"))
                    .Columns.Add("Title", Type.GetType("System.String"))
                    .Columns.Add("CharSet", Type.GetType("System.String"))
                    .Columns.Add("ContentType", Type.GetType("System.String"))
                    .Columns.Add("ContentCode", Type.GetType("System.String"))
                    .Columns.Add("fontDefault", Type.GetType("System.String"))
                    .Columns.Add("fontAdd", Type.GetType("System.String"))
                    .Columns.Add("Release", Type.GetType("System.Int32"))
                    ' LastUpdated is typed as DateTime so that FromDataSet can assign it straight
                    ' back to the Date field.
                    .Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                    'Create the PrimaryKey for the table
                    .PrimaryKey = New DataColumn() {objColumn}
                End With
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                Success = False
            End Try
            Return Success
        End Function

        ''' <summary>
        ''' Builds a fresh editable bag through CreatePropertyBag and loads it from this instance,
        ''' or from the given object when one is passed. If the spec building fails the result is
        ''' Nothing; an exception during loading is reported and also gives Nothing.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objLanguage As Transport.Language = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                ' Nothing is passed as the ByRef bag argument, so the only handle on the new bag
                ' is the return value, which is kept in the function name and returned when the
                ' block ends.
                ToPropertyBag = CreatePropertyBag(Nothing, DefaultProperty, DisplayProperty)
                If ToPropertyBag Is Nothing Then Return Nothing
                ' Without an argument this reads the private fields; with one it reads the other
                ' object's public properties. Property names must match the keys added in
                ' CreatePropertyBag.
                If objLanguage Is Nothing Then
                    ToPropertyBag.Properties("IDLanguage").InitializeValues(_IDLanguage)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("CharSet").InitializeValues(_CharSet)
                    ToPropertyBag.Properties("ContentType").InitializeValues(_ContentType)
                    ToPropertyBag.Properties("ContentCode").InitializeValues(_ContentCode)
                    ToPropertyBag.Properties("fontDefault").InitializeValues(_fontDefault)
                    ToPropertyBag.Properties("fontAdd").InitializeValues(_fontAdd)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ToPropertyBag.Properties("IDLanguage").InitializeValues(objLanguage.IDLanguage)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objLanguage.PortalID)
                    ToPropertyBag.Properties("Title").InitializeValues(objLanguage.Title)
                    ToPropertyBag.Properties("CharSet").InitializeValues(objLanguage.CharSet)
                    ToPropertyBag.Properties("ContentType").InitializeValues(objLanguage.ContentType)
                    ToPropertyBag.Properties("ContentCode").InitializeValues(objLanguage.ContentCode)
                    ToPropertyBag.Properties("fontDefault").InitializeValues(objLanguage.fontDefault)
                    ToPropertyBag.Properties("fontAdd").InitializeValues(objLanguage.fontAdd)
                    ToPropertyBag.Properties("Release").InitializeValues(objLanguage.Release)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objLanguage.LastUpdated)
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Loads the row at RowIndex of the table at TableIndex. A null DataSet gives a bag with
        ''' the default display settings, not the DefaultProperty and DisplayProperty passed in.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsLanguage As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            If dsLanguage Is Nothing Then Return CreatePropertyBag(Nothing)
            Dim Success As Boolean = True
            Dim objRow As DataRowView
            Try
                ToPropertyBag = CreatePropertyBag(Nothing, DefaultProperty, DisplayProperty)
                If ToPropertyBag Is Nothing Then Return Nothing
                Dim objView As New DataView(dsLanguage.Tables(TableIndex))
                ' If RowIndex is past the end (for example, RowIndex 2 on a 2-row table), the bag
                ' is still returned, with its specs but no values loaded.
                If objView.Count > RowIndex Then
                    objRow = objView.Item(RowIndex)
                    ' Raw row values, including DBNull, are passed to InitializeValues unchanged;
                    ' nothing is converted here.
                    ToPropertyBag.Properties("IDLanguage").InitializeValues(objRow("IDLanguage"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    ToPropertyBag.Properties("Title").InitializeValues(objRow("Title"))
                    ToPropertyBag.Properties("CharSet").InitializeValues(objRow("CharSet"))
                    ToPropertyBag.Properties("ContentType").InitializeValues(objRow("ContentType"))
                    ToPropertyBag.Properties("ContentCode").InitializeValues(objRow("ContentCode"))
                    ToPropertyBag.Properties("fontDefault").InitializeValues(objRow("fontDefault"))
                    ToPropertyBag.Properties("fontAdd").InitializeValues(objRow("fontAdd"))
                    ToPropertyBag.Properties("Release").InitializeValues(objRow("Release"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                ' Any failure while reading the table gives Nothing rather than a partly filled
                ' bag.
                ToPropertyBag = Nothing
            End Try
        End Function

        Public Function ToPreviewBag(ByRef dsLanguage As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' A missing DataSet yields an empty read-only preview bag.
            If dsLanguage Is Nothing Then Return CreatePreviewBag(Nothing)
            ' Success is declared but never read in this method.
            Dim Success As Boolean = True
            Dim objRow As DataRowView
            Try
                ' Same as ToPropertyBag except that the bag comes from CreatePreviewBag with
                ' IsReadOnly True, so the whole bag is marked read-only.
                ToPreviewBag = CreatePreviewBag(Nothing, True, DefaultProperty, DisplayProperty)
                If ToPreviewBag Is Nothing Then Return Nothing
                Dim objView As New DataView(dsLanguage.Tables(TableIndex))
                ' As in ToPropertyBag, an out-of-range RowIndex returns the empty read-only bag
                ' with no values loaded.
                If objView.Count > RowIndex Then
                    objRow = objView.Item(RowIndex)
                    ToPreviewBag.Properties("IDLanguage").InitializeValues(objRow("IDLanguage"))
                    ToPreviewBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    ToPreviewBag.Properties("Title").InitializeValues(objRow("Title"))
                    ToPreviewBag.Properties("CharSet").InitializeValues(objRow("CharSet"))
                    ToPreviewBag.Properties("ContentType").InitializeValues(objRow("ContentType"))
                    ToPreviewBag.Properties("ContentCode").InitializeValues(objRow("ContentCode"))
                    ToPreviewBag.Properties("fontDefault").InitializeValues(objRow("fontDefault"))
                    ToPreviewBag.Properties("fontAdd").InitializeValues(objRow("fontAdd"))
                    ToPreviewBag.Properties("Release").InitializeValues(objRow("Release"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                ' An exception gives Nothing, while a null DataSet gives an empty bag, so callers
                ' must handle both results.
                ToPreviewBag = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns a Hashtable with one read-only bag per row as the key, and a display value as
        ''' the item. A null DataSet or an exception gives an empty table, but a failure to create
        ''' any bag gives Nothing.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsLanguage As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim objHash As New Hashtable
            If dsLanguage Is Nothing Then Return objHash
            Try
                ' Rows are enumerated in DataView order; an empty table gives an empty Hashtable.
                Dim objView As New DataView(dsLanguage.Tables(TableIndex))
                For Each objRow As DataRowView In objView
                    Dim objBag As beldaVan.Core.Support.PropertyBag
                    ' CreatePreviewBag assigns the new bag through its ByRef argument, which fills
                    ' objBag, and its return value is only checked for Nothing. A Nothing result
                    ' abandons the whole call and discards any rows already added.
                    If CreatePreviewBag(objBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    objBag.Properties("IDLanguage").InitializeValues(objRow("IDLanguage"))
                    objBag.Properties("PortalID").InitializeValues(objRow("PortalID"))
                    objBag.Properties("Title").InitializeValues(objRow("Title"))
                    objBag.Properties("CharSet").InitializeValues(objRow("CharSet"))
                    objBag.Properties("ContentType").InitializeValues(objRow("ContentType"))
                    objBag.Properties("ContentCode").InitializeValues(objRow("ContentCode"))
                    objBag.Properties("fontDefault").InitializeValues(objRow("fontDefault"))
                    objBag.Properties("fontAdd").InitializeValues(objRow("fontAdd"))
                    objBag.Properties("Release").InitializeValues(objRow("Release"))
                    objBag.Properties("LastUpdated").InitializeValues(objRow("LastUpdated"))
                    ' The lookup key is the id as text; for example, IDLanguage 7 is looked up as
                    ' "7". When aHash has that key, its entry's value is used as the display
                    ' value.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(objRow("IDLanguage"))) Then
                        ' Bags are fresh objects, so two rows never collide as keys even if their
                        ' ids repeat.
                        objHash.Add(objBag, aHash.item(CStr(objRow("IDLanguage"))).value)
                    Else
                        ' Without a matching aHash entry, the row's Title becomes the display
                        ' value.
                        objHash.Add(objBag, objRow("Title"))
                    End If
                Next
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                ' After an error the table is replaced with an empty one, so rows added before the
                ' failure are not returned.
                objHash = New Hashtable
            End Try
            Return objHash
        End Function

        ''' <summary>
        ''' Copies bag values back into this instance, or into objLanguage when one is given. A null
        ''' bag returns False without touching anything.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbLanguage As beldaVan.Core.Support.PropertyBag, Optional ByRef objLanguage As Transport.Language = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            If pbLanguage Is Nothing Then Return False
            Dim Success As Boolean = True
            Try
                ' With CreateIfNothing set and no target, a new Language is created and, through
                ' the ByRef parameter, returned to the caller once filled.
                If CreateIfNothing And objLanguage Is Nothing Then
                    objLanguage = New Language
                End If
                ' Writing to this instance sets the fields directly, so no change notification and
                ' no dirty flag result. Writing to another object goes through its setters, so
                ' each changed value notifies, can be cancelled, marks that object dirty and
                ' revalidates.
                If objLanguage Is Nothing Then
                    _IDLanguage = pbLanguage.Properties("IDLanguage").Value
                    ' PortalID alone is read through RawValue.ToInt32 rather than Value; the other
                    ' properties rely on VB implicit conversion of Value.
                    _PortalID = pbLanguage.Properties("PortalID").RawValue.ToInt32
                    _Title = pbLanguage.Properties("Title").Value
                    _CharSet = pbLanguage.Properties("CharSet").Value
                    _ContentType = pbLanguage.Properties("ContentType").Value
                    _ContentCode = pbLanguage.Properties("ContentCode").Value
                    _fontDefault = pbLanguage.Properties("fontDefault").Value
                    _fontAdd = pbLanguage.Properties("fontAdd").Value
                    ' A value that cannot convert to the field's type throws. Fields set before
                    ' that point keep their new values, and the method returns False.
                    _Release = pbLanguage.Properties("Release").Value
                    _LastUpdated = pbLanguage.Properties("LastUpdated").Value
                Else
                    ' Assigning through IDLanguage goes through ID, so the id change is reported
                    ' as "IDLanguage" like any other id write.
                    objLanguage.IDLanguage = pbLanguage.Properties("IDLanguage").Value
                    objLanguage.PortalID = pbLanguage.Properties("PortalID").RawValue.ToInt32
                    objLanguage.Title = pbLanguage.Properties("Title").Value
                    objLanguage.CharSet = pbLanguage.Properties("CharSet").Value
                    objLanguage.ContentType = pbLanguage.Properties("ContentType").Value
                    objLanguage.ContentCode = pbLanguage.Properties("ContentCode").Value
                    objLanguage.fontDefault = pbLanguage.Properties("fontDefault").Value
                    objLanguage.fontAdd = pbLanguage.Properties("fontAdd").Value
                    objLanguage.Release = pbLanguage.Properties("Release").Value
                    objLanguage.LastUpdated = pbLanguage.Properties("LastUpdated").Value
                End If
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                Success = False
            End Try
            Return Success
        End Function

        ''' <summary>
        ''' Builds ten specs in the column order used by the DataSet, taking each caption, category
        ''' and description from the Properties entry with the same key. A missing key throws, which
        ''' is reported and makes both the ByRef bag and the return value Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim apsTemp As beldaVan.Core.Support.PropertySpec
                apsTemp = New beldaVan.Core.Support.PropertySpec("IDLanguage", Properties("IDLanguage").Title, GetType(Integer), Properties("IDLanguage").Category, Properties("IDLanguage").Description)
                ' The id spec is the only one marked read-only, so the id is shown but cannot be
                ' edited in the bag.
                apsTemp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' When no DefaultProperty is given, IDLanguage is used; DisplayProperty is stored
                ' as given, even if it is Nothing.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDLanguage"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(apsTemp)
                ' The string fields use PropertyTextSpec with an extra True argument, unlike the
                ' Integer and DateTime fields, which use a plain PropertySpec.
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("CharSet", Properties("CharSet").Title, GetType(String), Properties("CharSet").Category, Properties("CharSet").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("ContentType", Properties("ContentType").Title, GetType(String), Properties("ContentType").Category, Properties("ContentType").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("ContentCode", Properties("ContentCode").Title, GetType(String), Properties("ContentCode").Category, Properties("ContentCode").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("fontDefault", Properties("fontDefault").Title, GetType(String), Properties("fontDefault").Category, Properties("fontDefault").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("fontAdd", Properties("fontAdd").Title, GetType(String), Properties("fontAdd").Category, Properties("fontAdd").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(apsTemp)
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                ' On failure the caller's ByRef variable is cleared as well as the return value.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds the same ten specs as CreatePropertyBag; the one difference is that the
        ''' IsReadOnly argument, True by default, is applied to the whole bag at the end.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                pbBag = New beldaVan.Core.Support.PropertyBag
                Dim apsTemp As beldaVan.Core.Support.PropertySpec
                apsTemp = New beldaVan.Core.Support.PropertySpec("IDLanguage", Properties("IDLanguage").Title, GetType(Integer), Properties("IDLanguage").Category, Properties("IDLanguage").Description)
                ' The id spec is read-only even when IsReadOnly is False.
                apsTemp.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDLanguage"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("CharSet", Properties("CharSet").Title, GetType(String), Properties("CharSet").Category, Properties("CharSet").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("ContentType", Properties("ContentType").Title, GetType(String), Properties("ContentType").Category, Properties("ContentType").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("ContentCode", Properties("ContentCode").Title, GetType(String), Properties("ContentCode").Category, Properties("ContentCode").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("fontDefault", Properties("fontDefault").Title, GetType(String), Properties("fontDefault").Category, Properties("fontDefault").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertyTextSpec("fontAdd", Properties("fontAdd").Title, GetType(String), Properties("fontAdd").Category, Properties("fontAdd").Description, True)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(apsTemp)
                apsTemp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(apsTemp)
                ' Set last, after all specs are added, so the flag covers every spec in the bag.
                pbBag.IsReadOnly = IsReadOnly
            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
                End If
                ' On failure both the ByRef bag and the return value are Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Registers one definition per field under the exact keys that both bag builders look up.
        ''' Adding a field means adding its definition here as well as its spec, or the builders
        ''' throw.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDLanguage", New beldaVan.Core.Support.PropertyDefinition("IDLanguage"))
            ' Only PortalID, Title, Release and LastUpdated get explicit captions, descriptions
            ' and categories; the other fields are given only their name.
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("CharSet", New beldaVan.Core.Support.PropertyDefinition("CharSet"))
            Properties.Add("ContentType", New beldaVan.Core.Support.PropertyDefinition("ContentType"))
            Properties.Add("ContentCode", New beldaVan.Core.Support.PropertyDefinition("ContentCode"))
            Properties.Add("fontDefault", New beldaVan.Core.Support.PropertyDefinition("fontDefault"))
            Properties.Add("fontAdd", New beldaVan.Core.Support.PropertyDefinition("fontAdd"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        End Sub

#Region "IConvertible Members"

        ''' <summary>
        ''' Object means the value has no direct primitive form; the To* members below all work from
        ''' the id or from LastUpdated.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' True only for a positive id; 0 (a new record) and negative ids give False.
            If _IDLanguage > 0 Then Return True Else Return False
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Convert.ToByte throws an OverflowException for ids outside 0 to 255, for example
            ' 300.
            Return Convert.ToByte(_IDLanguage)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            ' Gives the character whose code equals the id; negative ids or ids above 65535 throw
            ' an OverflowException.
            Return Convert.ToChar(_IDLanguage)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
            ' The only conversion that does not use the id; it returns the last-updated time and
            ' ignores the provider.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDLanguage)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDLanguage)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
            ' Ids above 32767 throw an OverflowException.
            Return Convert.ToInt16(_IDLanguage)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
            ' Returns the id as it is, with no conversion, so it can never overflow.
            Return _IDLanguage
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDLanguage)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
            ' Ids outside -128 to 127 throw an OverflowException.
            Return Convert.ToSByte(_IDLanguage)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDLanguage)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
            ' Ignores the provider and gives the same text as ToString(); for example, 42 gives
            ' "42".
            Return Convert.ToString(_IDLanguage)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal _
                    provider As System.IFormatProvider) As Object Implements IConvertible.ToType

            ' The provider is not passed on. The id is converted to whatever type is asked for, so
            ' a request for String gives its text, and an unsupported target type makes
            ' Convert.ChangeType throw.
            Return Convert.ChangeType(_IDLanguage, conversionType)

        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
            ' Any negative id throws an OverflowException; so do ids above 65535.
            Return Convert.ToUInt16(_IDLanguage)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            ' A negative id such as -1 throws an OverflowException; every non-negative Integer
            ' fits.
            Return Convert.ToUInt32(_IDLanguage)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
            ' Only negative ids fail, with an OverflowException.
            Return Convert.ToUInt64(_IDLanguage)
        End Function

#End Region

    End Class

End Namespace
