' Holds one record of twenty-five values keyed by IDConfigFields and converts it between plain
' fields, a DataSet table, XML attributes and PropertyBag objects used for editing or preview.
' Values come in through the constructors, Fill, FromDataSet or FromPropertyBag. They go out
' through ToDataSet, ToPropertyBag, ToPreviewBag and ToPreviewBags, each of which first gets an
' empty shape from CreateDataset, CreatePropertyBag or CreatePreviewBag and then fills it. Every
' path addresses values by the same column-name strings, and the bag builders take titles and
' categories from the definitions LoadProperties registers. Errors go to RaiseError when
' ThrowErrors is set, otherwise to ExceptionManager.Publish.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Transport
    ''' <summary>
    ''' XmlRoot names the element ConfigFields, and every public property except ID carries
    ''' XmlAttribute, so a serialized record is one element with one attribute per value.
    ''' XmlSerializer writes values back through the property setters. Deserializing therefore
    ''' raises PropertyChange and sets _IsDirty for each value that differs from the field default.
    ''' Of the IConvertible members, all conversions except ToDateTime and GetTypeCode are derived
    ''' from IDConfigFields.
    ''' </summary>
    <Serializable(), XmlRoot("ConfigFields")> _
    Public Class ConfigFields
        Inherits Base
        Implements System.IConvertible

#Region " Class Member Declarations "
        ''' <summary>
        ''' Record key. ID, IDConfigFields, ToString and the numeric IConvertible conversions return
        ''' it, and Equals and the DataSet primary key are based on it. ToBoolean treats any value
        ''' of zero or below, including this default of 0, as False.
        ''' </summary>
        Private _IDConfigFields As Integer = 0
        Private _ConfigTablesID As Integer = 0
        ''' <summary>
        ''' String fields start as "" rather than Nothing. VB string comparison treats Nothing and
        ''' "" as equal, so a setter given Nothing while its field still holds "" sees no change and
        ''' raises no PropertyChange.
        ''' </summary>
        Private _Title As String = ""
        Private _Name As String = ""
        Private _fdSort As Integer = 0
        Private _fdType As Integer = 0
        Private _fdSize As Integer = 0
        Private _Translated As Integer = 0
        Private _Logging As Integer = 0
        Private _Release As Integer = 0
        ''' <summary>
        ''' Set to the clock time when the instance is constructed, so a record built by a
        ''' parameterless constructor carries its creation time until a setter, Fill, FromDataSet or
        ''' FromPropertyBag replaces it. ToDateTime returns this field.
        ''' </summary>
        Private _LastUpdated As Date = System.DateTime.Now()
        Private _tblVersion As Integer = 0
        Private _Description As String = ""
        Private _fdDefault As String = ""
        ''' <summary>
        ''' The two Boolean fields have no initializer and start False. They map to the only Boolean
        ''' columns that CreateDataset defines.
        ''' </summary>
        Private _fdNull As Boolean
        Private _fdIdentity As Boolean
        Private _fdSeed As Integer = 0
        Private _fdIncrement As Integer = 0
        Private _fdCollate As String = ""
        Private _fdPrimary As Integer = 0
        ''' <summary>
        ''' This value is distinct from the record key _IDConfigFields. It travels through every
        ''' conversion like the other integers and plays no part in Equals or in the DataSet primary
        ''' key.
        ''' </summary>
        Private _ConfigFieldsID As Integer = 0
        Private _CloneType As Integer = 0
        Private _PackType As Integer = 0
        Private _ConfigStylesID As Integer = 0
        Private _ManageType As Integer = 0
#End Region

        ''' <summary>
        ''' Sets _Valid to True with no checks, so as far as this class goes a record is valid
        ''' whatever it holds. The constructors and Fill call it after loading, and each setter
        ''' calls it after committing a change.
        ''' </summary>
        Public Overrides Sub Validate()
            _Valid = True
        End Sub

#Region " Class Constructors "

        ''' <summary>
        ''' Passes "ConfigFields" to Base, the same text used for the XML root and the DataSet table
        ''' name. All fields keep their declared defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New("ConfigFields")
            Validate()
        End Sub

        ''' <summary>
        ''' Behaves like the parameterless constructor but also stores the given cache manager on
        ''' the inherited Cache member. Records created inside FromDataSet and FromPropertyBag use
        ''' the parameterless constructor, so they do not receive a cache.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ConfigFields")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Copies all twenty-five arguments straight into the fields, in declaration order. That
        ''' order must stay the same as Fill's parameters and the argument list FromDataSet passes
        ''' to Fill. No setter runs, so no PropertyChange is raised and this class leaves _IsDirty
        ''' untouched.
        ''' </summary>
        Public Sub New(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer)
            MyBase.New("ConfigFields")
            _IDConfigFields = IDConfigFields
            _ConfigTablesID = ConfigTablesID
            _Title = Title
            _Name = Name
            _fdSort = fdSort
            _fdType = fdType
            _fdSize = fdSize
            _Translated = Translated
            _Logging = Logging
            _Release = Release
            _LastUpdated = LastUpdated
            _tblVersion = tblVersion
            _Description = Description
            _fdDefault = fdDefault
            _fdNull = fdNull
            _fdIdentity = fdIdentity
            _fdSeed = fdSeed
            _fdIncrement = fdIncrement
            _fdCollate = fdCollate
            _fdPrimary = fdPrimary
            _ConfigFieldsID = ConfigFieldsID
            _CloneType = CloneType
            _PackType = PackType
            _ConfigStylesID = ConfigStylesID
            _ManageType = ManageType
            Validate()
        End Sub

        ''' <summary>
        ''' Overwrites every field of an existing instance without going through the setters, so no
        ''' change notification fires and _IsDirty keeps whatever value it had. FromDataSet uses
        ''' this to load each array element from one row. Validate runs once, after all fields are
        ''' set.
        ''' </summary>
        Public Sub Fill(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer)
            _IDConfigFields = IDConfigFields
            _ConfigTablesID = ConfigTablesID
            _Title = Title
            _Name = Name
            _fdSort = fdSort
            _fdType = fdType
            _fdSize = fdSize
            _Translated = Translated
            _Logging = Logging
            _Release = Release
            _LastUpdated = LastUpdated
            _tblVersion = tblVersion
            _Description = Description
            _fdDefault = fdDefault
            _fdNull = fdNull
            _fdIdentity = fdIdentity
            _fdSeed = fdSeed
            _fdIncrement = fdIncrement
            _fdCollate = fdCollate
            _fdPrimary = fdPrimary
            _ConfigFieldsID = ConfigFieldsID
            _CloneType = CloneType
            _PackType = PackType
            _ConfigStylesID = ConfigStylesID
            _ManageType = ManageType
            Validate()
        End Sub

#End Region

