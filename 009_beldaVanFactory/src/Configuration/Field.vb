' Holds one column definition read from configuration data. Load copies each configuration column
' from a DataRow or a positioned SqlDataReader into private fields. The public properties expose
' those fields, grouped for a property grid by their Category and Browsable attributes. Every
' setter except CanEdit and SkipField writes only while CanEdit is True, so values stay read-only
' after Load until a caller enables editing. Load itself bypasses that gate because it assigns the
' fields directly.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports beldaVan.Factory.Configuration
Imports beldaVan.Factory.Thirdparty

Namespace Configuration
Public Class Field
    ''' <summary>
    ''' Raised by either Load overload when it is handed Nothing, with a DbaseEventArgs whose entry
    ''' type is Error.
    ''' </summary>
    Public Event FieldError(ByVal sender As Object, ByVal e As IEventable)
    ''' <summary>
    ''' The argument is ByRef, so a handler may replace the event object and the raiser sees the
    ''' replacement.
    ''' </summary>
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)


    ''' <summary>
    ''' e is ByRef here as well, so a replacement made by a VerboseEvent handler reaches this
    ''' method's caller too.
    ''' </summary>
    Private Sub SendFieldVerbose(ByVal sender As Object, ByRef e As IEventable)
        RaiseEvent VerboseEvent(sender, e)
    End Sub

    Private Sub SendFieldError(ByVal sender As Object, ByVal e As IEventable)
        RaiseEvent FieldError(sender, e)
    End Sub


    ''' <summary>
    ''' This is the single switch that every other setter except SkipField checks; it is itself
    ''' ungated and hidden from the property grid.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False)> Public Property CanEdit() As Boolean
        Get
            Return _CanEdit
        End Get
        Set(ByVal value As Boolean)
            _CanEdit = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the column name, so list controls and property grids show the field by name; this is
    ''' an empty string before Load.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = _Name
    End Function

    ''' <summary>
    ''' Option Strict Off lets each Object cell convert implicitly to the field's type. A DBNull
    ''' cell cannot convert and throws, and a missing column name throws ArgumentException. In
    ''' either case, fields assigned before the failing column are already overwritten. Column
    ''' lookup on a DataRow ignores case, so "fdSIze" and "LOgging" still match. False is returned
    ''' only for a Nothing row, after FieldError is raised.
    ''' </summary>
    Friend Function Load(ByRef srField As System.Data.DataRow) As Boolean
        If srField Is Nothing Then
            RaiseEvent FieldError(Me, New DbaseEventArgs("Load", EventArgType.Message, System.Diagnostics.EventLogEntryType.Error, "Unable to load field, object is nothing", ""))
            Return False
        End If

        _ID = srField("IDConfigFields")
        _Title = srField("Title")
        _Name = srField("Name")
        _Collate = srField("fdCollate")
        _Default = srField("fdDefault")
        _Sort = srField("fdSort")
        ' A numeric fdType is converted to SqlDbType by value with no range check, so a number
        ' outside the enumeration is stored as it is.
        _Type = srField("fdType")
        _Size = srField("fdSIze")
        _Logging = srField("LOgging")
        _Translated = srField("Translated")
        _Version = srField("tblVersion")
        _Desc = srField("Description")

        _Identity = srField("fdIdentity")
        _CanBeNull = srField("fdNull")
        _Seed = srField("fdSeed")
        _Increment = srField("fdIncrement")
        _CloneType = srField("CloneType")
        _Primary = srField("fdPrimary")
        _PackType = srField("PackType")
        _ManageType = srField("ManageType")
        _ConfigFieldsID = srField("ConfigFieldsID")
        _ConfigStylesID = srField("ConfigStylesID")


        Return True

    End Function
    ''' <summary>
    ''' Same column mapping as the DataRow overload, with CloneType and fdPrimary read in swapped
    ''' order, which changes nothing. The reader must already be on a row, meaning Read has returned
    ''' True. Name lookup tries an exact match and then a case-insensitive one, and an unknown name
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Friend Function Load(ByRef srField As SqlClient.SqlDataReader) As Boolean
        If srField Is Nothing Then
            RaiseEvent FieldError(Me, New DbaseEventArgs("Load", EventArgType.Message, System.Diagnostics.EventLogEntryType.Error, "Unable to load field, object is nothing", ""))
            Return False
        End If

        _ID = srField("IDConfigFields")
        _Title = srField("Title")
        _Name = srField("Name")
        _Collate = srField("fdCollate")
        _Default = srField("fdDefault")
        _Sort = srField("fdSort")
        _Type = srField("fdType")
        _Size = srField("fdSIze")
        _Logging = srField("LOgging")
        _Translated = srField("Translated")
        _Version = srField("tblVersion")
        _Desc = srField("Description")

        _Identity = srField("fdIdentity")
        _CanBeNull = srField("fdNull")
        _Seed = srField("fdSeed")
        _Increment = srField("fdIncrement")
        _Primary = srField("fdPrimary")
        _CloneType = srField("CloneType")
        _PackType = srField("PackType")
        _ManageType = srField("ManageType")
        _ConfigFieldsID = srField("ConfigFieldsID")
        _ConfigStylesID = srField("ConfigStylesID")


        Return True

    End Function

    ''' <summary>
    ''' Defaults to False, so a freshly loaded field rejects all gated edits.
    ''' </summary>
    Private _CanEdit As Boolean

    ''' <summary>
    ''' Not assigned anywhere in this class; whoever owns the field sets it. It is hidden from the
    ''' property grid.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False)> Public Parent As Table

    Private _ID As Integer = 0
    ''' <summary>
    ''' Not read by either Load overload; only the SkipField property changes it.
    ''' </summary>
    Private _SkipField As Boolean = False
    Private _ConfigFieldsID As Integer = 0
    Private _ConfigStylesID As Integer = 0
    Private _Name As String = ""
    Private _Title As String = ""
    Private _Collate As String = ""
    Private _Default As String = ""
    Private _Sort As Integer = 0
    ''' <summary>
    ''' Stays NVarChar until Load supplies fdType.
    ''' </summary>
    Private _Type As System.Data.SqlDbType = SqlDbType.NVarChar
    Private _Size As Integer = 0
    Private _CloneType As Integer = 0
    Private _PackType As Integer = 0
    Private _ManageType As Integer = 0
    Private _Logging As Boolean
    Private _Translated As Integer
    Private _Version As Integer

    Private _Desc As String = ""

    Private _Identity As Boolean = False
    Private _CanBeNull As Boolean = False
    Private _Seed As Integer = 0
    Private _Increment As Integer = 0
    Private _Primary As Integer = 0

    <System.ComponentModel.BrowsableAttribute(False)> Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            ' The write is dropped without any error or event when editing is off. For example,
            ' with CanEdit False, setting ID to 7 leaves the previous value in place.
            If _CanEdit Then _ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Ungated, unlike the other setters, so it can change while CanEdit is False.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False)> Public Property SkipField() As Boolean
        Get
            Return _SkipField
        End Get
        Set(ByVal Value As Boolean)
            _SkipField = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property ConfigFieldsID() As Integer
        Get
            Return _ConfigFieldsID
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _ConfigFieldsID = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property ConfigStylesID() As Integer
        Get
            Return _ConfigStylesID
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _ConfigStylesID = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Name = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Title = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Collate() As String
        Get
            Return _Collate
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Collate = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the fdDefault cell as text, whatever the column's data type.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property DefaultValue() As String
        Get
            Return _Default
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Default = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes _Sort, which Load fills from the fdSort column.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property OrdinalPosition() As Integer
        Get
            Return _Sort
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Sort = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property DataType() As SqlDbType
        Get
            Return _Type
        End Get
        Set(ByVal Value As SqlDbType)
            If _CanEdit Then _Type = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Size() As Integer
        Get
            Return _Size
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Size = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property CloneType() As Integer
        Get
            Return _CloneType
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _CloneType = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property PackType() As Integer
        Get
            Return _PackType
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _PackType = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property ManageType() As Integer
        Get
            Return _ManageType
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _ManageType = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Behavior")> Public Property Logging() As Boolean
        Get
            Return _Logging
        End Get
        Set(ByVal Value As Boolean)
            If _CanEdit Then _Logging = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Behavior")> Public Property Translated() As Integer
        Get
            Return _Translated
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Translated = Value
        End Set
    End Property
    ''' <summary>
    ''' With no Category attribute, a property grid lists this under its default category. Load
    ''' fills it from tblVersion.
    ''' </summary>
    Public Property Version() As Integer
        Get
            Return _Version
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Version = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False)> Public Property Description() As String
        Get
            Return _Desc
        End Get
        Set(ByVal Value As String)
            If _CanEdit Then _Desc = Value
        End Set
    End Property

    ''' <summary>
    ''' Identity, Seed and Increment are set independently; nothing here checks that they agree with
    ''' one another or with DataType.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Identity() As Boolean
        Get
            Return _Identity
        End Get
        Set(ByVal Value As Boolean)
            If _CanEdit Then _Identity = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property CanBeNull() As Boolean
        Get
            Return _CanBeNull
        End Get
        Set(ByVal Value As Boolean)
            If _CanEdit Then _CanBeNull = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Seed() As Integer
        Get
            Return _Seed
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Seed = Value
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Increment() As Integer
        Get
            Return _Increment
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Increment = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an Integer from fdPrimary, not as a Boolean like Identity.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Configuration")> Public Property Primary() As Integer
        Get
            Return _Primary
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _Primary = Value
        End Set
    End Property
End Class
End Namespace
