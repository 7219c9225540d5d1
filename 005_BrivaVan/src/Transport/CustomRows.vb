' Carries one record of the CustomRows table as a change-tracked object and converts it to and
' from ADO.NET DataSets and PropertyBag editors. Values can enter silently, through the
' constructors, Fill, FromDataSet, or FromPropertyBag when it loads this instance. They can also
' enter through the public property setters, which call the inherited PropertyChange, honour its
' Cancel flag, mark the object dirty and re-run Validate. CreateDataset fixes the column schema
' that ToDataSet writes and FromDataSet reads. CreatePropertyBag and CreatePreviewBag build bag
' specifications from the definitions LoadProperties registers, so a new column must be added
' under the same name in each of these places. The IConvertible members turn the record ID, or
' LastUpdated for dates, into other types.
#Region " Namespaces "

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Cache
Imports beldaVan.Transport
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace Transport

    ''' <summary>
    ''' Class used to provide transport services for the CustomRows table
    ''' </summary>
    <Serializable()> _
    <XmlRoot("CustomRows")> _
    Public Class CustomRows : Inherits beldaVan.Transport.Base : Implements IConvertible

#Region " Class Member Declarations "

        ''' <summary>
        ''' Record key. It is zero until a value is assigned, and it is the only field that Equals,
        ''' ToString, ToBoolean and the numeric IConvertible conversions look at.
        ''' </summary>
        Private _IDCustomRows As Int32 = 0
        ''' <summary>
        ''' FromPropertyBag reads this value through RawValue.ToInt32, while every other field is
        ''' read through Value with implicit conversion.
        ''' </summary>
        Private _CustomTablesID As Int32 = 0
        ''' <summary>
        ''' The string fields start as empty strings rather than Nothing, so a fresh object exported
        ''' by ToDataSet writes empty text into its row.
        ''' </summary>
        Private _Title As String = ""
        Private _Align As Int32 = 0
        Private _vAlign As Int32 = 0
        Private _BGColor As String = ""
        Private _BorderColor As String = ""
        ''' <summary>
        ''' No initializer, so it starts as False.
        ''' </summary>
        Private _rowHighlight As Boolean
        Private _AuthorizedRoles As String = ""
        Private _rowCSS As String = ""
        Private _Sort As Int32 = 0
        Private _Release As Int32 = 0
        ''' <summary>
        ''' Set to Now when the object is constructed, so a new record carries its construction time
        ''' until the value constructor, Fill or a load overwrites it.
        ''' </summary>
        Private _LastUpdated As DateTime = Now

#End Region

#Region " Base Overrides "

        ''' <summary>
        ''' Validates the current values for the object
        ''' </summary>
        Public Overrides Sub Validate()

            ' This function is used to perform extended validation on the properties for this object.
            _Valid = True

        End Sub

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Constructor for the Object
        ''' </summary>
        Public Sub New()
            ' Passes the table name to the base class. The same literal is the name of the
            ' DataTable that CreateDataset builds and ToDataSet looks up.
            MyBase.New("CustomRows")

            ' Every constructor ends with Validate. In this class Validate always sets _Valid to
            ' True, so a new object starts valid whatever its field values are.
            Validate()
        End Sub

        ''' <summary>
        ''' Constructor accepting a <see cref="CacheManager">CacheManager</see>
        ''' object for use as the token repository
        ''' </summary>
        ''' <param name="aCache">A valid <see cref="CacheManager">CacheManager</see> object</param>
        Public Sub New(ByRef aCache As CacheManager)
            MyBase.New("CustomRows")

            ' Stores the supplied cache in the inherited Cache property. The other constructors do
            ' not assign it.
            Cache = aCache

            Validate()
        End Sub


        ''' <summary>
        ''' Constructor accepting the values for a <see cref="CustomRows">CustomRows</see> record
        ''' </summary>
        Public Sub New( _
                        ByVal IDCustomRows As Int32, _
                        ByVal CustomTablesID As Int32, _
                        ByVal Title As String, _
                        ByVal Align As Int32, _
                        ByVal vAlign As Int32, _
                        ByVal BGColor As String, _
                        ByVal BorderColor As String, _
                        ByVal rowHighlight As Boolean, _
                        ByVal AuthorizedRoles As String, _
                        ByVal rowCSS As String, _
                        ByVal Sort As Int32, _
                        ByVal Release As Int32, _
                        ByVal LastUpdated As Datetime)
            MyBase.New("CustomRows")

            ' Fields are assigned directly rather than through the property setters. No
            ' PropertyChange notification fires, and this constructor never touches _IsDirty.
            _IDCustomRows = IDCustomRows
            _CustomTablesID = CustomTablesID
            _Title = Title
            _Align = Align
            _vAlign = vAlign
            _BGColor = BGColor
            _BorderColor = BorderColor
            _rowHighlight = rowHighlight
            _AuthorizedRoles = AuthorizedRoles
            _rowCSS = rowCSS
            _Sort = Sort
            _Release = Release
            ' The caller's LastUpdated replaces the Now value set by the field initializer.
            _LastUpdated = LastUpdated

            Validate()
        End Sub

        ''' <summary>
        ''' Provides a simple method of populating the transport object
        ''' </summary>
        Public Sub Fill( _
                        ByVal IDCustomRows As Int32, _
                        ByVal CustomTablesID As Int32, _
                        ByVal Title As String, _
                        ByVal Align As Int32, _
                        ByVal vAlign As Int32, _
                        ByVal BGColor As String, _
                        ByVal BorderColor As String, _
                        ByVal rowHighlight As Boolean, _
                        ByVal AuthorizedRoles As String, _
                        ByVal rowCSS As String, _
                        ByVal Sort As Int32, _
                        ByVal Release As Int32, _
                        ByVal LastUpdated As Datetime)
            ' Like the value constructor, Fill writes the fields directly and so bypasses
            ' PropertyChange and the dirty flag. FromDataSet uses it to populate each new array
            ' element without going through the setters.
            _IDCustomRows = IDCustomRows
            _CustomTablesID = CustomTablesID
            _Title = Title
            _Align = Align
            _vAlign = vAlign
            _BGColor = BGColor
            _BorderColor = BorderColor
            _rowHighlight = rowHighlight
            _AuthorizedRoles = AuthorizedRoles
            _rowCSS = rowCSS
            _Sort = Sort
            _Release = Release
            _LastUpdated = LastUpdated

            ' Re-runs Validate so _Valid is refreshed after the bulk load.
            Validate()
        End Sub

#End Region

#Region " Base Method Overrides "

        ''' <summary>
        ''' Provides the record ID in String format
        ''' </summary>
        Public Overloads Function ToString() As String
            ' Gives the ID as text, so an ID of 42 gives "42". The method is declared Overloads
            ' rather than Overrides, so it is the one selected when the call is made on a
            ' reference typed as CustomRows.
            Return _IDCustomRows.ToString
        End Function

        ''' <summary>
        ''' Does a comparison of objects based on the record ID
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Objects are equal only when their runtime types match exactly, so an instance of a
            ' derived type never equals a plain CustomRows, and when the types match only the IDs
            ' are compared.
            If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then
                Return False
            Else
                ' The other object's ID is read through its public property and compared with this
                ' field. For example, two unsaved objects that both still have ID 0 compare equal
                ' even if every other value differs.
                Return CType(obj, CustomRows).IDCustomRows = _IDCustomRows
            End If
        End Function