#Region " Class Property Declarations "

        ''' <summary>
        ''' Inherited key property. XmlIgnore keeps it out of XML because IDConfigFields already
        ''' writes the same field, and Browsable(False) hides it from property grids. Every write to
        ''' the key, including writes through IDConfigFields, passes through this setter.
        ''' </summary>
        <XmlIgnore(), Browsable(False)> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDConfigFields
            End Get
            Set(ByVal Value As Integer)
                ' Setter pattern repeated by every property: an unchanged value does nothing.
                ' Otherwise PropertyChange receives the new value, the old value and a cancel
                ' flag, and only if cancel is still False afterwards are the field written,
                ' _IsDirty set and Validate run. The name reported here is "IDConfigFields", not
                ' "ID".
                If Value <> _IDConfigFields Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "IDConfigFields", Value, _IDConfigFields, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDConfigFields = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("IDConfigFields"), Description("The unique id assigned to the record")> _
        Public Property IDConfigFields() As Integer
            Get
                Return _IDConfigFields
            End Get
            Set(ByVal Value As Integer)
                ' Delegating keeps the change check, the notification and the dirty flag for the
                ' key in the single ID setter.
                Me.ID = Value
            End Set
        End Property
        <XmlAttribute("ConfigTablesID"), Description("")> _
        Public Property ConfigTablesID() As Integer
            Get
                Return _ConfigTablesID
            End Get
            Set(ByVal Value As Integer)
                ' Foreign-style integer values such as this one follow the same compare, notify
                ' and commit steps, with the property name passed as plain text. The text must
                ' match what PropertyChange handlers expect.
                If Value <> _ConfigTablesID Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "ConfigTablesID", Value, _ConfigTablesID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigTablesID = Value
                        Me.Validate()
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
                ' Under VB comparison rules, setting Title to Nothing while it holds "" is not a
                ' change and nothing is notified. Setting it from "" to any non-empty text goes
                ' through PropertyChange.
                If Value <> _Title Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "Title", Value, _Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Title = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("Name"), Description("")> _
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                If Value <> _Name Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "Name", Value, _Name, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Name = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdSort"), Description("")> _
        Public Property fdSort() As Integer
            Get
                Return _fdSort
            End Get
            Set(ByVal Value As Integer)
                If Value <> _fdSort Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdSort", Value, _fdSort, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdSort = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdType"), Description("")> _
        Public Property fdType() As Integer
            Get
                Return _fdType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _fdType Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdType", Value, _fdType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdType = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdSize"), Description("")> _
        Public Property fdSize() As Integer
            Get
                Return _fdSize
            End Get
            Set(ByVal Value As Integer)
                If Value <> _fdSize Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdSize", Value, _fdSize, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdSize = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("Translated"), Description("")> _
        Public Property Translated() As Integer
            Get
                Return _Translated
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Translated Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "Translated", Value, _Translated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Translated = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("Logging"), Description("")> _
        Public Property Logging() As Integer
            Get
                Return _Logging
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Logging Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "Logging", Value, _Logging, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Logging = Value
                        Me.Validate()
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
                If Value <> _Release Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Me.Validate()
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
                ' Date inequality compares the full tick value, so two times that differ only by a
                ' fraction of a second still count as a change and raise PropertyChange.
                If Value <> _LastUpdated Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("tblVersion"), Description("")> _
        Public Property tblVersion() As Integer
            Get
                Return _tblVersion
            End Get
            Set(ByVal Value As Integer)
                If Value <> _tblVersion Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "tblVersion", Value, _tblVersion, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _tblVersion = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("Description"), Description("")> _
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                If Value <> _Description Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "Description", Value, _Description, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Description = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdDefault"), Description("")> _
        Public Property fdDefault() As String
            Get
                Return _fdDefault
            End Get
            Set(ByVal Value As String)
                If Value <> _fdDefault Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdDefault", Value, _fdDefault, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdDefault = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdNull"), Description("")> _
        Public Property fdNull() As Boolean
            Get
                Return _fdNull
            End Get
            Set(ByVal Value As Boolean)
                ' For the Boolean values, only a real flip between True and False reaches
                ' PropertyChange. Assigning the same state again is silently ignored.
                If Value <> _fdNull Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdNull", Value, _fdNull, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdNull = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdIdentity"), Description("")> _
        Public Property fdIdentity() As Boolean
            Get
                Return _fdIdentity
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _fdIdentity Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdIdentity", Value, _fdIdentity, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdIdentity = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdSeed"), Description("")> _
        Public Property fdSeed() As Integer
            Get
                Return _fdSeed
            End Get
            Set(ByVal Value As Integer)
                If Value <> _fdSeed Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdSeed", Value, _fdSeed, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdSeed = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdIncrement"), Description("")> _
        Public Property fdIncrement() As Integer
            Get
                Return _fdIncrement
            End Get
            Set(ByVal Value As Integer)
                If Value <> _fdIncrement Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdIncrement", Value, _fdIncrement, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdIncrement = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdCollate"), Description("")> _
        Public Property fdCollate() As String
            Get
                Return _fdCollate
            End Get
            Set(ByVal Value As String)
                If Value <> _fdCollate Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdCollate", Value, _fdCollate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdCollate = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("fdPrimary"), Description("")> _
        Public Property fdPrimary() As Integer
            Get
                Return _fdPrimary
            End Get
            Set(ByVal Value As Integer)
                If Value <> _fdPrimary Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "fdPrimary", Value, _fdPrimary, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _fdPrimary = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("ConfigFieldsID"), Description("")> _
        Public Property ConfigFieldsID() As Integer
            Get
                Return _ConfigFieldsID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigFieldsID Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "ConfigFieldsID", Value, _ConfigFieldsID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigFieldsID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("CloneType"), Description("")> _
        Public Property CloneType() As Integer
            Get
                Return _CloneType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _CloneType Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "CloneType", Value, _CloneType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CloneType = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("PackType"), Description("")> _
        Public Property PackType() As Integer
            Get
                Return _PackType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PackType Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "PackType", Value, _PackType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PackType = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("ConfigStylesID"), Description("")> _
        Public Property ConfigStylesID() As Integer
            Get
                Return _ConfigStylesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigStylesID Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "ConfigStylesID", Value, _ConfigStylesID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigStylesID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property
        <XmlAttribute("ManageType"), Description("")> _
        Public Property ManageType() As Integer
            Get
                Return _ManageType
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ManageType Then
                    Dim cancel As Boolean
                    Me.PropertyChange(Me, "ManageType", Value, _ManageType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ManageType = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region " Class Method Declarations "
        ''' <summary>
        ''' Declared Overloads rather than Overrides, so this version runs only when called through
        ''' a ConfigFields-typed reference. A call through Object or Base dispatches to the
        ''' inherited ToString. In either case the IConvertible ToString below returns the same key
        ''' text.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return _IDConfigFields.ToString()
        End Function 'ToString
        ''' <summary>
        ''' Requires the exact same runtime type, so an instance of a derived type never equals a
        ''' plain ConfigFields even when the keys match. Nothing always compares unequal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then
                Return False
            End If
            ' The cast cannot fail after the type check. Only the key is compared: a record with
            ' id 7 and Title "A" equals one with id 7 and Title "B".
            Return CType(obj, ConfigFields).IDConfigFields = Me.IDConfigFields
        End Function 'Equals

#Region " CreateDataSet Method "

        ''' <summary>
        ''' Creates a complete DataSet object for the ConfigFields object.
        ''' </summary>
        ''' <returns>The DataSet for the object.</returns>
        ''' <remarks>
        ''' </remarks>
        Public Overloads Function ToDataSet(Optional ByRef objConfigFields() As ConfigFields = Nothing) As DataSet
            ' Loop variable for the array branch below. It is declared outside the Try only
            ' because the For Each needs an existing variable.
            Dim objConfigField As ConfigFields

            Try
                Dim dsConfigFields As DataSet
                ' CreateDataset replaces dsConfigFields through its ByRef parameter. When it
                ' returns False, none of the row building runs and control falls through to Return
                ' Nothing.
                If CreateDataset(dsConfigFields) Then
                    Dim drowConfigFields As DataRow
                    Dim drowConfigField As DataRow

                    ' Without an array, one row is built from this instance's own fields, read
                    ' directly rather than through the properties.
                    If objConfigFields Is Nothing Then
                        drowConfigFields = dsConfigFields.Tables("ConfigFields").NewRow()
                        drowConfigFields("IDConfigFields") = _IDConfigFields
                        drowConfigFields("ConfigTablesID") = _ConfigTablesID
                        drowConfigFields("Title") = _Title
                        drowConfigFields("Name") = _Name
                        drowConfigFields("fdSort") = _fdSort
                        drowConfigFields("fdType") = _fdType
                        drowConfigFields("fdSize") = _fdSize
                        drowConfigFields("Translated") = _Translated
                        drowConfigFields("Logging") = _Logging
                        drowConfigFields("Release") = _Release
                        drowConfigFields("LastUpdated") = _LastUpdated
                        drowConfigFields("tblVersion") = _tblVersion
                        drowConfigFields("Description") = _Description
                        drowConfigFields("fdDefault") = _fdDefault
                        drowConfigFields("fdNull") = _fdNull
                        drowConfigFields("fdIdentity") = _fdIdentity
                        drowConfigFields("fdSeed") = _fdSeed
                        drowConfigFields("fdIncrement") = _fdIncrement
                        drowConfigFields("fdCollate") = _fdCollate
                        drowConfigFields("fdPrimary") = _fdPrimary
                        drowConfigFields("ConfigFieldsID") = _ConfigFieldsID
                        drowConfigFields("CloneType") = _CloneType
                        drowConfigFields("PackType") = _PackType
                        drowConfigFields("ConfigStylesID") = _ConfigStylesID
                        drowConfigFields("ManageType") = _ManageType
                        ' Rows.Add applies the primary key on IDConfigFields. A single row cannot
                        ' conflict with anything, so this branch only fails on a type mismatch
                        ' with a column.
                        dsConfigFields.Tables("ConfigFields").Rows.Add(drowConfigFields)
                    Else
                        ' With an array, each element becomes one row in array order, and this
                        ' instance's own values are not added. A zero-length array produces a
                        ' dataset whose table has no rows. A Nothing element throws inside the
                        ' loop, which is handled by the catch.
                        For Each objConfigField In objConfigFields
                            drowConfigField = dsConfigFields.Tables("ConfigFields").NewRow()
                            ' The ID property returns the same field as IDConfigFields, so either
                            ' name yields the key.
                            drowConfigField("IDConfigFields") = objConfigField.ID
                            drowConfigField("ConfigTablesID") = objConfigField.ConfigTablesID
                            drowConfigField("Title") = objConfigField.Title
                            drowConfigField("Name") = objConfigField.Name
                            drowConfigField("fdSort") = objConfigField.fdSort
                            drowConfigField("fdType") = objConfigField.fdType
                            drowConfigField("fdSize") = objConfigField.fdSize
                            drowConfigField("Translated") = objConfigField.Translated
                            drowConfigField("Logging") = objConfigField.Logging
                            drowConfigField("Release") = objConfigField.Release
                            drowConfigField("LastUpdated") = objConfigField.LastUpdated
                            drowConfigField("tblVersion") = objConfigField.tblVersion
                            drowConfigField("Description") = objConfigField.Description
                            drowConfigField("fdDefault") = objConfigField.fdDefault
                            drowConfigField("fdNull") = objConfigField.fdNull
                            drowConfigField("fdIdentity") = objConfigField.fdIdentity
                            drowConfigField("fdSeed") = objConfigField.fdSeed
                            drowConfigField("fdIncrement") = objConfigField.fdIncrement
                            drowConfigField("fdCollate") = objConfigField.fdCollate
                            drowConfigField("fdPrimary") = objConfigField.fdPrimary
                            drowConfigField("ConfigFieldsID") = objConfigField.ConfigFieldsID
                            drowConfigField("CloneType") = objConfigField.CloneType
                            drowConfigField("PackType") = objConfigField.PackType
                            drowConfigField("ConfigStylesID") = objConfigField.ConfigStylesID
                            drowConfigField("ManageType") = objConfigField.ManageType
                            ' Two elements with the same key, for example both 5, make the second
                            ' Rows.Add fail with a constraint violation. The handler then runs,
                            ' and the method ends with Nothing rather than a partly filled dataset
                            ' if control returns from RaiseError.
                            dsConfigFields.Tables("ConfigFields").Rows.Add(drowConfigField)
                        Next
                    End If

                    Return dsConfigFields
                End If

            Catch eExcept As Exception
                ' Error routing shared by every method here: the exception goes to RaiseError when
                ' ThrowErrors is set, otherwise it is published to ExceptionManager and execution
                ' continues with the method's failure result.
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

            End Try
            ' Reached when CreateDataset returned False or after a handled exception. Callers must
            ' test for Nothing before using the dataset.
            Return Nothing

        End Function
#End Region

#Region " CreateObject Method "

        ''' <summary>
        ''' Creates a ConfigFields object from the DataSet.
        ''' </summary>
        ''' <param name="dsConfigFields">The dataset for the record.</param>
        ''' <returns>True on success, False on Failure.</returns>
        ''' <remarks>
        ''' </remarks>
        Public Overloads Function FromDataSet(ByRef dsConfigFields As DataSet, Optional ByRef objConfigFields() As ConfigFields = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
            ' A Nothing dataset returns False before the Try, so nothing is raised or published
            ' and this instance is untouched.
            If dsConfigFields Is Nothing Then
                Return False
            End If

            Dim bSuccess As Boolean = True

            Try
                '--  Check to see if there is a record to extract.  
                Dim dvConfigFields As DataView = New DataView(dsConfigFields.Tables(TableIndex))
                ' The view wraps the table at position TableIndex, not the table named
                ' ConfigFields, so that table must carry all twenty-five column names. A default
                ' DataView lists current rows in table order and leaves out deleted ones. A
                ' TableIndex outside the table collection throws, and the method returns False.
                If dvConfigFields.Count > 0 Then
                    Dim drowConfigFields As DataRowView

                    '--  We will only read the first record.  By default the later records
                    'will have higher index values and this in essence will give us the most 
                    'recently added record.
                    Dim i As Integer = 0

                    ' Without an array, only the view's first row is loaded into this instance and
                    ' later rows are ignored. Fields are written directly, so no PropertyChange
                    ' fires, _IsDirty is not set and Validate is not called.
                    If objConfigFields Is Nothing Then
                        drowConfigFields = dvConfigFields(0)
                        ' Each CType throws InvalidCastException on a DBNull cell, and the catch
                        ' then returns False. Fields assigned before the failing column keep their
                        ' new values. For example, a null Title leaves IDConfigFields and
                        ' ConfigTablesID already overwritten while the rest still hold their old
                        ' values.
                        _IDConfigFields = CType(drowConfigFields("IDConfigFields"), Integer)
                        _ConfigTablesID = CType(drowConfigFields("ConfigTablesID"), Integer)
                        _Title = CType(drowConfigFields("Title"), String)
                        _Name = CType(drowConfigFields("Name"), String)
                        _fdSort = CType(drowConfigFields("fdSort"), Integer)
                        _fdType = CType(drowConfigFields("fdType"), Integer)
                        _fdSize = CType(drowConfigFields("fdSize"), Integer)
                        _Translated = CType(drowConfigFields("Translated"), Integer)
                        _Logging = CType(drowConfigFields("Logging"), Integer)
                        _Release = CType(drowConfigFields("Release"), Integer)
                        _LastUpdated = CType(drowConfigFields("LastUpdated"), Date)
                        _tblVersion = CType(drowConfigFields("tblVersion"), Integer)
                        _Description = CType(drowConfigFields("Description"), String)
                        _fdDefault = CType(drowConfigFields("fdDefault"), String)
                        _fdNull = CType(drowConfigFields("fdNull"), Boolean)
                        _fdIdentity = CType(drowConfigFields("fdIdentity"), Boolean)
                        _fdSeed = CType(drowConfigFields("fdSeed"), Integer)
                        _fdIncrement = CType(drowConfigFields("fdIncrement"), Integer)
                        _fdCollate = CType(drowConfigFields("fdCollate"), String)
                        _fdPrimary = CType(drowConfigFields("fdPrimary"), Integer)
                        _ConfigFieldsID = CType(drowConfigFields("ConfigFieldsID"), Integer)
                        _CloneType = CType(drowConfigFields("CloneType"), Integer)
                        _PackType = CType(drowConfigFields("PackType"), Integer)
                        _ConfigStylesID = CType(drowConfigFields("ConfigStylesID"), Integer)
                        _ManageType = CType(drowConfigFields("ManageType"), Integer)
                    Else
                        ' With an array, the ByRef parameter is replaced by a new array sized to
                        ' the row count, so three rows give indices 0 to 2 and the caller sees the
                        ' new array. Anything the passed array held is discarded.
                        ReDim objConfigFields(dvConfigFields.Count - 1)
                        For Each drowConfigFields In dvConfigFields
                            ' Each element is a fresh instance from the parameterless constructor,
                            ' so it has no cache. Fill then loads it without setting its dirty
                            ' flag.
                            objConfigFields(i) = New ConfigFields()
                            ' Values are matched to Fill by position, so this argument list must
                            ' follow Fill's parameter order exactly. Swapping two Integer columns
                            ' would still compile but would load each value into the wrong field.
                            objConfigFields(i).Fill(CType(drowConfigFields("IDConfigFields"), Integer), CType(drowConfigFields("ConfigTablesID"), Integer), CType(drowConfigFields("Title"), String), CType(drowConfigFields("Name"), String), CType(drowConfigFields("fdSort"), Integer), CType(drowConfigFields("fdType"), Integer), CType(drowConfigFields("fdSize"), Integer), CType(drowConfigFields("Translated"), Integer), CType(drowConfigFields("Logging"), Integer), CType(drowConfigFields("Release"), Integer), CType(drowConfigFields("LastUpdated"), Date), CType(drowConfigFields("tblVersion"), Integer), CType(drowConfigFields("Description"), String), CType(drowConfigFields("fdDefault"), String), CType(drowConfigFields("fdNull"), Boolean), CType(drowConfigFields("fdIdentity"), Boolean), CType(drowConfigFields("fdSeed"), Integer), CType(drowConfigFields("fdIncrement"), Integer), CType(drowConfigFields("fdCollate"), String), CType(drowConfigFields("fdPrimary"), Integer), CType(drowConfigFields("ConfigFieldsID"), Integer), CType(drowConfigFields("CloneType"), Integer), CType(drowConfigFields("PackType"), Integer), CType(drowConfigFields("ConfigStylesID"), Integer), CType(drowConfigFields("ManageType"), Integer))
                            ' The index advances in step with the For Each, so element i always
                            ' holds the i-th row of the view.
                            i += 1
                        Next
                    End If
                Else
                    'dataset is empty
                    objConfigFields = Nothing
                    ' When the view is empty, the caller's array variable is set to Nothing even
                    ' if one was passed in, and the result is False. This instance's fields are
                    ' left as they were.
                    bSuccess = False
                End If

            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

                ' If an exception occurs partway through the array, the array keeps the elements
                ' filled so far and Nothing in the remaining slots, and the result is False.
                bSuccess = False

            End Try
            ' True only when at least one row was read and every cast succeeded.
            Return bSuccess

        End Function
#End Region

#Region " CreateDataset Method "

        ''' <summary>
        ''' Creates an empty strongly-typed DataSet object to be used for data transport.
        ''' </summary>
        ''' <param name="dsConfigFields">Returns an empty ConfigFields DataSet object.</param>
        ''' <returns>True on success, False on Failure.</returns>
        ''' <remarks>
        ''' </remarks>
        Public Function CreateDataset(ByRef dsConfigFields As DataSet) As Boolean
            Dim bSuccess As Boolean = True

            Try
                ' A new DataSet is always built and assigned to the ByRef parameter, so any
                ' dataset the caller passed in is replaced rather than extended.
                dsConfigFields = New DataSet()
                ' ToDataSet looks the table up by this name. Every column name added below must
                ' match the strings used in ToDataSet, FromDataSet and the bag methods, and each
                ' column type must agree with the CType used when reading it back.
                Dim dtConfigFields As DataTable = dsConfigFields.Tables.Add("ConfigFields")
                Dim dcolConfigFields As DataColumn
                ' Only the key column is kept in a variable, because it becomes the primary key at
                ' the end.
                dcolConfigFields = dtConfigFields.Columns.Add("IDConfigFields", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("ConfigTablesID", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("Title", Type.GetType("System.String"))
                dtConfigFields.Columns.Add("Name", Type.GetType("System.String"))
                dtConfigFields.Columns.Add("fdSort", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("fdType", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("fdSize", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("Translated", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("Logging", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("Release", Type.GetType("System.Int32"))
                ' LastUpdated is the only DateTime column, and FromDataSet reads it back with a
                ' cast to Date.
                dtConfigFields.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
                dtConfigFields.Columns.Add("tblVersion", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("Description", Type.GetType("System.String"))
                dtConfigFields.Columns.Add("fdDefault", Type.GetType("System.String"))
                ' fdNull and fdIdentity are the only Boolean columns. Their values come from the
                ' two Boolean fields and go back through Boolean casts.
                dtConfigFields.Columns.Add("fdNull", Type.GetType("System.Boolean"))
                dtConfigFields.Columns.Add("fdIdentity", Type.GetType("System.Boolean"))
                dtConfigFields.Columns.Add("fdSeed", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("fdIncrement", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("fdCollate", Type.GetType("System.String"))
                dtConfigFields.Columns.Add("fdPrimary", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("ConfigFieldsID", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("CloneType", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("PackType", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("ConfigStylesID", Type.GetType("System.Int32"))
                dtConfigFields.Columns.Add("ManageType", Type.GetType("System.Int32"))
                ' Making IDConfigFields the primary key makes that column unique and non-null, so
                ' the table holds at most one row per key. ToDataSet depends on this to reject
                ' duplicate keys from an array.
                dtConfigFields.PrimaryKey = New DataColumn() {dcolConfigFields}
            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

                ' On failure, the ByRef dataset may already hold a partly built table. Callers go
                ' by the False result and do not use it.
                bSuccess = False
            End Try
            Return bSuccess

        End Function
#End Region

#Region " Property Bag constructors "

        ''' <summary>
        ''' Builds an editable bag whose values come from the passed record, or from this instance
        ''' when none is given. The ByRef record parameter is only read, never reassigned.
        ''' </summary>
        Public Overloads Function ToPropertyBag(Optional ByRef objConfigFields As ConfigFields = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Try
                Dim aBag As beldaVan.Core.Support.PropertyBag

                ' CreatePropertyBag fills aBag through its ByRef parameter and also returns that
                ' bag. Nothing means it failed and has already reported the error, so this method
                ' returns Nothing too.
                If Me.CreatePropertyBag(aBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' Values are initialized under the same twenty-five names that CreatePropertyBag
                ' registered, so a name changed in one place must change in the other.
                If objConfigFields Is Nothing Then
                    aBag.Properties("IDConfigFields").InitializeValues(Me._IDConfigFields)
                    aBag.Properties("ConfigTablesID").InitializeValues(Me._ConfigTablesID)
                    aBag.Properties("Title").InitializeValues(Me._Title)
                    aBag.Properties("Name").InitializeValues(Me._Name)
                    aBag.Properties("fdSort").InitializeValues(Me._fdSort)
                    aBag.Properties("fdType").InitializeValues(Me._fdType)
                    aBag.Properties("fdSize").InitializeValues(Me._fdSize)
                    aBag.Properties("Translated").InitializeValues(Me._Translated)
                    aBag.Properties("Logging").InitializeValues(Me._Logging)
                    aBag.Properties("Release").InitializeValues(Me._Release)
                    aBag.Properties("LastUpdated").InitializeValues(Me._LastUpdated)
                    aBag.Properties("tblVersion").InitializeValues(Me._tblVersion)
                    aBag.Properties("Description").InitializeValues(Me._Description)
                    aBag.Properties("fdDefault").InitializeValues(Me._fdDefault)
                    aBag.Properties("fdNull").InitializeValues(Me._fdNull)
                    aBag.Properties("fdIdentity").InitializeValues(Me._fdIdentity)
                    aBag.Properties("fdSeed").InitializeValues(Me._fdSeed)
                    aBag.Properties("fdIncrement").InitializeValues(Me._fdIncrement)
                    aBag.Properties("fdCollate").InitializeValues(Me._fdCollate)
                    aBag.Properties("fdPrimary").InitializeValues(Me._fdPrimary)
                    aBag.Properties("ConfigFieldsID").InitializeValues(Me._ConfigFieldsID)
                    aBag.Properties("CloneType").InitializeValues(Me._CloneType)
                    aBag.Properties("PackType").InitializeValues(Me._PackType)
                    aBag.Properties("ConfigStylesID").InitializeValues(Me._ConfigStylesID)
                    aBag.Properties("ManageType").InitializeValues(Me._ManageType)
                Else
                    ' The other record is read through its getters, which have no side effects, so
                    ' it is left unchanged.
                    aBag.Properties("IDConfigFields").InitializeValues(objConfigFields.IDConfigFields)
                    aBag.Properties("ConfigTablesID").InitializeValues(objConfigFields.ConfigTablesID)
                    aBag.Properties("Title").InitializeValues(objConfigFields.Title)
                    aBag.Properties("Name").InitializeValues(objConfigFields.Name)
                    aBag.Properties("fdSort").InitializeValues(objConfigFields.fdSort)
                    aBag.Properties("fdType").InitializeValues(objConfigFields.fdType)
                    aBag.Properties("fdSize").InitializeValues(objConfigFields.fdSize)
                    aBag.Properties("Translated").InitializeValues(objConfigFields.Translated)
                    aBag.Properties("Logging").InitializeValues(objConfigFields.Logging)
                    aBag.Properties("Release").InitializeValues(objConfigFields.Release)
                    aBag.Properties("LastUpdated").InitializeValues(objConfigFields.LastUpdated)
                    aBag.Properties("tblVersion").InitializeValues(objConfigFields.tblVersion)
                    aBag.Properties("Description").InitializeValues(objConfigFields.Description)
                    aBag.Properties("fdDefault").InitializeValues(objConfigFields.fdDefault)
                    aBag.Properties("fdNull").InitializeValues(objConfigFields.fdNull)
                    aBag.Properties("fdIdentity").InitializeValues(objConfigFields.fdIdentity)
                    aBag.Properties("fdSeed").InitializeValues(objConfigFields.fdSeed)
                    aBag.Properties("fdIncrement").InitializeValues(objConfigFields.fdIncrement)
                    aBag.Properties("fdCollate").InitializeValues(objConfigFields.fdCollate)
                    aBag.Properties("fdPrimary").InitializeValues(objConfigFields.fdPrimary)
                    aBag.Properties("ConfigFieldsID").InitializeValues(objConfigFields.ConfigFieldsID)
                    aBag.Properties("CloneType").InitializeValues(objConfigFields.CloneType)
                    aBag.Properties("PackType").InitializeValues(objConfigFields.PackType)
                    aBag.Properties("ConfigStylesID").InitializeValues(objConfigFields.ConfigStylesID)
                    aBag.Properties("ManageType").InitializeValues(objConfigFields.ManageType)
                End If

                ' The returned bag carries both the property definitions and the values just
                ' initialized.
                Return aBag

            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Builds a bag from one row of a DataSet without creating or changing any record. RowIndex
        ''' and TableIndex select the row and table by position.
        ''' </summary>
        Public Overloads Function ToPropertyBag(ByRef dsConfigFields As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim aBag As beldaVan.Core.Support.PropertyBag

            ' A Nothing dataset returns an empty bag built with no DefaultProperty or
            ' DisplayProperty, so any values passed for those are ignored on this path and the key
            ' becomes the default property.
            If dsConfigFields Is Nothing Then Return Me.CreatePropertyBag(aBag, Nothing, Nothing)

            Try
                If Me.CreatePropertyBag(aBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                '--  Check to see if there is a record to extract.  
                Dim dvConfigFields As DataView = New DataView(dsConfigFields.Tables(TableIndex))
                ' A RowIndex at or past the end, for example 3 when there are 3 rows, returns the
                ' bag with its definitions but no values. A negative RowIndex passes this test,
                ' then fails at the view indexer and is handled by the catch, which returns
                ' Nothing.
                If dvConfigFields.Count > RowIndex Then
                    Dim drowConfigFields As DataRowView = dvConfigFields(RowIndex)
                    ' Cell values are passed raw without casts, so a DBNull cell reaches
                    ' InitializeValues unchanged instead of failing as it would in FromDataSet.
                    aBag.Properties("IDConfigFields").InitializeValues(drowConfigFields("IDConfigFields"))
                    aBag.Properties("ConfigTablesID").InitializeValues(drowConfigFields("ConfigTablesID"))
                    aBag.Properties("Title").InitializeValues(drowConfigFields("Title"))
                    aBag.Properties("Name").InitializeValues(drowConfigFields("Name"))
                    aBag.Properties("fdSort").InitializeValues(drowConfigFields("fdSort"))
                    aBag.Properties("fdType").InitializeValues(drowConfigFields("fdType"))
                    aBag.Properties("fdSize").InitializeValues(drowConfigFields("fdSize"))
                    aBag.Properties("Translated").InitializeValues(drowConfigFields("Translated"))
                    aBag.Properties("Logging").InitializeValues(drowConfigFields("Logging"))
                    aBag.Properties("Release").InitializeValues(drowConfigFields("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drowConfigFields("LastUpdated"))
                    aBag.Properties("tblVersion").InitializeValues(drowConfigFields("tblVersion"))
                    aBag.Properties("Description").InitializeValues(drowConfigFields("Description"))
                    aBag.Properties("fdDefault").InitializeValues(drowConfigFields("fdDefault"))
                    aBag.Properties("fdNull").InitializeValues(drowConfigFields("fdNull"))
                    aBag.Properties("fdIdentity").InitializeValues(drowConfigFields("fdIdentity"))
                    aBag.Properties("fdSeed").InitializeValues(drowConfigFields("fdSeed"))
                    aBag.Properties("fdIncrement").InitializeValues(drowConfigFields("fdIncrement"))
                    aBag.Properties("fdCollate").InitializeValues(drowConfigFields("fdCollate"))
                    aBag.Properties("fdPrimary").InitializeValues(drowConfigFields("fdPrimary"))
                    aBag.Properties("ConfigFieldsID").InitializeValues(drowConfigFields("ConfigFieldsID"))
                    aBag.Properties("CloneType").InitializeValues(drowConfigFields("CloneType"))
                    aBag.Properties("PackType").InitializeValues(drowConfigFields("PackType"))
                    aBag.Properties("ConfigStylesID").InitializeValues(drowConfigFields("ConfigStylesID"))
                    aBag.Properties("ManageType").InitializeValues(drowConfigFields("ManageType"))
                End If

                ' Returned whether or not a row was found, so an empty bag does not on its own
                ' signal a missing row.
                Return aBag

            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Same row-to-bag copy as the DataSet form of ToPropertyBag, but the definitions come from
        ''' CreatePreviewBag, which also sets the bag's read-only flag.
        ''' </summary>
        Public Overloads Function ToPreviewBag(ByRef dsConfigFields As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Dim aBag As beldaVan.Core.Support.PropertyBag

            ' A Nothing dataset falls back to CreatePropertyBag rather than CreatePreviewBag, so
            ' the bag returned on that path does not have IsReadOnly set by this method.
            If dsConfigFields Is Nothing Then Return Me.CreatePropertyBag(aBag, Nothing, Nothing)

            Try
                ' The preview bag here is always requested as read-only.
                If Me.CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                '--  Check to see if there is a record to extract.  
                Dim dvConfigFields As DataView = New DataView(dsConfigFields.Tables(TableIndex))
                ' Rows past the end yield a bag with definitions but no values. A negative index
                ' ends in the catch and returns Nothing, the same as in ToPropertyBag.
                If dvConfigFields.Count > RowIndex Then
                    Dim drowConfigFields As DataRowView = dvConfigFields(RowIndex)
                    aBag.Properties("IDConfigFields").InitializeValues(drowConfigFields("IDConfigFields"))
                    aBag.Properties("ConfigTablesID").InitializeValues(drowConfigFields("ConfigTablesID"))
                    aBag.Properties("Title").InitializeValues(drowConfigFields("Title"))
                    aBag.Properties("Name").InitializeValues(drowConfigFields("Name"))
                    aBag.Properties("fdSort").InitializeValues(drowConfigFields("fdSort"))
                    aBag.Properties("fdType").InitializeValues(drowConfigFields("fdType"))
                    aBag.Properties("fdSize").InitializeValues(drowConfigFields("fdSize"))
                    aBag.Properties("Translated").InitializeValues(drowConfigFields("Translated"))
                    aBag.Properties("Logging").InitializeValues(drowConfigFields("Logging"))
                    aBag.Properties("Release").InitializeValues(drowConfigFields("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drowConfigFields("LastUpdated"))
                    aBag.Properties("tblVersion").InitializeValues(drowConfigFields("tblVersion"))
                    aBag.Properties("Description").InitializeValues(drowConfigFields("Description"))
                    aBag.Properties("fdDefault").InitializeValues(drowConfigFields("fdDefault"))
                    aBag.Properties("fdNull").InitializeValues(drowConfigFields("fdNull"))
                    aBag.Properties("fdIdentity").InitializeValues(drowConfigFields("fdIdentity"))
                    aBag.Properties("fdSeed").InitializeValues(drowConfigFields("fdSeed"))
                    aBag.Properties("fdIncrement").InitializeValues(drowConfigFields("fdIncrement"))
                    aBag.Properties("fdCollate").InitializeValues(drowConfigFields("fdCollate"))
                    aBag.Properties("fdPrimary").InitializeValues(drowConfigFields("fdPrimary"))
                    aBag.Properties("ConfigFieldsID").InitializeValues(drowConfigFields("ConfigFieldsID"))
                    aBag.Properties("CloneType").InitializeValues(drowConfigFields("CloneType"))
                    aBag.Properties("PackType").InitializeValues(drowConfigFields("PackType"))
                    aBag.Properties("ConfigStylesID").InitializeValues(drowConfigFields("ConfigStylesID"))
                    aBag.Properties("ManageType").InitializeValues(drowConfigFields("ManageType"))
                End If

                Return aBag

            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

            End Try
            Return Nothing

        End Function
        ''' <summary>
        ''' Returns a Hashtable in which each row of the chosen table has one preview bag as its key
        ''' and display text as its value. An empty table gives an empty Hashtable.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsConfigFields As DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            Dim aReturnTable As Hashtable = New Hashtable()

            ' A Nothing dataset gives an empty table rather than Nothing.
            If dsConfigFields Is Nothing Then Return aReturnTable
            Try
                Dim dvConfigFields As DataView = New DataView(dsConfigFields.Tables(TableIndex))
                ' A new bag is built for every row, so each entry holds its own set of definitions
                ' and values.
                For Each drowConfigFields As DataRowView In dvConfigFields
                    Dim aBag As beldaVan.Core.Support.PropertyBag

                    ' If any bag fails to build, the method returns Nothing at once. The
                    ' null-dataset and exception paths return an empty table instead, so callers
                    ' must handle both results.
                    If Me.CreatePreviewBag(aBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                    aBag.Properties("IDConfigFields").InitializeValues(drowConfigFields("IDConfigFields"))
                    aBag.Properties("ConfigTablesID").InitializeValues(drowConfigFields("ConfigTablesID"))
                    aBag.Properties("Title").InitializeValues(drowConfigFields("Title"))
                    aBag.Properties("Name").InitializeValues(drowConfigFields("Name"))
                    aBag.Properties("fdSort").InitializeValues(drowConfigFields("fdSort"))
                    aBag.Properties("fdType").InitializeValues(drowConfigFields("fdType"))
                    aBag.Properties("fdSize").InitializeValues(drowConfigFields("fdSize"))
                    aBag.Properties("Translated").InitializeValues(drowConfigFields("Translated"))
                    aBag.Properties("Logging").InitializeValues(drowConfigFields("Logging"))
                    aBag.Properties("Release").InitializeValues(drowConfigFields("Release"))
                    aBag.Properties("LastUpdated").InitializeValues(drowConfigFields("LastUpdated"))
                    aBag.Properties("tblVersion").InitializeValues(drowConfigFields("tblVersion"))
                    aBag.Properties("Description").InitializeValues(drowConfigFields("Description"))
                    aBag.Properties("fdDefault").InitializeValues(drowConfigFields("fdDefault"))
                    aBag.Properties("fdNull").InitializeValues(drowConfigFields("fdNull"))
                    aBag.Properties("fdIdentity").InitializeValues(drowConfigFields("fdIdentity"))
                    aBag.Properties("fdSeed").InitializeValues(drowConfigFields("fdSeed"))
                    aBag.Properties("fdIncrement").InitializeValues(drowConfigFields("fdIncrement"))
                    aBag.Properties("fdCollate").InitializeValues(drowConfigFields("fdCollate"))
                    aBag.Properties("fdPrimary").InitializeValues(drowConfigFields("fdPrimary"))
                    aBag.Properties("ConfigFieldsID").InitializeValues(drowConfigFields("ConfigFieldsID"))
                    aBag.Properties("CloneType").InitializeValues(drowConfigFields("CloneType"))
                    aBag.Properties("PackType").InitializeValues(drowConfigFields("PackType"))
                    aBag.Properties("ConfigStylesID").InitializeValues(drowConfigFields("ConfigStylesID"))
                    aBag.Properties("ManageType").InitializeValues(drowConfigFields("ManageType"))
                    ' The lookup key is the row's ID converted to text, for example 42 becomes
                    ' "42". When aHash has that key, the entry's value member becomes the display
                    ' text.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drowConfigFields("IDConfigFields"), String)) Then
                        aReturnTable.Add(aBag, aHash.Item(CType(drowConfigFields("IDConfigFields"), String)).value)
                    Else
                        ' Without a matching entry, or when no aHash is given, the row's Title
                        ' cell is used as the display text, passed as its raw cell value.
                        aReturnTable.Add(aBag, drowConfigFields("Title"))
                    End If
                Next
            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

                ' Any exception discards the entries added so far, so the caller sees either a
                ' complete table or an empty one.
                aReturnTable = New Hashtable()
            End Try
            Return aReturnTable

        End Function

#End Region

#Region " CreateObject Method "

        ''' <summary>
        ''' Creates a ConfigFields object from the PropertyBag.
        ''' </summary>
        ''' <param name="pbConfigFields">The Property Bag for the record.</param>
        ''' <returns>True on success, False on Failure.</returns>
        ''' <remarks></remarks>
        Public Overloads Function FromPropertyBag(ByRef pbConfigFields As PropertyBag, Optional ByRef objConfigFields As ConfigFields = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A Nothing bag returns False before the Try, so nothing is raised or published.
            If pbConfigFields Is Nothing Then
                Return False
            End If

            Dim bSuccess As Boolean = True

            Try
                ' VB's And evaluates both sides. When CreateIfNothing is True and no record was
                ' passed, a new record is created and assigned to the ByRef parameter, so the
                ' caller receives it already filled through its setters.
                If CreateIfNothing And objConfigFields Is Nothing Then
                    objConfigFields = New ConfigFields()
                End If

                ' With no target record, this instance's fields are written directly, bypassing
                ' PropertyChange and the dirty flag. With a target, every value goes through that
                ' record's setters.
                If objConfigFields Is Nothing Then
                    _IDConfigFields = CType(pbConfigFields.Properties("IDConfigFields").Value, Integer)
                    ' ConfigTablesID, ConfigFieldsID and ConfigStylesID are read through
                    ' RawValue.ToInt32() rather than by casting Value as the other integers are. A
                    ' new integer value added to the bag must choose one of these two forms
                    ' consistently in both branches.
                    _ConfigTablesID = CType(pbConfigFields.Properties("ConfigTablesID").RawValue.ToInt32(), Integer)
                    _Title = CType(pbConfigFields.Properties("Title").Value, String)
                    _Name = CType(pbConfigFields.Properties("Name").Value, String)
                    _fdSort = CType(pbConfigFields.Properties("fdSort").Value, Integer)
                    _fdType = CType(pbConfigFields.Properties("fdType").Value, Integer)
                    _fdSize = CType(pbConfigFields.Properties("fdSize").Value, Integer)
                    _Translated = CType(pbConfigFields.Properties("Translated").Value, Integer)
                    _Logging = CType(pbConfigFields.Properties("Logging").Value, Integer)
                    _Release = CType(pbConfigFields.Properties("Release").Value, Integer)
                    _LastUpdated = CType(pbConfigFields.Properties("LastUpdated").Value, Date)
                    _tblVersion = CType(pbConfigFields.Properties("tblVersion").Value, Integer)
                    _Description = CType(pbConfigFields.Properties("Description").Value, String)
                    _fdDefault = CType(pbConfigFields.Properties("fdDefault").Value, String)
                    _fdNull = CType(pbConfigFields.Properties("fdNull").Value, Boolean)
                    _fdIdentity = CType(pbConfigFields.Properties("fdIdentity").Value, Boolean)
                    _fdSeed = CType(pbConfigFields.Properties("fdSeed").Value, Integer)
                    _fdIncrement = CType(pbConfigFields.Properties("fdIncrement").Value, Integer)
                    _fdCollate = CType(pbConfigFields.Properties("fdCollate").Value, String)
                    _fdPrimary = CType(pbConfigFields.Properties("fdPrimary").Value, Integer)
                    _ConfigFieldsID = CType(pbConfigFields.Properties("ConfigFieldsID").RawValue.ToInt32(), Integer)
                    _CloneType = CType(pbConfigFields.Properties("CloneType").Value, Integer)
                    _PackType = CType(pbConfigFields.Properties("PackType").Value, Integer)
                    _ConfigStylesID = CType(pbConfigFields.Properties("ConfigStylesID").RawValue.ToInt32(), Integer)
                    _ManageType = CType(pbConfigFields.Properties("ManageType").Value, Integer)
                Else
                    ' Through the setters, each differing value raises PropertyChange on the
                    ' target record and may be cancelled. A cancelled value keeps its old content
                    ' while the method still returns True. Setting IDConfigFields goes through the
                    ' ID setter.
                    objConfigFields.IDConfigFields = CType(pbConfigFields.Properties("IDConfigFields").Value, Integer)
                    objConfigFields.ConfigTablesID = CType(pbConfigFields.Properties("ConfigTablesID").RawValue.ToInt32(), Integer)
                    objConfigFields.Title = CType(pbConfigFields.Properties("Title").Value, String)
                    objConfigFields.Name = CType(pbConfigFields.Properties("Name").Value, String)
                    objConfigFields.fdSort = CType(pbConfigFields.Properties("fdSort").Value, Integer)
                    objConfigFields.fdType = CType(pbConfigFields.Properties("fdType").Value, Integer)
                    objConfigFields.fdSize = CType(pbConfigFields.Properties("fdSize").Value, Integer)
                    objConfigFields.Translated = CType(pbConfigFields.Properties("Translated").Value, Integer)
                    objConfigFields.Logging = CType(pbConfigFields.Properties("Logging").Value, Integer)
                    objConfigFields.Release = CType(pbConfigFields.Properties("Release").Value, Integer)
                    objConfigFields.LastUpdated = CType(pbConfigFields.Properties("LastUpdated").Value, Date)
                    objConfigFields.tblVersion = CType(pbConfigFields.Properties("tblVersion").Value, Integer)
                    objConfigFields.Description = CType(pbConfigFields.Properties("Description").Value, String)
                    objConfigFields.fdDefault = CType(pbConfigFields.Properties("fdDefault").Value, String)
                    objConfigFields.fdNull = CType(pbConfigFields.Properties("fdNull").Value, Boolean)
                    objConfigFields.fdIdentity = CType(pbConfigFields.Properties("fdIdentity").Value, Boolean)
                    objConfigFields.fdSeed = CType(pbConfigFields.Properties("fdSeed").Value, Integer)
                    objConfigFields.fdIncrement = CType(pbConfigFields.Properties("fdIncrement").Value, Integer)
                    objConfigFields.fdCollate = CType(pbConfigFields.Properties("fdCollate").Value, String)
                    objConfigFields.fdPrimary = CType(pbConfigFields.Properties("fdPrimary").Value, Integer)
                    objConfigFields.ConfigFieldsID = CType(pbConfigFields.Properties("ConfigFieldsID").RawValue.ToInt32(), Integer)
                    objConfigFields.CloneType = CType(pbConfigFields.Properties("CloneType").Value, Integer)
                    objConfigFields.PackType = CType(pbConfigFields.Properties("PackType").Value, Integer)
                    objConfigFields.ConfigStylesID = CType(pbConfigFields.Properties("ConfigStylesID").RawValue.ToInt32(), Integer)
                    objConfigFields.ManageType = CType(pbConfigFields.Properties("ManageType").Value, Integer)
                End If

            Catch eExcept As Exception
                If ThrowErrors Then
                    RaiseError(Me, eExcept)
                Else
                    ExceptionManager.Publish(eExcept)
                End If

                ' Values assigned before the failing property keep their new content, so after a
                ' False result the record can be partly updated.
                bSuccess = False

            End Try
            Return bSuccess

        End Function
#End Region

#Region " CreatePropertyBag Method "

        ''' <summary>
        ''' Creates an EMPTY PropertyBag object to be filled
        ''' </summary>
        ''' <returns>The Property Bag for the object.</returns>
        ''' <remarks></remarks>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                ' The new bag is assigned to the ByRef parameter before anything else, so the
                ' caller's variable always ends up holding either the built bag or Nothing.
                pbBag = New PropertyBag()
                Dim oProperty As PropertySpec

                ' Titles, categories and descriptions come from Me.Properties, which
                ' LoadProperties fills under the same names. A name missing there makes this
                ' lookup fail, and the whole bag becomes Nothing.
                oProperty = New PropertySpec("IDConfigFields", Me.Properties("IDConfigFields").Title, GetType(System.Int32), Me.Properties("IDConfigFields").Category, Me.Properties("IDConfigFields").Description)
                ' The key is read-only in the bag, so an editor can show it but cannot change it.
                ' FromPropertyBag still reads it back.
                oProperty.IsReadOnly = True
                ' DisplayProperty is stored as given, even when it is Nothing. DefaultProperty
                ' falls back to the key name when none is given.
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigFields"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ConfigTablesID", Me.Properties("ConfigTablesID").Title, GetType(System.Int32), Me.Properties("ConfigTablesID").Category, Me.Properties("ConfigTablesID").Description)
                pbBag.Properties.Add(oProperty)

                ' Title, Name, fdDefault and fdCollate use PropertyTextSpec with an extra True
                ' argument, Description uses PropertyHTMLSpec, and all other values use
                ' PropertySpec. The type given to each spec mirrors its DataTable column type.
                oProperty = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("Name", Me.Properties("Name").Title, GetType(System.String), Me.Properties("Name").Category, Me.Properties("Name").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdSort", Me.Properties("fdSort").Title, GetType(System.Int32), Me.Properties("fdSort").Category, Me.Properties("fdSort").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdType", Me.Properties("fdType").Title, GetType(System.Int32), Me.Properties("fdType").Category, Me.Properties("fdType").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdSize", Me.Properties("fdSize").Title, GetType(System.Int32), Me.Properties("fdSize").Category, Me.Properties("fdSize").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("Translated", Me.Properties("Translated").Title, GetType(System.Int32), Me.Properties("Translated").Category, Me.Properties("Translated").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("Logging", Me.Properties("Logging").Title, GetType(System.Int32), Me.Properties("Logging").Category, Me.Properties("Logging").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(oProperty)

                ' This definition is declared as DateTime to match the LastUpdated column and the
                ' Date cast in the From methods.
                oProperty = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("tblVersion", Me.Properties("tblVersion").Title, GetType(System.Int32), Me.Properties("tblVersion").Category, Me.Properties("tblVersion").Description)
                pbBag.Properties.Add(oProperty)

                ' Description is the only value given an HTML spec, so editors built from this bag
                ' handle it differently from the plain text values.
                oProperty = New PropertyHTMLSpec("Description", Me.Properties("Description").Title, GetType(System.String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("fdDefault", Me.Properties("fdDefault").Title, GetType(System.String), Me.Properties("fdDefault").Category, Me.Properties("fdDefault").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdNull", Me.Properties("fdNull").Title, GetType(System.Boolean), Me.Properties("fdNull").Category, Me.Properties("fdNull").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdIdentity", Me.Properties("fdIdentity").Title, GetType(System.Boolean), Me.Properties("fdIdentity").Category, Me.Properties("fdIdentity").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdSeed", Me.Properties("fdSeed").Title, GetType(System.Int32), Me.Properties("fdSeed").Category, Me.Properties("fdSeed").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdIncrement", Me.Properties("fdIncrement").Title, GetType(System.Int32), Me.Properties("fdIncrement").Category, Me.Properties("fdIncrement").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("fdCollate", Me.Properties("fdCollate").Title, GetType(System.String), Me.Properties("fdCollate").Category, Me.Properties("fdCollate").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdPrimary", Me.Properties("fdPrimary").Title, GetType(System.Int32), Me.Properties("fdPrimary").Category, Me.Properties("fdPrimary").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ConfigFieldsID", Me.Properties("ConfigFieldsID").Title, GetType(System.Int32), Me.Properties("ConfigFieldsID").Category, Me.Properties("ConfigFieldsID").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("CloneType", Me.Properties("CloneType").Title, GetType(System.Int32), Me.Properties("CloneType").Category, Me.Properties("CloneType").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("PackType", Me.Properties("PackType").Title, GetType(System.Int32), Me.Properties("PackType").Category, Me.Properties("PackType").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ConfigStylesID", Me.Properties("ConfigStylesID").Title, GetType(System.Int32), Me.Properties("ConfigStylesID").Category, Me.Properties("ConfigStylesID").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ManageType", Me.Properties("ManageType").Title, GetType(System.Int32), Me.Properties("ManageType").Category, Me.Properties("ManageType").Description)
                pbBag.Properties.Add(oProperty)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' On failure, both the ByRef parameter and the return value are Nothing, which is
                ' what every To method tests with Is Nothing.
                pbBag = Nothing
            End Try
            Return pbBag

        End Function
#End Region

#Region " CreatePreviewBag Method "

        ''' <summary>
        ''' Creates a PreviewBag object to be filled
        ''' </summary>
        ''' <returns>The Property Bag for the object.</returns>
        ''' <remarks></remarks>
        Public Overloads Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                ' Builds the same twenty-five definitions in the same order as CreatePropertyBag,
                ' so any change to one list must be made to both.
                pbBag = New PropertyBag()
                Dim oProperty As PropertySpec

                oProperty = New PropertySpec("IDConfigFields", Me.Properties("IDConfigFields").Title, GetType(System.Int32), Me.Properties("IDConfigFields").Category, Me.Properties("IDConfigFields").Description)
                oProperty.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDConfigFields"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ConfigTablesID", Me.Properties("ConfigTablesID").Title, GetType(System.Int32), Me.Properties("ConfigTablesID").Category, Me.Properties("ConfigTablesID").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("Name", Me.Properties("Name").Title, GetType(System.String), Me.Properties("Name").Category, Me.Properties("Name").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdSort", Me.Properties("fdSort").Title, GetType(System.Int32), Me.Properties("fdSort").Category, Me.Properties("fdSort").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdType", Me.Properties("fdType").Title, GetType(System.Int32), Me.Properties("fdType").Category, Me.Properties("fdType").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdSize", Me.Properties("fdSize").Title, GetType(System.Int32), Me.Properties("fdSize").Category, Me.Properties("fdSize").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("Translated", Me.Properties("Translated").Title, GetType(System.Int32), Me.Properties("Translated").Category, Me.Properties("Translated").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("Logging", Me.Properties("Logging").Title, GetType(System.Int32), Me.Properties("Logging").Category, Me.Properties("Logging").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("tblVersion", Me.Properties("tblVersion").Title, GetType(System.Int32), Me.Properties("tblVersion").Category, Me.Properties("tblVersion").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyHTMLSpec("Description", Me.Properties("Description").Title, GetType(System.String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("fdDefault", Me.Properties("fdDefault").Title, GetType(System.String), Me.Properties("fdDefault").Category, Me.Properties("fdDefault").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdNull", Me.Properties("fdNull").Title, GetType(System.Boolean), Me.Properties("fdNull").Category, Me.Properties("fdNull").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdIdentity", Me.Properties("fdIdentity").Title, GetType(System.Boolean), Me.Properties("fdIdentity").Category, Me.Properties("fdIdentity").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdSeed", Me.Properties("fdSeed").Title, GetType(System.Int32), Me.Properties("fdSeed").Category, Me.Properties("fdSeed").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdIncrement", Me.Properties("fdIncrement").Title, GetType(System.Int32), Me.Properties("fdIncrement").Category, Me.Properties("fdIncrement").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertyTextSpec("fdCollate", Me.Properties("fdCollate").Title, GetType(System.String), Me.Properties("fdCollate").Category, Me.Properties("fdCollate").Description, True)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("fdPrimary", Me.Properties("fdPrimary").Title, GetType(System.Int32), Me.Properties("fdPrimary").Category, Me.Properties("fdPrimary").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ConfigFieldsID", Me.Properties("ConfigFieldsID").Title, GetType(System.Int32), Me.Properties("ConfigFieldsID").Category, Me.Properties("ConfigFieldsID").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("CloneType", Me.Properties("CloneType").Title, GetType(System.Int32), Me.Properties("CloneType").Category, Me.Properties("CloneType").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("PackType", Me.Properties("PackType").Title, GetType(System.Int32), Me.Properties("PackType").Category, Me.Properties("PackType").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ConfigStylesID", Me.Properties("ConfigStylesID").Title, GetType(System.Int32), Me.Properties("ConfigStylesID").Category, Me.Properties("ConfigStylesID").Description)
                pbBag.Properties.Add(oProperty)

                oProperty = New PropertySpec("ManageType", Me.Properties("ManageType").Title, GetType(System.Int32), Me.Properties("ManageType").Category, Me.Properties("ManageType").Description)
                pbBag.Properties.Add(oProperty)

                ' The only difference from CreatePropertyBag: the whole bag gets the IsReadOnly
                ' flag passed in, which defaults to True. The key definition is read-only whatever
                ' this flag says.
                pbBag.IsReadOnly = IsReadOnly

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' As in CreatePropertyBag, Nothing comes back through both the parameter and the
                ' return value, and ToPreviewBags reacts to it by returning Nothing.
                pbBag = Nothing
            End Try
            Return pbBag

        End Function
#End Region
#End Region

#Region " Class Property Descriptor "
        ''' <summary>
        ''' Registers one definition per value under the same names the bag builders look up. Only
        ''' Title, Release, LastUpdated and Description get display titles, descriptions and
        ''' categories; the rest carry their name alone.
        ''' </summary>
        Protected Overloads Overrides Sub LoadProperties()
            Properties.Add("IDConfigFields", New PropertyDefinition("IDConfigFields"))
            Properties.Add("ConfigTablesID", New PropertyDefinition("ConfigTablesID"))
            Properties.Add("Title", New PropertyDefinition("Title", "Title", "The title of the item", "General Information"))
            Properties.Add("Name", New PropertyDefinition("Name"))
            Properties.Add("fdSort", New PropertyDefinition("fdSort"))
            Properties.Add("fdType", New PropertyDefinition("fdType"))
            Properties.Add("fdSize", New PropertyDefinition("fdSize"))
            Properties.Add("Translated", New PropertyDefinition("Translated"))
            Properties.Add("Logging", New PropertyDefinition("Logging"))
            ' Release is shown to users under the title "Status" in the General Information
            ' category, next to Title.
            Properties.Add("Release", New PropertyDefinition("Release", "Status", "The current status for the item", "General Information"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
            Properties.Add("tblVersion", New PropertyDefinition("tblVersion"))
            ' Description is the only value placed in the Display Information category.
            ' LastUpdated is the only one in Miscellaneous.
            Properties.Add("Description", New PropertyDefinition("Description", "Description", "The description to be displayed for certain lists", "Display Information"))
            Properties.Add("fdDefault", New PropertyDefinition("fdDefault"))
            Properties.Add("fdNull", New PropertyDefinition("fdNull"))
            Properties.Add("fdIdentity", New PropertyDefinition("fdIdentity"))
            Properties.Add("fdSeed", New PropertyDefinition("fdSeed"))
            Properties.Add("fdIncrement", New PropertyDefinition("fdIncrement"))
            Properties.Add("fdCollate", New PropertyDefinition("fdCollate"))
            Properties.Add("fdPrimary", New PropertyDefinition("fdPrimary"))
            Properties.Add("ConfigFieldsID", New PropertyDefinition("ConfigFieldsID"))
            Properties.Add("CloneType", New PropertyDefinition("CloneType"))
            Properties.Add("PackType", New PropertyDefinition("PackType"))
            Properties.Add("ConfigStylesID", New PropertyDefinition("ConfigStylesID"))
            Properties.Add("ManageType", New PropertyDefinition("ManageType"))
        End Sub

#End Region
#Region "IConvertible Implementations"
        ''' <summary>
        ''' Returning Object tells Convert that this is not a primitive, so conversions are routed
        ''' to the To members below. Every one of them ignores the format provider.
        ''' </summary>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            ' Any key above zero gives True, so 1 is True while 0 and -3 are False.
            If _IDConfigFields > 0 Then Return True
            Return False
        End Function

        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            ' Convert.ToByte throws OverflowException for a key outside 0 to 255, for example 300
            ' or -1.
            Return Convert.ToByte(_IDConfigFields)
        End Function

        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            ' Gives the character whose code equals the key, so 65 gives "A". A negative key or
            ' one above 65535 throws OverflowException.
            Return Convert.ToChar(_IDConfigFields)
        End Function

        Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            ' The only conversion not derived from the key: it returns the LastUpdated value
            ' unchanged.
            Return _LastUpdated
        End Function

        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Every Integer key fits in a Decimal, so this conversion cannot overflow.
            Return Convert.ToDecimal(_IDConfigFields)
        End Function

        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            ' Every Integer key is exactly representable as a Double, so this conversion cannot
            ' overflow or lose precision.
            Return Convert.ToDouble(_IDConfigFields)
        End Function

        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            ' Throws OverflowException outside -32768 to 32767, for example for a key of 40000.
            Return Convert.ToInt16(_IDConfigFields)
        End Function

        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            ' Returns the key unchanged, so it never throws.
            Return _IDConfigFields
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            ' Widening conversion, so every key converts exactly.
            Return Convert.ToInt64(_IDConfigFields)
        End Function

        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            ' Throws OverflowException outside -128 to 127, for example for a key of 200.
            Return Convert.ToSByte(_IDConfigFields)
        End Function

        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            ' Single holds 24 bits of precision, so keys above 16777216 in magnitude can come back
            ' rounded.
            Return Convert.ToSingle(_IDConfigFields)
        End Function

        Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ' Gives the same digits as the parameterless ToString, for example "42", with the
            ' provider ignored.
            Return Convert.ToString(_IDConfigFields)
        End Function

        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            ' Hands the boxed key to Convert.ChangeType with the provider ignored, so asking for
            ' String gives "42" and asking for a type Integer cannot convert to throws
            ' InvalidCastException.
            Return Convert.ChangeType(_IDConfigFields, conversionType)
        End Function

        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            ' Throws OverflowException for a negative key or one above 65535.
            Return Convert.ToUInt16(_IDConfigFields)
        End Function

        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            ' Throws OverflowException for any negative key; every non-negative key fits.
            Return Convert.ToUInt32(_IDConfigFields)
        End Function

        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            ' Throws OverflowException for any negative key; every non-negative key converts
            ' exactly.
            Return Convert.ToUInt64(_IDConfigFields)
        End Function
#End Region

    End Class
End Namespace