#End Region

#Region " Base Property Overrides "

        ''' <summary>
        ''' Provides a simple way to access the Record ID value for the object
        ''' </summary>
        <XmlIgnore(), Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                ' Assigning to the property name is the VB way of setting the Get return value, so
                ' this returns the backing field.
                ID = _IDCustomRows
            End Get
            Set(ByVal Value As Integer)
                ' Only an actual change goes further. Assigning the current ID raises no
                ' PropertyChange, leaves the dirty flag alone and skips Validate.
                If Value <> _IDCustomRows Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    ' PropertyChange receives this object, the property name, the new value, the
                    ' old value and the Cancel flag. The new value is stored only if Cancel is
                    ' still False after the call, so a True Cancel vetoes the change and keeps the
                    ' old ID.
                    Me.PropertyChange(Me, "IDCustomRows", Value, _IDCustomRows, Cancel)
                    If Not Cancel Then
                        ' The setter marks the object dirty, then stores the value, then calls
                        ' Validate to refresh _Valid. Every property setter below repeats this
                        ' order.
                        _IsDirty = True
                        _IDCustomRows = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region


#Region " Class Property declarations "
        ''' <summary>
        ''' Provides access to the unique id of the record
        ''' </summary>
        <Description("The unique id assigned to the record"), _
         Xml.Serialization.XmlAttribute("IDCustomRows")> _
        Public Property IDCustomRows() As Int32
            Get
                Return _IDCustomRows
            End Get
            Set(ByVal value As Int32)
                ' Routes through ID so the change check, the PropertyChange call (named
                ' "IDCustomRows"), the dirty flag and Validate are all handled in one place.
                Me.ID = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same change-gated setter pattern as ID. The Description attribute is empty, so
        ''' designers that read it show no help text for this property.
        ''' </summary>
        <Xml.Serialization.XmlAttribute("CustomTablesID"), _
         Description("")> _
        Public Property CustomTablesID() As Int32
            Get
                Return _CustomTablesID
            End Get
            Set(ByVal value As Int32)
                If value <> _CustomTablesID Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    ' The property name passed here must match the key under which handlers and
                    ' the bag code know the column.
                    Me.PropertyChange(Me, "CustomTablesID", value, _CustomTablesID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _CustomTablesID = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description(""), _
         Xml.Serialization.XmlAttribute("Title")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal value As String)
                ' VB string comparison treats Nothing and the empty string as equal. Changing
                ' Title between Nothing and "" is therefore not seen as a change and raises no
                ' PropertyChange; the same holds for every string property below.
                If value <> _Title Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "Title", value, _Title, Cancel)
                    ' If a handler vetoes the change, the object keeps its old Title and stays as
                    ' dirty or clean as it was.
                    If Not Cancel Then
                        _IsDirty = True
                        _Title = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description(""), _
         Xml.Serialization.XmlAttribute("Align")> _
        Public Property Align() As Int32
            Get
                Return _Align
            End Get
            Set(ByVal value As Int32)
                ' Integer properties compare by value, so setting Align to its current number is a
                ' no-op.
                If value <> _Align Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "Align", value, _Align, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Align = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("vAlign"), _
         Description("")> _
        Public Property vAlign() As Int32
            Get
                Return _vAlign
            End Get
            Set(ByVal value As Int32)
                If value <> _vAlign Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "vAlign", value, _vAlign, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _vAlign = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("BGColor"), _
         Description("")> _
        Public Property BGColor() As String
            Get
                Return _BGColor
            End Get
            Set(ByVal value As String)
                ' BGColor, like the other string properties, is compared exactly as text, so "red"
                ' and "Red" count as different values under VB's default binary comparison.
                If value <> _BGColor Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "BGColor", value, _BGColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _BGColor = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Description(""), _
         Xml.Serialization.XmlAttribute("BorderColor")> _
        Public Property BorderColor() As String
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As String)
                If value <> _BorderColor Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "BorderColor", value, _BorderColor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _BorderColor = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("rowHighlight"), _
         Description("")> _
        Public Property rowHighlight() As Boolean
            Get
                Return _rowHighlight
            End Get
            Set(ByVal value As Boolean)
                ' For a Boolean the only possible change is a flip between True and False.
                If value <> _rowHighlight Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "rowHighlight", value, _rowHighlight, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _rowHighlight = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("AuthorizedRoles"), _
         Description("")> _
        Public Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal value As String)
                ' AuthorizedRoles is stored as one plain string here. How its contents are split
                ' or checked is up to the code that reads it.
                If value <> _AuthorizedRoles Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "AuthorizedRoles", value, _AuthorizedRoles, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _AuthorizedRoles = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("rowCSS"), _
         Description("")> _
        Public Property rowCSS() As String
            Get
                Return _rowCSS
            End Get
            Set(ByVal value As String)
                If value <> _rowCSS Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "rowCSS", value, _rowCSS, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _rowCSS = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("Sort"), _
         Description("")> _
        Public Property Sort() As Int32
            Get
                Return _Sort
            End Get
            Set(ByVal value As Int32)
                ' Sort is an ordinary Int32 with no range check in this class, so negative or
                ' repeated sort values are accepted.
                If value <> _Sort Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "Sort", value, _Sort, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Sort = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <Xml.Serialization.XmlAttribute("Release"), _
         Description("")> _
        Public Property Release() As Int32
            Get
                Return _Release
            End Get
            Set(ByVal value As Int32)
                If value <> _Release Then

                    'look for property change
                    Dim Cancel As Boolean = False

                    Me.PropertyChange(Me, "Release", value, _Release, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Release = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Provides access to the last time the record was updated
        ''' </summary>
        <Description("The last time the record was updated"), _
         Xml.Serialization.XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As DateTime)
                ' DateTime comparison uses the full tick value, so a time that differs only by
                ' milliseconds still counts as a change and raises PropertyChange.
                If Value <> _LastUpdated Then

                    'look for property change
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

#Region " DataSet Functions "

        ''' <summary>
        ''' This method will produce the DataSet to share with .NET objects
        ''' </summary>
        ''' <param name="objCustomRows">optional objects to place in the data set instead of the current object</param>
        Public Function ToDataSet(Optional ByRef objCustomRows() As CustomRows = Nothing) As DataSet
            ' Declared without an initializer. CreateDataset assigns it through its ByRef
            ' parameter.
            Dim dsCustomRows As DataSet
            Try
                ' The empty schema is built first. If CreateDataset reports failure, the method
                ' falls through to the final Return Nothing.
                If CreateDataset(dsCustomRows) Then

                    Dim dr As DataRow
                    Dim aobj As CustomRows
                    ' With no array given, only this instance is exported, straight from its
                    ' private fields. An empty array instead yields a data set whose table has no
                    ' rows.
                    If objCustomRows Is Nothing Then
                        dr = dsCustomRows.Tables("CustomRows").NewRow()

                        ' Column names here must match those that CreateDataset defined exactly,
                        ' or the row indexer throws and the catch below ends the call with
                        ' Nothing.
                        dr("IDCustomRows") = _IDCustomRows
                        dr("CustomTablesID") = _CustomTablesID
                        dr("Title") = _Title
                        dr("Align") = _Align
                        dr("vAlign") = _vAlign
                        dr("BGColor") = _BGColor
                        dr("BorderColor") = _BorderColor
                        dr("rowHighlight") = _rowHighlight
                        dr("AuthorizedRoles") = _AuthorizedRoles
                        dr("rowCSS") = _rowCSS
                        dr("Sort") = _Sort
                        dr("Release") = _Release
                        dr("LastUpdated") = _LastUpdated

                        ' Rows.Add enforces the primary key on IDCustomRows that CreateDataset
                        ' set.
                        dsCustomRows.Tables("CustomRows").Rows.Add(dr)
                    Else
                        Dim aDr As DataRow
                        ' Adds one row per array element, reading each element through its public
                        ' properties. ID returns the same value as IDCustomRows.
                        For Each aobj In objCustomRows
                            aDr = dsCustomRows.Tables("CustomRows").NewRow()

                            aDr("IDCustomRows") = aobj.ID
                            aDr("CustomTablesID") = aobj.CustomTablesID
                            aDr("Title") = aobj.Title
                            aDr("Align") = aobj.Align
                            aDr("vAlign") = aobj.vAlign
                            aDr("BGColor") = aobj.BGColor
                            aDr("BorderColor") = aobj.BorderColor
                            aDr("rowHighlight") = aobj.rowHighlight
                            aDr("AuthorizedRoles") = aobj.AuthorizedRoles
                            aDr("rowCSS") = aobj.rowCSS
                            aDr("Sort") = aobj.Sort
                            aDr("Release") = aobj.Release
                            aDr("LastUpdated") = aobj.LastUpdated

                            ' Two elements with the same ID make this Add throw a
                            ' ConstraintException, for example two unsaved objects both at 0. A
                            ' Nothing element fails earlier with a NullReferenceException. Either
                            ' way the catch below handles it and no partly filled set is returned.
                            dsCustomRows.Tables("CustomRows").Rows.Add(aDr)
                        Next
                    End If
                    Return dsCustomRows
                End If
            Catch ex As Exception
                ' ThrowErrors chooses between the inherited RaiseError and publishing through the
                ' Exception Management Application Block. If control comes back here, the method
                ' ends with Nothing.
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' This method is used to populate the object from a data set
        ''' </summary>
        ''' <param name="dsCustomRows">data set containing the data</param>
        ''' <returns>true if the object is successfully populated</returns>
        Public Function FromDataSet(ByRef dsCustomRows As DataSet, Optional ByRef objCustomRows() As CustomRows = Nothing, Optional ByVal TableIndex As Int32 = Nothing) As Boolean

            ' A missing data set is reported as failure without touching the fields or the array.
            If dsCustomRows Is Nothing Then Return False

            Dim returnValue As Boolean = True
            Try
                ' TableIndex defaults to Nothing, which for an Int32 is 0, so the first table is
                ' read unless another index is passed. A default DataView lists the current rows
                ' in table order and leaves out deleted ones.
                Dim aView As DataView = New DataView(dsCustomRows.Tables(TableIndex))
                If aView.Count > 0 Then
                    Dim index As Int32 = 0
                    Dim dr As DataRowView
                    ' Passing any array, even an empty one, selects array mode. Only Nothing makes
                    ' the method load this instance.
                    If objCustomRows Is Nothing Then
                        ' Single-object mode uses only the first row of the view and ignores any
                        ' others.
                        dr = aView(0)
                        ' Values are assigned straight from the row with implicit conversion,
                        ' bypassing the setters, PropertyChange, _IsDirty and Validate. A DBNull
                        ' in any column makes its conversion throw, the catch turns that into a
                        ' False result, and the fields assigned before it stay overwritten.
                        _IDCustomRows = dr("IDCustomRows")
                        _CustomTablesID = dr("CustomTablesID")
                        _Title = dr("Title")
                        _Align = dr("Align")
                        _vAlign = dr("vAlign")
                        _BGColor = dr("BGColor")
                        _BorderColor = dr("BorderColor")
                        _rowHighlight = dr("rowHighlight")
                        _AuthorizedRoles = dr("AuthorizedRoles")
                        _rowCSS = dr("rowCSS")
                        _Sort = dr("Sort")
                        _Release = dr("Release")
                        _LastUpdated = dr("LastUpdated")

                    Else
                        ' Resizes the caller's array to the row count, discarding its old
                        ' contents. For example, three rows give ReDim(2), which holds elements 0
                        ' to 2.
                        ReDim objCustomRows(aView.Count - 1)
                        For Each dr In aView
                            ' Each element is a new CustomRows populated by Fill, so its values
                            ' are set without PropertyChange notifications.
                            objCustomRows(index) = New CustomRows
                            objCustomRows(index).Fill(dr("IDCustomRows"), dr("CustomTablesID"), dr("Title"), dr("Align"), dr("vAlign"), dr("BGColor"), dr("BorderColor"), dr("rowHighlight"), dr("AuthorizedRoles"), dr("rowCSS"), dr("Sort"), dr("Release"), dr("LastUpdated"))
                            ' The index follows the view's order, so element n holds the nth
                            ' visible row.
                            index = index + 1
                        Next
                    End If
                Else
                    ' An empty table sets the caller's array variable to Nothing, since it is
                    ' ByRef, and reports False. This instance keeps its current values.
                    objCustomRows = Nothing
                    Return False
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' Any failure returns False, including a conversion error partway through. In
                ' array mode the array may then hold some filled elements followed by elements
                ' that are still Nothing.
                returnValue = False
            End Try
            Return returnValue
        End Function

        ''' <summary>
        ''' This method is responsible for constructing the table 
        ''' </summary>
        ''' <param name="dsCustomRows">data set containing the data</param>
        ''' <returns>true if successful</returns>
        Public Function CreateDataset(ByRef dsCustomRows As DataSet) As Boolean
            Dim returnValue As Boolean = True
            Try

                ' Always replaces the caller's variable with a new DataSet, so any data set passed
                ' in is not reused or extended.
                dsCustomRows = New DataSet
                ' The table is named "CustomRows", the name ToDataSet uses to find it. Later
                ' lookups by index in FromDataSet and the bag methods find it at position 0.
                Dim dt As DataTable = dsCustomRows.Tables.Add("CustomRows")

                ' Only the first column added, IDCustomRows, is kept in c, so it can become the
                ' primary key below.
                Dim c As DataColumn

                ' Create new DataColumn, set DataType, 
                ' ColumnName and add to DataTable.    
                c = dt.Columns.Add("IDCustomRows", Type.GetType("System.Int32"))

                ' Create second column.
                dt.Columns.Add("CustomTablesID", Type.GetType("System.Int32"))

                ' Create Title column
                dt.Columns.Add("Title", Type.GetType("System.String"))

                ' Create Align column
                dt.Columns.Add("Align", Type.GetType("System.Int32"))

                ' Create vAlign column
                dt.Columns.Add("vAlign", Type.GetType("System.Int32"))

                ' Create BGColor column
                dt.Columns.Add("BGColor", Type.GetType("System.String"))

                ' Create BorderColor column
                dt.Columns.Add("BorderColor", Type.GetType("System.String"))

                ' Create rowHighlight column
                dt.Columns.Add("rowHighlight", Type.GetType("System.Boolean"))

                ' Create AuthorizedRoles column
                dt.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))

                ' Create rowCSS column
                dt.Columns.Add("rowCSS", Type.GetType("System.String"))

                ' Create Sort column
                dt.Columns.Add("Sort", Type.GetType("System.Int32"))

                ' Create Release column
                dt.Columns.Add("Release", Type.GetType("System.Int32"))

                ' Create LastUpdated column
                dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))

                ' Make the ID column the primary key column.    
                Dim PrimaryKeyColumns(0) As DataColumn
                ' A single-column primary key on IDCustomRows, so every row added to this table
                ' must have a distinct ID.
                PrimaryKeyColumns(0) = c
                dt.PrimaryKey = PrimaryKeyColumns

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' On failure the method returns False, but dsCustomRows may already point to a
                ' partly built set.
                returnValue = False
            End Try
            Return returnValue
        End Function


#End Region

#Region " Property Bag Functions "

        ''' <summary>
        ''' This function will return a PropertyBag that represents the current object
        ''' </summary>
        ''' <param name="objCustomRows">An object structure to pull the values from</param>
        ''' <param name="DefaultProperty">the default property of the bag</param>
        ''' <param name="DisplayProperty">the display property of the bag</param>
        Public Function ToPropertyBag(Optional ByRef objCustomRows As CustomRows = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            ' The bag is filled through the ByRef argument of CreatePropertyBag, which also
            ' returns the same bag as pb.
            Dim pbCustomRows As PropertyBag
            Try
                'use the base routine
                Dim pb As PropertyBag = CreatePropertyBag(pbCustomRows, DefaultProperty, DisplayProperty)
                ' A Nothing result means bag creation failed and has already been reported through
                ' RaiseError or the publisher.
                If pb Is Nothing Then Return Nothing
                ' *** If you add new properties to the table, you'll need to specify them here
                ' Add properties 
                If objCustomRows Is Nothing Then
                    ' Seeds each spec from this instance's fields. The property names must match
                    ' the specs that CreatePropertyBag added, or the lookup fails and the catch
                    ' returns Nothing.
                    pbCustomRows.Properties("IDCustomRows").InitializeValues(_IDCustomRows)
                    pbCustomRows.Properties("CustomTablesID").InitializeValues(_CustomTablesID)
                    pbCustomRows.Properties("Title").InitializeValues(_Title)
                    pbCustomRows.Properties("Align").InitializeValues(_Align)
                    pbCustomRows.Properties("vAlign").InitializeValues(_vAlign)
                    pbCustomRows.Properties("BGColor").InitializeValues(_BGColor)
                    pbCustomRows.Properties("BorderColor").InitializeValues(_BorderColor)
                    pbCustomRows.Properties("rowHighlight").InitializeValues(_rowHighlight)
                    pbCustomRows.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    pbCustomRows.Properties("rowCSS").InitializeValues(_rowCSS)
                    pbCustomRows.Properties("Sort").InitializeValues(_Sort)
                    pbCustomRows.Properties("Release").InitializeValues(_Release)
                    pbCustomRows.Properties("LastUpdated").InitializeValues(_LastUpdated)
                Else
                    ' When an object is supplied, its values are read through its public
                    ' properties and this instance is not used.
                    pbCustomRows.Properties("IDCustomRows").InitializeValues(objCustomRows.IDCustomRows)
                    pbCustomRows.Properties("CustomTablesID").InitializeValues(objCustomRows.CustomTablesID)
                    pbCustomRows.Properties("Title").InitializeValues(objCustomRows.Title)
                    pbCustomRows.Properties("Align").InitializeValues(objCustomRows.Align)
                    pbCustomRows.Properties("vAlign").InitializeValues(objCustomRows.vAlign)
                    pbCustomRows.Properties("BGColor").InitializeValues(objCustomRows.BGColor)
                    pbCustomRows.Properties("BorderColor").InitializeValues(objCustomRows.BorderColor)
                    pbCustomRows.Properties("rowHighlight").InitializeValues(objCustomRows.rowHighlight)
                    pbCustomRows.Properties("AuthorizedRoles").InitializeValues(objCustomRows.AuthorizedRoles)
                    pbCustomRows.Properties("rowCSS").InitializeValues(objCustomRows.rowCSS)
                    pbCustomRows.Properties("Sort").InitializeValues(objCustomRows.Sort)
                    pbCustomRows.Properties("Release").InitializeValues(objCustomRows.Release)
                    pbCustomRows.Properties("LastUpdated").InitializeValues(objCustomRows.LastUpdated)
                End If


            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' Any failure returns Nothing rather than a partly seeded bag.
                Return Nothing
            End Try
            Return pbCustomRows
        End Function

        ''' <summary>
        ''' This function will return a PropertyBag that represents a row of a data set
        ''' </summary>
        ''' <param name="dsCustomRows">data set containing the data</param>
        ''' <param name="RowIndex">the row to pull the values from</param>
        ''' <param name="TableIndex">the table to pull the values from</param>
        ''' <param name="DefaultProperty">the default property of the bag</param>
        ''' <param name="DisplayProperty">the display property of the bag</param>
        Public Function ToPropertyBag(ByRef dsCustomRows As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbCustomRows As PropertyBag

            ' With no data set, this returns a fresh bag built with the default DefaultProperty
            ' and DisplayProperty, ignoring the caller's choices, and no values are seeded.
            If dsCustomRows Is Nothing Then Return CreatePropertyBag(pbCustomRows, Nothing, Nothing)

            Try
                'use the base routine
                If CreatePropertyBag(pbCustomRows, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                ' TableIndex and RowIndex address the table's default view, which holds the
                ' current rows in table order.
                Dim aView As DataView = New DataView(dsCustomRows.Tables(TableIndex))
                ' A RowIndex past the end returns the bag with its specs but no values rather than
                ' failing. For example, a RowIndex of 2 on a two-row table fails the 2 > 2 test.
                If aView.Count > RowIndex Then
                    Dim dr As DataRowView = aView(RowIndex)
                    ' Add properties 
                    pbCustomRows.Properties("IDCustomRows").InitializeValues(dr("IDCustomRows"))
                    pbCustomRows.Properties("CustomTablesID").InitializeValues(dr("CustomTablesID"))
                    pbCustomRows.Properties("Title").InitializeValues(dr("Title"))
                    pbCustomRows.Properties("Align").InitializeValues(dr("Align"))
                    pbCustomRows.Properties("vAlign").InitializeValues(dr("vAlign"))
                    pbCustomRows.Properties("BGColor").InitializeValues(dr("BGColor"))
                    pbCustomRows.Properties("BorderColor").InitializeValues(dr("BorderColor"))
                    pbCustomRows.Properties("rowHighlight").InitializeValues(dr("rowHighlight"))
                    pbCustomRows.Properties("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                    pbCustomRows.Properties("rowCSS").InitializeValues(dr("rowCSS"))
                    pbCustomRows.Properties("Sort").InitializeValues(dr("Sort"))
                    pbCustomRows.Properties("Release").InitializeValues(dr("Release"))
                    pbCustomRows.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' An error, such as a TableIndex with no matching table, yields Nothing.
                pbCustomRows = Nothing
            End Try
            Return pbCustomRows
        End Function

        ''' <summary>
        ''' This function will return a read only PropertyBag that represents a row of a data set
        ''' </summary>
        ''' <param name="dsCustomRows">data set containing the data</param>
        ''' <param name="RowIndex">the row to pull the values from</param>
        ''' <param name="TableIndex">the table to pull the values from</param>
        ''' <param name="DefaultProperty">the default property of the bag</param>
        ''' <param name="DisplayProperty">the display property of the bag</param>
        Public Function ToPreviewBag(ByRef dsCustomRows As DataSet, Optional ByVal RowIndex As Int32 = 0, Optional ByVal TableIndex As Int32 = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Dim pbCustomRows As PropertyBag

            ' The empty-data-set path builds its bag with CreatePropertyBag, so that bag is not
            ' set read-only, unlike the one built in the Try block below.
            If dsCustomRows Is Nothing Then Return CreatePropertyBag(pbCustomRows, Nothing, Nothing)

            ' CreatePreviewBag is asked for a read-only bag and applies that flag only after all
            ' specs are added, so seeding values afterwards goes through the bag's own read-only
            ' handling.
            Try
                'use the base to create the bag
                If CreatePreviewBag(pbCustomRows, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim aView As DataView = New DataView(dsCustomRows.Tables(TableIndex))
                ' Uses the same bounds rule as ToPropertyBag: an out-of-range RowIndex returns the
                ' specs with no values seeded.
                If aView.Count > RowIndex Then
                    Dim dr As DataRowView = aView(RowIndex)
                    ' Add properties 
                    pbCustomRows.Properties("IDCustomRows").InitializeValues(dr("IDCustomRows"))
                    pbCustomRows.Properties("CustomTablesID").InitializeValues(dr("CustomTablesID"))
                    pbCustomRows.Properties("Title").InitializeValues(dr("Title"))
                    pbCustomRows.Properties("Align").InitializeValues(dr("Align"))
                    pbCustomRows.Properties("vAlign").InitializeValues(dr("vAlign"))
                    pbCustomRows.Properties("BGColor").InitializeValues(dr("BGColor"))
                    pbCustomRows.Properties("BorderColor").InitializeValues(dr("BorderColor"))
                    pbCustomRows.Properties("rowHighlight").InitializeValues(dr("rowHighlight"))
                    pbCustomRows.Properties("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                    pbCustomRows.Properties("rowCSS").InitializeValues(dr("rowCSS"))
                    pbCustomRows.Properties("Sort").InitializeValues(dr("Sort"))
                    pbCustomRows.Properties("Release").InitializeValues(dr("Release"))
                    pbCustomRows.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                pbCustomRows = Nothing
            End Try
            Return pbCustomRows
        End Function

        ''' <summary>
        ''' This function will populate the object from a PropertyBag
        ''' </summary>
        ''' <param name="pbCustomRows">the PropertyBag containing the properties</param>
        ''' <returns>True if successful</returns>
        Public Function FromPropertyBag(ByRef pbCustomRows As PropertyBag, Optional ByRef objCustomRows As CustomRows = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            ' A missing bag returns False and leaves this instance and any target object
            ' unchanged.
            If pbCustomRows Is Nothing Then Return False

            Dim returnValue As Boolean = True
            Try
                ' With CreateIfNothing True and no target, a new CustomRows is created and handed
                ' back, filled, through the ByRef parameter. This instance is then left alone.
                If CreateIfNothing And objCustomRows Is Nothing Then
                    objCustomRows = New CustomRows
                End If
                ' With no target, the bag is loaded straight into this instance's fields, skipping
                ' PropertyChange, _IsDirty and Validate.
                If objCustomRows Is Nothing Then
                    _IDCustomRows = pbCustomRows.Properties("IDCustomRows").Value
                    ' CustomTablesID alone is read through RawValue.ToInt32. The other properties
                    ' take Value and depend on implicit conversion to the field type.
                    _CustomTablesID = pbCustomRows.Properties("CustomTablesID").RawValue.ToInt32
                    _Title = pbCustomRows.Properties("Title").Value
                    _Align = pbCustomRows.Properties("Align").Value
                    _vAlign = pbCustomRows.Properties("vAlign").Value
                    _BGColor = pbCustomRows.Properties("BGColor").Value
                    _BorderColor = pbCustomRows.Properties("BorderColor").Value
                    _rowHighlight = pbCustomRows.Properties("rowHighlight").Value
                    _AuthorizedRoles = pbCustomRows.Properties("AuthorizedRoles").Value
                    _rowCSS = pbCustomRows.Properties("rowCSS").Value
                    _Sort = pbCustomRows.Properties("Sort").Value
                    _Release = pbCustomRows.Properties("Release").Value
                    _LastUpdated = pbCustomRows.Properties("LastUpdated").Value
                Else
                    ' A target object is updated through its public setters. Each value that
                    ' differs from the target's current one goes through its PropertyChange, marks
                    ' the target dirty and re-validates it, while equal values trigger nothing and
                    ' vetoed changes keep the old value.
                    objCustomRows.IDCustomRows = pbCustomRows.Properties("IDCustomRows").Value
                    objCustomRows.CustomTablesID = pbCustomRows.Properties("CustomTablesID").RawValue.ToInt32
                    objCustomRows.Title = pbCustomRows.Properties("Title").Value
                    objCustomRows.Align = pbCustomRows.Properties("Align").Value
                    objCustomRows.vAlign = pbCustomRows.Properties("vAlign").Value
                    objCustomRows.BGColor = pbCustomRows.Properties("BGColor").Value
                    objCustomRows.BorderColor = pbCustomRows.Properties("BorderColor").Value
                    objCustomRows.rowHighlight = pbCustomRows.Properties("rowHighlight").Value
                    objCustomRows.AuthorizedRoles = pbCustomRows.Properties("AuthorizedRoles").Value
                    objCustomRows.rowCSS = pbCustomRows.Properties("rowCSS").Value
                    objCustomRows.Sort = pbCustomRows.Properties("Sort").Value
                    objCustomRows.Release = pbCustomRows.Properties("Release").Value
                    objCustomRows.LastUpdated = pbCustomRows.Properties("LastUpdated").Value
                End If

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' A failure partway through leaves the fields already copied in place and returns
                ' False.
                returnValue = False
            End Try

            Return returnValue
        End Function


        ''' <summary>
        ''' Provides a simple method of creating the propertybag
        ''' </summary>
        ''' <param name="pbBag">receives the new PropertyBag</param>
        ''' <param name="DefaultProperty">the default property of the bag</param>
        ''' <param name="DisplayProperty">the display property of the bag</param>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' Always creates a new bag, assigns it to the caller's variable and also returns
                ' it, so callers can use either one.
                pbBag = New PropertyBag

                ' populate the property bag and specify the property specifications 
                Dim pbDef As PropertySpec = Nothing


                ' *** If you add new properties to the table, you'll need to specify them here

                ' setup the IDCustomRows property specification object
                pbDef = New PropertySpec("IDCustomRows", Me.Properties("IDCustomRows").Title, GetType(System.Int32), Me.Properties("IDCustomRows").Category, Me.Properties("IDCustomRows").Description)
                ' The record key is shown but cannot be edited in the bag.
                pbDef.IsReadOnly = True


                ' DisplayProperty is copied exactly as given, even when it is Nothing.
                ' DefaultProperty falls back to "IDCustomRows".
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDCustomRows"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' add the IDCustomRows property
                pbBag.Properties.Add(pbDef)

                ' add remaining properties
                pbDef = New PropertySpec("CustomTablesID", Me.Properties("CustomTablesID").Title, GetType(System.Int32), Me.Properties("CustomTablesID").Category, Me.Properties("CustomTablesID").Description)
                ' Each spec takes its display title, category and description from the
                ' PropertyDefinition registered in LoadProperties under the same name, so the keys
                ' used here and there must match.
                pbBag.Properties.Add(pbDef)



                ' The free-text string columns (Title, BGColor, BorderColor and rowCSS) use
                ' PropertyTextSpec with an extra True argument. The integer, Boolean and date
                ' columns use a plain PropertySpec with their CLR type.
                pbDef = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("Align", Me.Properties("Align").Title, GetType(System.Int32), Me.Properties("Align").Category, Me.Properties("Align").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("vAlign", Me.Properties("vAlign").Title, GetType(System.Int32), Me.Properties("vAlign").Category, Me.Properties("vAlign").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("BGColor", Me.Properties("BGColor").Title, GetType(System.String), Me.Properties("BGColor").Category, Me.Properties("BGColor").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("BorderColor", Me.Properties("BorderColor").Title, GetType(System.String), Me.Properties("BorderColor").Category, Me.Properties("BorderColor").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("rowHighlight", Me.Properties("rowHighlight").Title, GetType(System.Boolean), Me.Properties("rowHighlight").Category, Me.Properties("rowHighlight").Description)
                pbBag.Properties.Add(pbDef)

                ' AuthorizedRoles is the only column given a PropertyRoleSpec.
                pbDef = New PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(System.String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("rowCSS", Me.Properties("rowCSS").Title, GetType(System.String), Me.Properties("rowCSS").Category, Me.Properties("rowCSS").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("Sort", Me.Properties("Sort").Title, GetType(System.Int32), Me.Properties("Sort").Category, Me.Properties("Sort").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(pbDef)

                ' setup the LastUpdated property specification object
                pbDef = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                ' The specs are added in column order, matching the order CreateDataset uses for
                ' the columns.
                pbBag.Properties.Add(pbDef)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' On error the caller's variable is cleared too, so both the return value and the
                ' ByRef argument are Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Provides a simple method of creating the preview propertybag
        ''' </summary>
        ''' <param name="pbBag">receives the new PropertyBag</param>
        ''' <param name="IsReadOnly">whether the bag is read only</param>
        ''' <param name="DefaultProperty">the default property of the bag</param>
        ''' <param name="DisplayProperty">the display property of the bag</param>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            Try
                ' Builds the same specs, in the same order and with the same read-only key, as
                ' CreatePropertyBag. A change to one list must be copied to the other.
                pbBag = New PropertyBag

                ' populate the property bag and specify the property specifications 
                Dim pbDef As PropertySpec = Nothing


                ' *** If you add new properties to the table, you'll need to specify them here
                ' setup the IDCustomRows property specification object
                pbDef = New PropertySpec("IDCustomRows", Me.Properties("IDCustomRows").Title, GetType(System.Int32), Me.Properties("IDCustomRows").Category, Me.Properties("IDCustomRows").Description)
                pbDef.IsReadOnly = True


                ' Default and display properties follow the same rules as in CreatePropertyBag.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDCustomRows"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' add the IDCustomRows property
                pbBag.Properties.Add(pbDef)

                ' add remaining properties
                pbDef = New PropertySpec("CustomTablesID", Me.Properties("CustomTablesID").Title, GetType(System.Int32), Me.Properties("CustomTablesID").Category, Me.Properties("CustomTablesID").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("Align", Me.Properties("Align").Title, GetType(System.Int32), Me.Properties("Align").Category, Me.Properties("Align").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("vAlign", Me.Properties("vAlign").Title, GetType(System.Int32), Me.Properties("vAlign").Category, Me.Properties("vAlign").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("BGColor", Me.Properties("BGColor").Title, GetType(System.String), Me.Properties("BGColor").Category, Me.Properties("BGColor").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("BorderColor", Me.Properties("BorderColor").Title, GetType(System.String), Me.Properties("BorderColor").Category, Me.Properties("BorderColor").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("rowHighlight", Me.Properties("rowHighlight").Title, GetType(System.Boolean), Me.Properties("rowHighlight").Category, Me.Properties("rowHighlight").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(System.String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertyTextSpec("rowCSS", Me.Properties("rowCSS").Title, GetType(System.String), Me.Properties("rowCSS").Category, Me.Properties("rowCSS").Description, True)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("Sort", Me.Properties("Sort").Title, GetType(System.Int32), Me.Properties("Sort").Category, Me.Properties("Sort").Description)
                pbBag.Properties.Add(pbDef)

                pbDef = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(pbDef)

                ' setup the LastUpdated property specification object
                pbDef = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(pbDef)


                ' The read-only flag is applied last, after every spec is in. It defaults to True
                ' here, and the callers in this class also pass True.
                pbBag.IsReadOnly = IsReadOnly

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' On error both the ByRef argument and the return value are Nothing.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function

        ''' <summary>
        ''' Builds one read-only bag per view row and returns them as Hashtable keys. Each bag maps
        ''' to a display label: the value stored in aHash under the row's ID when aHash holds that
        ''' ID, otherwise the row's Title.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsCustomRows As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Int32 = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim hshItems As New Hashtable

            ' No data set yields an empty Hashtable, not Nothing.
            If dsCustomRows Is Nothing Then Return hshItems

            Try
                ' TableIndex defaults to Nothing, which is 0 for an Int32, so the first table is
                ' used.
                Dim aView As DataView = New DataView(dsCustomRows.Tables(TableIndex))
                Dim dr As DataRowView
                For Each dr In aView
                    Dim pbCustomRows As PropertyBag
                    'use the base to create the bag
                    Dim pb As PropertyBag = CreatePreviewBag(pbCustomRows, True, DefaultProperty, DisplayProperty)
                    ' If any bag cannot be created, the whole call returns Nothing and discards
                    ' the bags already built. An exception instead returns an empty Hashtable.
                    If pb Is Nothing Then Return Nothing
                    ' Add properties '''
                    pbCustomRows.Properties("IDCustomRows").InitializeValues(dr("IDCustomRows"))
                    pbCustomRows.Properties("CustomTablesID").InitializeValues(dr("CustomTablesID"))
                    pbCustomRows.Properties("Title").InitializeValues(dr("Title"))
                    pbCustomRows.Properties("Align").InitializeValues(dr("Align"))
                    pbCustomRows.Properties("vAlign").InitializeValues(dr("vAlign"))
                    pbCustomRows.Properties("BGColor").InitializeValues(dr("BGColor"))
                    pbCustomRows.Properties("BorderColor").InitializeValues(dr("BorderColor"))
                    pbCustomRows.Properties("rowHighlight").InitializeValues(dr("rowHighlight"))
                    pbCustomRows.Properties("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                    pbCustomRows.Properties("rowCSS").InitializeValues(dr("rowCSS"))
                    pbCustomRows.Properties("Sort").InitializeValues(dr("Sort"))
                    pbCustomRows.Properties("Release").InitializeValues(dr("Release"))
                    pbCustomRows.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))

                    'add items
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(dr("IDCustomRows")) Then
                        ' For example, if aHash holds ID 7, row 7 gets the value stored there
                        ' while row 8 falls back to its Title.
                        hshItems.Add(pbCustomRows, aHash.Items(dr("IDCustomRows")).value)
                    Else
                        hshItems.Add(pbCustomRows, dr("Title"))
                    End If
                Next

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)

                End If
                ' On error the partial results are dropped and an empty Hashtable is returned.
                hshItems = New Hashtable
            End Try
            Return hshItems
        End Function

#End Region

        ''' <summary>
        ''' Loads the property definitions for the object
        ''' </summary>
        Protected Overrides Sub LoadProperties()

            ' Registers one PropertyDefinition per column, under the key that the bag builders and
            ' property lookups use. Columns given only a name, such as CustomTablesID, take
            ' whatever defaults PropertyDefinition supplies for title, description and category.
            Me.Properties.Add("IDCustomRows", New beldaVan.Core.Support.PropertyDefinition("IDCustomRows"))
            Me.Properties.Add("CustomTablesID", New beldaVan.Core.Support.PropertyDefinition("CustomTablesID"))
            ' Title, AuthorizedRoles, Sort, Release and LastUpdated also supply a display title, a
            ' description and a category, which CreatePropertyBag and CreatePreviewBag copy into
            ' their specs.
            Me.Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Me.Properties.Add("Align", New beldaVan.Core.Support.PropertyDefinition("Align"))
            Me.Properties.Add("vAlign", New beldaVan.Core.Support.PropertyDefinition("vAlign"))
            Me.Properties.Add("BGColor", New beldaVan.Core.Support.PropertyDefinition("BGColor"))
            Me.Properties.Add("BorderColor", New beldaVan.Core.Support.PropertyDefinition("BorderColor"))
            Me.Properties.Add("rowHighlight", New beldaVan.Core.Support.PropertyDefinition("rowHighlight"))
            Me.Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles", "Authorized Roles", "The roles permitted to view the product item", "Administration"))
            Me.Properties.Add("rowCSS", New beldaVan.Core.Support.PropertyDefinition("rowCSS"))
            Me.Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
            Me.Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))


            ' LastUpdated is placed under the "Miscellaneous" category, while Title, Sort and
            ' Release share "General Information".
            Me.Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        End Sub

#Region "System.IConvertible implementation"

        Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
            ' Reports Object, so general conversion code treats the record as a non-primitive type
            ' and calls the To* members below.
            Return System.TypeCode.Object
        End Function

        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            ' True only for a positive ID, so an ID of 0 or a negative ID gives False. The
            ' provider argument is ignored here and in every conversion below.
            If _IDCustomRows > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
            ' Narrowing conversions are range-checked by Convert, so an ID of 300 throws
            ' OverflowException here.
            Return Convert.ToByte(_IDCustomRows)
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
            ' Produces the character whose code equals the ID. IDs outside 0 to 65535 throw
            ' OverflowException.
            Return Convert.ToChar(_IDCustomRows)
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements IConvertible.ToDateTime
            ' The only conversion not based on the ID: it returns LastUpdated.
            Return _LastUpdated
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDCustomRows)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(_IDCustomRows)
        End Function

        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
            ' IDs above 32767 or below -32768 throw OverflowException.
            Return Convert.ToInt16(_IDCustomRows)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
            ' Returns the ID with no conversion at all.
            Return _IDCustomRows
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(_IDCustomRows)
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
            ' Only IDs from -128 to 127 fit. Anything else throws OverflowException.
            Return Convert.ToSByte(_IDCustomRows)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(_IDCustomRows)
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
            ' Convert.ToString on the Int32 ID gives the same text as the parameterless ToString.
            Return Convert.ToString(_IDCustomRows)
        End Function

        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
            ' Hands the ID to Convert.ChangeType, so conversionType must be a type an Int32 can
            ' convert to. For example, GetType(String) gives the ID as text, while
            ' GetType(DateTime) throws InvalidCastException rather than returning LastUpdated.
            Return Convert.ChangeType(_IDCustomRows, conversionType)
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
            ' The unsigned conversions here and below accept only zero and positive IDs. A
            ' negative ID throws OverflowException.
            Return Convert.ToUInt16(_IDCustomRows)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDCustomRows)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDCustomRows)
        End Function

#End Region
    End Class

End Namespace
