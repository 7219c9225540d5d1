' Holds one custom-table record of 27 display-related values, such as title, sizes, colours, CSS
' class names and authorized roles. It moves those values between its private fields, a one-table
' DataSet and PropertyBag objects. CreateDataset builds the table schema that ToDataSet fills and
' FromDataSet reads back, either for this instance or for an array of instances. CreatePropertyBag
' and CreatePreviewBag build bag schemas whose titles, categories and descriptions come from the
' Properties entries that LoadProperties registers; the To*Bag and FromPropertyBag methods copy
' values into and out of those bags. Public setters run each change through PropertyChange, which
' can cancel it, and mark the object dirty, while constructors, Fill and the bulk loaders write
' the fields directly.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports beldaVan.Transport
Imports beldaVan.Cache
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

''' <summary>
''' Each public property carries an XmlAttribute of its own name, so the XML form mirrors the
''' DataSet columns. ID carries XmlIgnore, so the key appears only once, as the IDCustomTables
''' attribute.
''' </summary>
<Serializable(), _
XmlRoot("CustomTables")> _
Public Class CustomTables
    Inherits Base
    Implements IConvertible

#Region " Private Members "
    ''' <summary>
    ''' The defaults matter: strings start as "" and numbers as 0, so a freshly created object
    ''' exported by ToDataSet writes empty strings and zeros rather than leaving cells empty, and
    ''' FromDataSet can cast them back. An IDCustomTables of 0 also makes ToBoolean return False.
    ''' </summary>
    Private _IDCustomTables As Integer = 0
    Private _CreatedByUsersID As Integer = 0
    Private _Title As String = ""
    Private _xWidth As String = ""
    Private _xHeight As String = ""
    Private _Cellpadding As Integer = 0
    Private _Cellspacing As Integer = 0
    Private _Border As Integer = 0
    Private _BorderColor As String = ""
    Private _BorderlColor As String = ""
    Private _BorderdColor As String = ""
    Private _ShowBothBorders As Integer = 0
    Private _BGColor As String = ""
    ''' <summary>
    ''' _UsePicture and _activeHighlight have no initializer, so they start as False, the Boolean
    ''' default.
    ''' </summary>
    Private _UsePicture As Boolean
    Private _imgTable As String = ""
    Private _tableAlign As Integer = 0
    Private _tableFloat As Integer = 0
    Private _tableCSS As String = ""
    Private _cssAltCell1 As String = ""
    Private _cssAltCell2 As String = ""
    Private _cssHighlight As String = ""
    Private _activeHighlight As Boolean
    Private _Release As Integer = 0
    Private _PortalID As Integer = 0
    ''' <summary>
    ''' _LastUpdated starts at the local time the instance was created. Only the full constructor,
    ''' Fill, the bulk loaders or the LastUpdated setter change it; none of the other setters
    ''' refresh it when they make an edit.
    ''' </summary>
    Private _LastUpdated As DateTime = Now
    Private _AuthorizedRoles As String = ""
    Private _iName As String = ""
#End Region

#Region "Validation"
    ''' <summary>
    ''' _Valid is set unconditionally, so no combination of values makes an instance invalid. Every
    ''' constructor, Fill and every accepted setter change calls Validate, so checks added here
    ''' would run at all of those points. They would not run after FromDataSet or FromPropertyBag
    ''' write this instance's fields directly.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub
#End Region

#Region " Constructors "
    ''' <summary>
    ''' The name passed to MyBase.New is the same text used for the DataTable in CreateDataset and
    ''' ToDataSet.
    ''' </summary>
    Public Sub New()
        MyBase.New("CustomTables")
        Validate()
    End Sub
    ''' <summary>
    ''' Stores the given CacheManager in the inherited Cache. The parameter is only read, never
    ''' reassigned, so ByRef changes nothing for the caller.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("CustomTables")
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Sets every field straight from the arguments, in the same order as the DataSet columns,
    ''' without PropertyChange, so no change notification fires and _IsDirty is not set. The
    ''' argument order must stay in step with Fill and with the Fill call in FromDataSet. All three
    ''' are positional and many neighbours share a type, so swapping BorderColor and BorderlColor,
    ''' for instance, would still compile.
    ''' </summary>
    Public Sub New( _
            ByVal IDCustomTables As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal Title As String, _
            ByVal xWidth As String, _
            ByVal xHeight As String, _
            ByVal Cellpadding As Integer, _
            ByVal Cellspacing As Integer, _
            ByVal Border As Integer, _
            ByVal BorderColor As String, _
            ByVal BorderlColor As String, _
            ByVal BorderdColor As String, _
            ByVal ShowBothBorders As Integer, _
            ByVal BGColor As String, _
            ByVal UsePicture As Boolean, _
            ByVal imgTable As String, _
            ByVal tableAlign As Integer, _
            ByVal tableFloat As Integer, _
            ByVal tableCSS As String, _
            ByVal cssAltCell1 As String, _
            ByVal cssAltCell2 As String, _
            ByVal cssHighlight As String, _
            ByVal activeHighlight As Boolean, _
            ByVal Release As Integer, _
            ByVal PortalID As Integer, _
            ByVal LastUpdated As DateTime, _
            ByVal AuthorizedRoles As String, _
            ByVal iName As String)
        MyBase.new("CustomTables")
        _IDCustomTables = IDCustomTables
        _CreatedByUsersID = CreatedByUsersID
        _Title = Title
        _xWidth = xWidth
        _xHeight = xHeight
        _Cellpadding = Cellpadding
        _Cellspacing = Cellspacing
        _Border = Border
        _BorderColor = BorderColor
        _BorderlColor = BorderlColor
        _BorderdColor = BorderdColor
        _ShowBothBorders = ShowBothBorders
        _BGColor = BGColor
        _UsePicture = UsePicture
        _imgTable = imgTable
        _tableAlign = tableAlign
        _tableFloat = tableFloat
        _tableCSS = tableCSS
        _cssAltCell1 = cssAltCell1
        _cssAltCell2 = cssAltCell2
        _cssHighlight = cssHighlight
        _activeHighlight = activeHighlight
        _Release = Release
        _PortalID = PortalID
        _LastUpdated = LastUpdated
        _AuthorizedRoles = AuthorizedRoles
        _iName = iName
        Validate()
    End Sub

    ''' <summary>
    ''' Performs the same assignments as the full constructor, but on an existing instance. This is
    ''' how FromDataSet populates each array element after creating it with New(). Like the
    ''' constructor, it bypasses PropertyChange and leaves _IsDirty untouched.
    ''' </summary>
    Public Sub Fill( _
            ByVal IDCustomTables As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal Title As String, _
            ByVal xWidth As String, _
            ByVal xHeight As String, _
            ByVal Cellpadding As Integer, _
            ByVal Cellspacing As Integer, _
            ByVal Border As Integer, _
            ByVal BorderColor As String, _
            ByVal BorderlColor As String, _
            ByVal BorderdColor As String, _
            ByVal ShowBothBorders As Integer, _
            ByVal BGColor As String, _
            ByVal UsePicture As Boolean, _
            ByVal imgTable As String, _
            ByVal tableAlign As Integer, _
            ByVal tableFloat As Integer, _
            ByVal tableCSS As String, _
            ByVal cssAltCell1 As String, _
            ByVal cssAltCell2 As String, _
            ByVal cssHighlight As String, _
            ByVal activeHighlight As Boolean, _
            ByVal Release As Integer, _
            ByVal PortalID As Integer, _
            ByVal LastUpdated As DateTime, _
            ByVal AuthorizedRoles As String, _
            ByVal iName As String)
        _IDCustomTables = IDCustomTables
        _CreatedByUsersID = CreatedByUsersID
        _Title = Title
        _xWidth = xWidth
        _xHeight = xHeight
        _Cellpadding = Cellpadding
        _Cellspacing = Cellspacing
        _Border = Border
        _BorderColor = BorderColor
        _BorderlColor = BorderlColor
        _BorderdColor = BorderdColor
        _ShowBothBorders = ShowBothBorders
        _BGColor = BGColor
        _UsePicture = UsePicture
        _imgTable = imgTable
        _tableAlign = tableAlign
        _tableFloat = tableFloat
        _tableCSS = tableCSS
        _cssAltCell1 = cssAltCell1
        _cssAltCell2 = cssAltCell2
        _cssHighlight = cssHighlight
        _activeHighlight = activeHighlight
        _Release = Release
        _PortalID = PortalID
        _LastUpdated = LastUpdated
        _AuthorizedRoles = AuthorizedRoles
        _iName = iName
        ' Validate runs once after all fields are set, rather than once per field as in the
        ' setters.
        Validate()
    End Sub

#End Region
    ''' <summary>
    ''' The text form is the ID alone, so an instance with IDCustomTables 42 shows as "42"; the
    ''' IConvertible ToString further down gives the same text.
    ''' </summary>
    Public Overloads Function ToString() As String
        Return _IDCustomTables.ToString
    End Function

    ''' <summary>
    ''' Two instances are equal when their runtime types match exactly and their IDs match,
    ''' regardless of every other field. Two new unsaved objects that both hold ID 0 therefore
    ''' compare equal. A subclass instance never equals a CustomTables with the same ID, because
    ''' GetType differs.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If
        Return CType(obj, CustomTables).IDCustomTables = Me.IDCustomTables
    End Function

#Region " XML Accessors "
    ''' <summary>
    ''' Overrides the inherited ID and is the single place the key is changed. The IDCustomTables
    ''' setter forwards here, so both names raise the same "IDCustomTables" change notification.
    ''' Browsable(False) hides this duplicate from property grids.
    ''' </summary>
    <XmlIgnore(), Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDCustomTables
        End Get
        Set(ByVal Value As Integer)
            ' This setter pattern is shared by every property below. An unchanged value returns at
            ' once with no notification. Otherwise PropertyChange receives the new value, the old
            ' value and a Cancel flag, and only if Cancel is still False afterwards is the object
            ' marked dirty, the field replaced and Validate run. Setting 5 over 5 does nothing;
            ' setting 6 over 5 notifies, and if Cancel comes back True the field stays 5 and
            ' _IsDirty is unchanged.
            If Not (Value = _IDCustomTables) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "IDCustomTables", Value, _IDCustomTables, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _IDCustomTables = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the name used as the XML attribute, the DataSet column and the bag entry for the
    ''' key. Its setter goes through ID, so the change logic exists only once.
    ''' </summary>
    <XmlAttribute("IDCustomTables"), Description("The unique id assigned to the record")> _
    Public Property IDCustomTables() As Integer
        Get
            Return _IDCustomTables
        End Get
        Set(ByVal Value As Integer)
            ID = Value
        End Set
    End Property

    ''' <summary>
    ''' In both bag schemas this entry is a PropertyUserSpec rather than a plain PropertySpec.
    ''' </summary>
    <XmlAttribute("CreatedByUsersID"), Description("")> _
    Public Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _CreatedByUsersID) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _CreatedByUsersID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Title is also the fallback Hashtable value in ToPreviewBags when no SerialHashTable entry
    ''' exists for a row's ID.
    ''' </summary>
    <XmlAttribute("Title"), Description("")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal. Assigning Nothing to an empty
            ' Title therefore counts as no change and keeps the field as "". The same holds for
            ' every String setter in this class.
            If Not (Value = _Title) Then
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

    ''' <summary>
    ''' Width is kept as text, not a number, in the field, in the System.String DataSet column and
    ''' in the bag spec, so nothing here parses or checks it.
    ''' </summary>
    <XmlAttribute("xWidth"), Description("")> _
    Public Property xWidth() As String
        Get
            Return _xWidth
        End Get
        Set(ByVal Value As String)
            If Not (Value = _xWidth) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "xWidth", Value, _xWidth, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _xWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Height is stored as text like xWidth; in the edit bag both get a PropertyTextSpec with the
    ''' same last argument, 4.
    ''' </summary>
    <XmlAttribute("xHeight"), Description("")> _
    Public Property xHeight() As String
        Get
            Return _xHeight
        End Get
        Set(ByVal Value As String)
            If Not (Value = _xHeight) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "xHeight", Value, _xHeight, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _xHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cellpadding, Cellspacing and Border are plain Int32 values with no range check, and Validate
    ''' accepts negative values as well.
    ''' </summary>
    <XmlAttribute("Cellpadding"), Description("")> _
    Public Property Cellpadding() As Integer
        Get
            Return _Cellpadding
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _Cellpadding) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Cellpadding", Value, _Cellpadding, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Cellpadding = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Cellspacing"), Description("")> _
    Public Property Cellspacing() As Integer
        Get
            Return _Cellspacing
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _Cellspacing) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Cellspacing", Value, _Cellspacing, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Cellspacing = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Border"), Description("")> _
    Public Property Border() As Integer
        Get
            Return _Border
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _Border) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "Border", Value, _Border, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _Border = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' BorderColor, BorderlColor, BorderdColor and BGColor are free text, each given a
    ''' PropertyTextSpec with last argument 6 in the edit bag; nothing here checks their format.
    ''' </summary>
    <XmlAttribute("BorderColor"), Description("")> _
    Public Property BorderColor() As String
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As String)
            If Not (Value = _BorderColor) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "BorderColor", Value, _BorderColor, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _BorderColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This name differs from BorderColor by one letter, as does BorderdColor. Each has its own
    ''' field, column, XML attribute and bag entry, so positional lists such as the constructor and
    ''' Fill must keep the three in this order.
    ''' </summary>
    <XmlAttribute("BorderlColor"), Description("")> _
    Public Property BorderlColor() As String
        Get
            Return _BorderlColor
        End Get
        Set(ByVal Value As String)
            If Not (Value = _BorderlColor) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "BorderlColor", Value, _BorderlColor, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _BorderlColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("BorderdColor"), Description("")> _
    Public Property BorderdColor() As String
        Get
            Return _BorderdColor
        End Get
        Set(ByVal Value As String)
            If Not (Value = _BorderdColor) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "BorderdColor", Value, _BorderdColor, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _BorderdColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as an Integer rather than a Boolean in the field, the Int32 column and both bags, so
    ''' any whole number passes through unchanged.
    ''' </summary>
    <XmlAttribute("ShowBothBorders"), Description("")> _
    Public Property ShowBothBorders() As Integer
        Get
            Return _ShowBothBorders
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _ShowBothBorders) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "ShowBothBorders", Value, _ShowBothBorders, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _ShowBothBorders = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("BGColor"), Description("")> _
    Public Property BGColor() As String
        Get
            Return _BGColor
        End Get
        Set(ByVal Value As String)
            If Not (Value = _BGColor) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "BGColor", Value, _BGColor, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _BGColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' UsePicture sits alongside imgTable, but neither setter reads the other, so the two can be
    ''' set independently.
    ''' </summary>
    <XmlAttribute("UsePicture"), Description("")> _
    Public Property UsePicture() As Boolean
        Get
            Return _UsePicture
        End Get
        Set(ByVal Value As Boolean)
            If Not (Value = _UsePicture) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "UsePicture", Value, _UsePicture, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _UsePicture = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text value whose edit-bag spec passes 400 as its last argument, the largest such number
    ''' among the text specs.
    ''' </summary>
    <XmlAttribute("imgTable"), Description("")> _
    Public Property imgTable() As String
        Get
            Return _imgTable
        End Get
        Set(ByVal Value As String)
            If Not (Value = _imgTable) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "imgTable", Value, _imgTable, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _imgTable = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' tableAlign and tableFloat are Integer codes that nothing in this class interprets; they are
    ''' stored, copied and exported exactly as given.
    ''' </summary>
    <XmlAttribute("tableAlign"), Description("")> _
    Public Property tableAlign() As Integer
        Get
            Return _tableAlign
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _tableAlign) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "tableAlign", Value, _tableAlign, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _tableAlign = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("tableFloat"), Description("")> _
    Public Property tableFloat() As Integer
        Get
            Return _tableFloat
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _tableFloat) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "tableFloat", Value, _tableFloat, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _tableFloat = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' tableCSS, cssAltCell1, cssAltCell2 and cssHighlight are plain strings here; the edit bag
    ''' gives each a PropertyTextSpec with 50 as its last argument.
    ''' </summary>
    <XmlAttribute("tableCSS"), Description("")> _
    Public Property tableCSS() As String
        Get
            Return _tableCSS
        End Get
        Set(ByVal Value As String)
            If Not (Value = _tableCSS) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "tableCSS", Value, _tableCSS, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _tableCSS = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("cssAltCell1"), Description("")> _
    Public Property cssAltCell1() As String
        Get
            Return _cssAltCell1
        End Get
        Set(ByVal Value As String)
            If Not (Value = _cssAltCell1) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssAltCell1", Value, _cssAltCell1, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssAltCell1 = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("cssAltCell2"), Description("")> _
    Public Property cssAltCell2() As String
        Get
            Return _cssAltCell2
        End Get
        Set(ByVal Value As String)
            If Not (Value = _cssAltCell2) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssAltCell2", Value, _cssAltCell2, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssAltCell2 = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("cssHighlight"), Description("")> _
    Public Property cssHighlight() As String
        Get
            Return _cssHighlight
        End Get
        Set(ByVal Value As String)
            If Not (Value = _cssHighlight) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "cssHighlight", Value, _cssHighlight, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _cssHighlight = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This Boolean is kept separately from cssHighlight; setting one never changes the other.
    ''' </summary>
    <XmlAttribute("activeHighlight"), Description("")> _
    Public Property activeHighlight() As Boolean
        Get
            Return _activeHighlight
        End Get
        Set(ByVal Value As Boolean)
            If Not (Value = _activeHighlight) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "activeHighlight", Value, _activeHighlight, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _activeHighlight = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copied as-is everywhere; no code in this class derives or increments it.
    ''' </summary>
    <XmlAttribute("Release"), Description("")> _
    Public Property Release() As Integer
        Get
            Return _Release
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _Release) Then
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

    ''' <summary>
    ''' Stored, exported and compared as a plain Int32 with no range check.
    ''' </summary>
    <XmlAttribute("PortalID"), Description("")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            If Not (Value = _PortalID) Then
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

    ''' <summary>
    ''' DateTime equality is exact, so reassigning the same timestamp is a no-op, while a difference
    ''' of even one tick notifies and marks the object dirty. This is also the value ToDateTime
    ''' returns.
    ''' </summary>
    <XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
    Public Property LastUpdated() As DateTime
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            If Not (Value = _LastUpdated) Then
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
    ''' In both bag schemas this entry is a PropertyRoleSpec with True as its last argument; the
    ''' class itself only stores the string.
    ''' </summary>
    <XmlAttribute("AuthorizedRoles"), Description("")> _
    Public Property AuthorizedRoles() As String
        Get
            Return _AuthorizedRoles
        End Get
        Set(ByVal Value As String)
            If Not (Value = _AuthorizedRoles) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _AuthorizedRoles = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The edit bag gives this a PropertyTextSpec with 100 as its last argument, while the preview
    ''' bag uses PropertyRoleSpec, as it does for every string.
    ''' </summary>
    <XmlAttribute("iName"), Description("")> _
    Public Property iName() As String
        Get
            Return _iName
        End Get
        Set(ByVal Value As String)
            If Not (Value = _iName) Then
                Dim Cancel As Boolean = False
                PropertyChange(Me, "iName", Value, _iName, Cancel)
                If Not Cancel Then
                    _IsDirty = True
                    _iName = Value
                    Validate()
                End If
            End If
        End Set
    End Property


#End Region

#Region " DataSet Creation "

    ''' <summary>
    ''' Builds a fresh DataSet through CreateDataset and adds one row per object. With no array it
    ''' writes this instance; otherwise it writes one row for each array element and nothing for
    ''' this instance. An empty array yields the schema with zero rows. Because IDCustomTables is
    ''' the primary key, two array objects with the same ID make Rows.Add throw a
    ''' ConstraintException, and a Nothing element throws on its first property read; both cases end
    ''' in the Catch with Nothing returned.
    ''' </summary>
    Public Overloads Function ToDataSet(Optional ByRef objCustomTables() As CustomTables = Nothing) As DataSet
        Dim objTemp As CustomTables
        Dim dsCustomTables As DataSet
        Dim newRow As DataRow
        Try
            ' If CreateDataset reports failure by returning False, no rows are added and execution
            ' drops through to the final Return Nothing.
            If CreateDataset(dsCustomTables) Then
                If objCustomTables Is Nothing Then
                    ' Each row is created from the table, so it already carries the column schema;
                    ' a name written here that CreateDataset did not add would throw.
                    newRow = dsCustomTables.Tables("CustomTables").NewRow
                    newRow("IDCustomTables") = _IDCustomTables
                    newRow("CreatedByUsersID") = _CreatedByUsersID
                    newRow("Title") = _Title
                    newRow("xWidth") = _xWidth
                    newRow("xHeight") = _xHeight
                    newRow("Cellpadding") = _Cellpadding
                    newRow("Cellspacing") = _Cellspacing
                    newRow("Border") = _Border
                    newRow("BorderColor") = _BorderColor
                    newRow("BorderlColor") = _BorderlColor
                    newRow("BorderdColor") = _BorderdColor
                    newRow("ShowBothBorders") = _ShowBothBorders
                    newRow("BGColor") = _BGColor
                    newRow("UsePicture") = _UsePicture
                    newRow("imgTable") = _imgTable
                    newRow("tableAlign") = _tableAlign
                    newRow("tableFloat") = _tableFloat
                    newRow("tableCSS") = _tableCSS
                    newRow("cssAltCell1") = _cssAltCell1
                    newRow("cssAltCell2") = _cssAltCell2
                    newRow("cssHighlight") = _cssHighlight
                    newRow("activeHighlight") = _activeHighlight
                    newRow("Release") = _Release
                    newRow("PortalID") = _PortalID
                    newRow("LastUpdated") = _LastUpdated
                    newRow("AuthorizedRoles") = _AuthorizedRoles
                    newRow("iName") = _iName
                    dsCustomTables.Tables("CustomTables").Rows.Add(newRow)
                Else
                    ' Rows are added in array order; the first failing element stops the loop, and
                    ' the half-filled DataSet is discarded because the Catch path returns Nothing.
                    For Each objTemp In objCustomTables
                        newRow = dsCustomTables.Tables("CustomTables").NewRow
                        ' objTemp.ID reads the same field as IDCustomTables, so either getter
                        ' fills the key column.
                        newRow("IDCustomTables") = objTemp.ID
                        newRow("CreatedByUsersID") = objTemp.CreatedByUsersID
                        newRow("Title") = objTemp.Title
                        newRow("xWidth") = objTemp.xWidth
                        newRow("xHeight") = objTemp.xHeight
                        newRow("Cellpadding") = objTemp.Cellpadding
                        newRow("Cellspacing") = objTemp.Cellspacing
                        newRow("Border") = objTemp.Border
                        newRow("BorderColor") = objTemp.BorderColor
                        newRow("BorderlColor") = objTemp.BorderlColor
                        newRow("BorderdColor") = objTemp.BorderdColor
                        newRow("ShowBothBorders") = objTemp.ShowBothBorders
                        newRow("BGColor") = objTemp.BGColor
                        newRow("UsePicture") = objTemp.UsePicture
                        newRow("imgTable") = objTemp.imgTable
                        newRow("tableAlign") = objTemp.tableAlign
                        newRow("tableFloat") = objTemp.tableFloat
                        newRow("tableCSS") = objTemp.tableCSS
                        newRow("cssAltCell1") = objTemp.cssAltCell1
                        newRow("cssAltCell2") = objTemp.cssAltCell2
                        newRow("cssHighlight") = objTemp.cssHighlight
                        newRow("activeHighlight") = objTemp.activeHighlight
                        newRow("Release") = objTemp.Release
                        newRow("PortalID") = objTemp.PortalID
                        newRow("LastUpdated") = objTemp.LastUpdated
                        newRow("AuthorizedRoles") = objTemp.AuthorizedRoles
                        newRow("iName") = objTemp.iName
                        dsCustomTables.Tables("CustomTables").Rows.Add(newRow)
                    Next
                End If
                Return dsCustomTables
            End If
        Catch Exc As Exception
            ' This error routing is used in every Catch in the class: ThrowErrors chooses between
            ' RaiseError and ExceptionManager.Publish, and if the chosen call returns, the method
            ' continues to its failure result, here Nothing.
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the table at TableIndex and returns True when data was loaded. With no array, it
    ''' copies only the first row of the view into this instance and ignores later rows. With an
    ''' array, it replaces the caller's array with one new CustomTables per row. A Nothing DataSet
    ''' or an empty table returns False, and an out-of-range TableIndex throws inside the Try and
    ''' also returns False.
    ''' </summary>
    Public Function FromDataSet(ByRef dsCustomTables As DataSet, Optional ByRef objCustomTables() As CustomTables = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        If dsCustomTables Is Nothing Then
            Return False
        End If
        Dim bolReturn As Boolean = True
        Try
            ' A DataView with no filter or sort is used, so rows are read in the table's own
            ' current order.
            Dim dvCustomTables As New DataView(dsCustomTables.Tables(TableIndex))
            Dim drvCustomTables As DataRowView
            Dim lCount As Integer
            If dvCustomTables.Count > 0 Then
                lCount = 0
                If objCustomTables Is Nothing Then
                    drvCustomTables = dvCustomTables.Item(0)
                    ' Fields are assigned directly, bypassing the setters, so there is no
                    ' PropertyChange, no dirty flag and no Validate call. CType on a DBNull cell
                    ' throws InvalidCastException, which the Catch turns into False. By then, the
                    ' fields above the failing column already hold the new row's values, so the
                    ' instance is left partly overwritten.
                    _IDCustomTables = CType(drvCustomTables.Item("IDCustomTables"), Integer)
                    _CreatedByUsersID = CType(drvCustomTables.Item("CreatedByUsersID"), Integer)
                    _Title = CType(drvCustomTables.Item("Title"), String)
                    _xWidth = CType(drvCustomTables.Item("xWidth"), String)
                    _xHeight = CType(drvCustomTables.Item("xHeight"), String)
                    _Cellpadding = CType(drvCustomTables.Item("Cellpadding"), Integer)
                    _Cellspacing = CType(drvCustomTables.Item("Cellspacing"), Integer)
                    _Border = CType(drvCustomTables.Item("Border"), Integer)
                    _BorderColor = CType(drvCustomTables.Item("BorderColor"), String)
                    _BorderlColor = CType(drvCustomTables.Item("BorderlColor"), String)
                    _BorderdColor = CType(drvCustomTables.Item("BorderdColor"), String)
                    _ShowBothBorders = CType(drvCustomTables.Item("ShowBothBorders"), Integer)
                    _BGColor = CType(drvCustomTables.Item("BGColor"), String)
                    _UsePicture = CType(drvCustomTables.Item("UsePicture"), Boolean)
                    _imgTable = CType(drvCustomTables.Item("imgTable"), String)
                    _tableAlign = CType(drvCustomTables.Item("tableAlign"), Integer)
                    _tableFloat = CType(drvCustomTables.Item("tableFloat"), Integer)
                    _tableCSS = CType(drvCustomTables.Item("tableCSS"), String)
                    _cssAltCell1 = CType(drvCustomTables.Item("cssAltCell1"), String)
                    _cssAltCell2 = CType(drvCustomTables.Item("cssAltCell2"), String)
                    _cssHighlight = CType(drvCustomTables.Item("cssHighlight"), String)
                    _activeHighlight = CType(drvCustomTables.Item("activeHighlight"), Boolean)
                    _Release = CType(drvCustomTables.Item("Release"), Integer)
                    _PortalID = CType(drvCustomTables.Item("PortalID"), Integer)
                    _LastUpdated = CType(drvCustomTables.Item("LastUpdated"), DateTime)
                    _AuthorizedRoles = CType(drvCustomTables.Item("AuthorizedRoles"), String)
                    _iName = CType(drvCustomTables.Item("iName"), String)
                Else
                    ' ReDim sizes the caller's array to the row count: 3 rows give indices 0 to 2,
                    ' filled in view order. If row 2 holds a DBNull, elements 0 and 1 are already
                    ' filled. Element 2 is a new default instance, because the casts throw before
                    ' Fill runs, and the method returns False.
                    ReDim objCustomTables(dvCustomTables.Count - 1)
                    For Each drvCustomTables In dvCustomTables
                        objCustomTables(lCount) = New CustomTables
                        objCustomTables(lCount).Fill( _
                            CType(drvCustomTables.Item("IDCustomTables"), Integer), _
                            CType(drvCustomTables.Item("CreatedByUsersID"), Integer), _
                            CType(drvCustomTables.Item("Title"), String), _
                            CType(drvCustomTables.Item("xWidth"), String), _
                            CType(drvCustomTables.Item("xHeight"), String), _
                            CType(drvCustomTables.Item("Cellpadding"), Integer), _
                            CType(drvCustomTables.Item("Cellspacing"), Integer), _
                            CType(drvCustomTables.Item("Border"), Integer), _
                            CType(drvCustomTables.Item("BorderColor"), String), _
                            CType(drvCustomTables.Item("BorderlColor"), String), _
                            CType(drvCustomTables.Item("BorderdColor"), String), _
                            CType(drvCustomTables.Item("ShowBothBorders"), Integer), _
                            CType(drvCustomTables.Item("BGColor"), String), _
                            CType(drvCustomTables.Item("UsePicture"), Boolean), _
                            CType(drvCustomTables.Item("imgTable"), String), _
                            CType(drvCustomTables.Item("tableAlign"), Integer), _
                            CType(drvCustomTables.Item("tableFloat"), Integer), _
                            CType(drvCustomTables.Item("tableCSS"), String), _
                            CType(drvCustomTables.Item("cssAltCell1"), String), _
                            CType(drvCustomTables.Item("cssAltCell2"), String), _
                            CType(drvCustomTables.Item("cssHighlight"), String), _
                            CType(drvCustomTables.Item("activeHighlight"), Boolean), _
                            CType(drvCustomTables.Item("Release"), Integer), _
                            CType(drvCustomTables.Item("PortalID"), Integer), _
                            CType(drvCustomTables.Item("LastUpdated"), DateTime), _
                            CType(drvCustomTables.Item("AuthorizedRoles"), String), _
                            CType(drvCustomTables.Item("iName"), String))
                        lCount = lCount + 1
                    Next
                End If
            Else
                ' No records in the dataset
                ' Do not touch the object
                objCustomTables = Nothing
                bolReturn = False
            End If
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            bolReturn = False
        End Try
        Return bolReturn
    End Function

    ''' <summary>
    ''' Builds the one-table schema that ToDataSet fills and FromDataSet expects: a table named
    ''' CustomTables with 27 typed columns named like the fields. The ByRef argument receives a new
    ''' DataSet, replacing whatever the caller passed. The return value is False only if building
    ''' the schema threw.
    ''' </summary>
    Public Function CreateDataset(ByRef dsCustomTables As DataSet) As Boolean
        Dim bolReturn As Boolean = True
        Try
            dsCustomTables = New DataSet
            With dsCustomTables.Tables.Add("CustomTables")
                With .Columns.Add("IDCustomTables", System.Type.GetType("System.Int32"))
                End With
                .Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                .Columns.Add("Title", System.Type.GetType("System.String"))
                .Columns.Add("xWidth", System.Type.GetType("System.String"))
                .Columns.Add("xHeight", System.Type.GetType("System.String"))
                .Columns.Add("Cellpadding", System.Type.GetType("System.Int32"))
                .Columns.Add("Cellspacing", System.Type.GetType("System.Int32"))
                .Columns.Add("Border", System.Type.GetType("System.Int32"))
                .Columns.Add("BorderColor", System.Type.GetType("System.String"))
                .Columns.Add("BorderlColor", System.Type.GetType("System.String"))
                .Columns.Add("BorderdColor", System.Type.GetType("System.String"))
                .Columns.Add("ShowBothBorders", System.Type.GetType("System.Int32"))
                .Columns.Add("BGColor", System.Type.GetType("System.String"))
                .Columns.Add("UsePicture", System.Type.GetType("System.Boolean"))
                .Columns.Add("imgTable", System.Type.GetType("System.String"))
                .Columns.Add("tableAlign", System.Type.GetType("System.Int32"))
                .Columns.Add("tableFloat", System.Type.GetType("System.Int32"))
                .Columns.Add("tableCSS", System.Type.GetType("System.String"))
                .Columns.Add("cssAltCell1", System.Type.GetType("System.String"))
                .Columns.Add("cssAltCell2", System.Type.GetType("System.String"))
                .Columns.Add("cssHighlight", System.Type.GetType("System.String"))
                .Columns.Add("activeHighlight", System.Type.GetType("System.Boolean"))
                .Columns.Add("Release", System.Type.GetType("System.Int32"))
                .Columns.Add("PortalID", System.Type.GetType("System.Int32"))
                .Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                .Columns.Add("AuthorizedRoles", System.Type.GetType("System.String"))
                .Columns.Add("iName", System.Type.GetType("System.String"))
                ' The primary key makes IDCustomTables unique within the table, which is what
                ' turns duplicate IDs in ToDataSet into an exception.
                .PrimaryKey = New DataColumn() {.Columns("IDCustomTables")}
            End With
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            bolReturn = False
        End Try
        Return bolReturn
    End Function

#End Region

#Region " PropertyBag Creation "

    ''' <summary>
    ''' Builds an edit bag from CreatePropertyBag and seeds each entry through the public getters of
    ''' this instance, or of objCustomTables when one is passed. DefaultProperty and DisplayProperty
    ''' go straight to CreatePropertyBag, where a Nothing DefaultProperty becomes IDCustomTables.
    ''' Returns Nothing if the schema could not be built or if any seeding call throws.
    ''' </summary>
    Public Overloads Function ToPropertyBag(Optional ByRef objCustomTables As CustomTables = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim objProperty As PropertyBag
        Try
            ' CreatePropertyBag also fills objProperty through its ByRef parameter, so the return
            ' value is only tested here and the local variable is used afterwards.
            If CreatePropertyBag(objProperty, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            ' The branch is chosen once, so a bag never mixes values from this instance and from
            ' objCustomTables.
            If objCustomTables Is Nothing Then
                objProperty.Properties.Item("IDCustomTables").InitializeValues(Me.IDCustomTables)
                objProperty.Properties.Item("CreatedByUsersID").InitializeValues(Me.CreatedByUsersID)
                objProperty.Properties.Item("Title").InitializeValues(Me.Title)
                objProperty.Properties.Item("xWidth").InitializeValues(Me.xWidth)
                objProperty.Properties.Item("xHeight").InitializeValues(Me.xHeight)
                objProperty.Properties.Item("Cellpadding").InitializeValues(Me.Cellpadding)
                objProperty.Properties.Item("Cellspacing").InitializeValues(Me.Cellspacing)
                objProperty.Properties.Item("Border").InitializeValues(Me.Border)
                objProperty.Properties.Item("BorderColor").InitializeValues(Me.BorderColor)
                objProperty.Properties.Item("BorderlColor").InitializeValues(Me.BorderlColor)
                objProperty.Properties.Item("BorderdColor").InitializeValues(Me.BorderdColor)
                objProperty.Properties.Item("ShowBothBorders").InitializeValues(Me.ShowBothBorders)
                objProperty.Properties.Item("BGColor").InitializeValues(Me.BGColor)
                objProperty.Properties.Item("UsePicture").InitializeValues(Me.UsePicture)
                objProperty.Properties.Item("imgTable").InitializeValues(Me.imgTable)
                objProperty.Properties.Item("tableAlign").InitializeValues(Me.tableAlign)
                objProperty.Properties.Item("tableFloat").InitializeValues(Me.tableFloat)
                objProperty.Properties.Item("tableCSS").InitializeValues(Me.tableCSS)
                objProperty.Properties.Item("cssAltCell1").InitializeValues(Me.cssAltCell1)
                objProperty.Properties.Item("cssAltCell2").InitializeValues(Me.cssAltCell2)
                objProperty.Properties.Item("cssHighlight").InitializeValues(Me.cssHighlight)
                objProperty.Properties.Item("activeHighlight").InitializeValues(Me.activeHighlight)
                objProperty.Properties.Item("Release").InitializeValues(Me.Release)
                objProperty.Properties.Item("PortalID").InitializeValues(Me.PortalID)
                objProperty.Properties.Item("LastUpdated").InitializeValues(Me.LastUpdated)
                objProperty.Properties.Item("AuthorizedRoles").InitializeValues(Me.AuthorizedRoles)
                objProperty.Properties.Item("iName").InitializeValues(Me.iName)
            Else
                objProperty.Properties.Item("IDCustomTables").InitializeValues(objCustomTables.IDCustomTables)
                objProperty.Properties.Item("CreatedByUsersID").InitializeValues(objCustomTables.CreatedByUsersID)
                objProperty.Properties.Item("Title").InitializeValues(objCustomTables.Title)
                objProperty.Properties.Item("xWidth").InitializeValues(objCustomTables.xWidth)
                objProperty.Properties.Item("xHeight").InitializeValues(objCustomTables.xHeight)
                objProperty.Properties.Item("Cellpadding").InitializeValues(objCustomTables.Cellpadding)
                objProperty.Properties.Item("Cellspacing").InitializeValues(objCustomTables.Cellspacing)
                objProperty.Properties.Item("Border").InitializeValues(objCustomTables.Border)
                objProperty.Properties.Item("BorderColor").InitializeValues(objCustomTables.BorderColor)
                objProperty.Properties.Item("BorderlColor").InitializeValues(objCustomTables.BorderlColor)
                objProperty.Properties.Item("BorderdColor").InitializeValues(objCustomTables.BorderdColor)
                objProperty.Properties.Item("ShowBothBorders").InitializeValues(objCustomTables.ShowBothBorders)
                objProperty.Properties.Item("BGColor").InitializeValues(objCustomTables.BGColor)
                objProperty.Properties.Item("UsePicture").InitializeValues(objCustomTables.UsePicture)
                objProperty.Properties.Item("imgTable").InitializeValues(objCustomTables.imgTable)
                objProperty.Properties.Item("tableAlign").InitializeValues(objCustomTables.tableAlign)
                objProperty.Properties.Item("tableFloat").InitializeValues(objCustomTables.tableFloat)
                objProperty.Properties.Item("tableCSS").InitializeValues(objCustomTables.tableCSS)
                objProperty.Properties.Item("cssAltCell1").InitializeValues(objCustomTables.cssAltCell1)
                objProperty.Properties.Item("cssAltCell2").InitializeValues(objCustomTables.cssAltCell2)
                objProperty.Properties.Item("cssHighlight").InitializeValues(objCustomTables.cssHighlight)
                objProperty.Properties.Item("activeHighlight").InitializeValues(objCustomTables.activeHighlight)
                objProperty.Properties.Item("Release").InitializeValues(objCustomTables.Release)
                objProperty.Properties.Item("PortalID").InitializeValues(objCustomTables.PortalID)
                objProperty.Properties.Item("LastUpdated").InitializeValues(objCustomTables.LastUpdated)
                objProperty.Properties.Item("AuthorizedRoles").InitializeValues(objCustomTables.AuthorizedRoles)
                objProperty.Properties.Item("iName").InitializeValues(objCustomTables.iName)
            End If
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            Return Nothing
        End Try
        Return objProperty
    End Function

    ''' <summary>
    ''' Seeds an edit bag from row RowIndex of the table at TableIndex, passing the raw cell values,
    ''' DBNull included, to InitializeValues. With 2 rows, RowIndex 0 or 1 fills the bag, while
    ''' RowIndex 2 skips the seeding and returns a bag with no values set. A negative RowIndex
    ''' passes the Count test, throws on Item, and yields Nothing.
    ''' </summary>
    Public Overloads Function ToPropertyBag(ByRef dsCustomTables As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim objProperty As PropertyBag
        If dsCustomTables Is Nothing Then
            ' A Nothing DataSet still returns a bag, built with the default DefaultProperty and
            ' DisplayProperty rather than the ones passed in.
            Return CreatePropertyBag(objProperty)
        End If
        Dim bolReturn As Boolean = True
        Try
            If CreatePropertyBag(objProperty, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            Dim dvCustomTables As New DataView(dsCustomTables.Tables(TableIndex))
            Dim drvCustomTables As DataRowView
            If dvCustomTables.Count > RowIndex Then
                drvCustomTables = dvCustomTables.Item(RowIndex)
                objProperty.Properties.Item("IDCustomTables").InitializeValues(drvCustomTables.Item("IDCustomTables"))
                objProperty.Properties.Item("CreatedByUsersID").InitializeValues(drvCustomTables.Item("CreatedByUsersID"))
                objProperty.Properties.Item("Title").InitializeValues(drvCustomTables.Item("Title"))
                objProperty.Properties.Item("xWidth").InitializeValues(drvCustomTables.Item("xWidth"))
                objProperty.Properties.Item("xHeight").InitializeValues(drvCustomTables.Item("xHeight"))
                objProperty.Properties.Item("Cellpadding").InitializeValues(drvCustomTables.Item("Cellpadding"))
                objProperty.Properties.Item("Cellspacing").InitializeValues(drvCustomTables.Item("Cellspacing"))
                objProperty.Properties.Item("Border").InitializeValues(drvCustomTables.Item("Border"))
                objProperty.Properties.Item("BorderColor").InitializeValues(drvCustomTables.Item("BorderColor"))
                objProperty.Properties.Item("BorderlColor").InitializeValues(drvCustomTables.Item("BorderlColor"))
                objProperty.Properties.Item("BorderdColor").InitializeValues(drvCustomTables.Item("BorderdColor"))
                objProperty.Properties.Item("ShowBothBorders").InitializeValues(drvCustomTables.Item("ShowBothBorders"))
                objProperty.Properties.Item("BGColor").InitializeValues(drvCustomTables.Item("BGColor"))
                objProperty.Properties.Item("UsePicture").InitializeValues(drvCustomTables.Item("UsePicture"))
                objProperty.Properties.Item("imgTable").InitializeValues(drvCustomTables.Item("imgTable"))
                objProperty.Properties.Item("tableAlign").InitializeValues(drvCustomTables.Item("tableAlign"))
                objProperty.Properties.Item("tableFloat").InitializeValues(drvCustomTables.Item("tableFloat"))
                objProperty.Properties.Item("tableCSS").InitializeValues(drvCustomTables.Item("tableCSS"))
                objProperty.Properties.Item("cssAltCell1").InitializeValues(drvCustomTables.Item("cssAltCell1"))
                objProperty.Properties.Item("cssAltCell2").InitializeValues(drvCustomTables.Item("cssAltCell2"))
                objProperty.Properties.Item("cssHighlight").InitializeValues(drvCustomTables.Item("cssHighlight"))
                objProperty.Properties.Item("activeHighlight").InitializeValues(drvCustomTables.Item("activeHighlight"))
                objProperty.Properties.Item("Release").InitializeValues(drvCustomTables.Item("Release"))
                objProperty.Properties.Item("PortalID").InitializeValues(drvCustomTables.Item("PortalID"))
                objProperty.Properties.Item("LastUpdated").InitializeValues(drvCustomTables.Item("LastUpdated"))
                objProperty.Properties.Item("AuthorizedRoles").InitializeValues(drvCustomTables.Item("AuthorizedRoles"))
                objProperty.Properties.Item("iName").InitializeValues(drvCustomTables.Item("iName"))
            End If
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            Return Nothing
        End Try
        Return objProperty
    End Function

    ''' <summary>
    ''' Uses the same row selection and seeding as the DataSet overload of ToPropertyBag, but the
    ''' schema comes from CreatePreviewBag with IsReadOnly True. The returned bag is therefore
    ''' marked read-only, and its string entries are PropertyRoleSpec.
    ''' </summary>
    Public Overloads Function ToPreviewBag(ByRef dsCustomTables As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim objProperty As PropertyBag
        If dsCustomTables Is Nothing Then
            ' With no DataSet, the result comes from CreatePropertyBag rather than
            ' CreatePreviewBag, so that bag is not marked read-only by this method.
            Return CreatePropertyBag(objProperty)
        End If
        Dim bolReturn As Boolean = True
        Try
            If CreatePreviewBag(objProperty, True, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If
            Dim dvCustomTables As New DataView(dsCustomTables.Tables(TableIndex))
            Dim drvCustomTables As DataRowView
            ' As in ToPropertyBag, a RowIndex at or past the row count returns the preview bag
            ' unseeded rather than failing.
            If dvCustomTables.Count > RowIndex Then
                drvCustomTables = dvCustomTables.Item(RowIndex)
                objProperty.Properties.Item("IDCustomTables").InitializeValues(drvCustomTables.Item("IDCustomTables"))
                objProperty.Properties.Item("CreatedByUsersID").InitializeValues(drvCustomTables.Item("CreatedByUsersID"))
                objProperty.Properties.Item("Title").InitializeValues(drvCustomTables.Item("Title"))
                objProperty.Properties.Item("xWidth").InitializeValues(drvCustomTables.Item("xWidth"))
                objProperty.Properties.Item("xHeight").InitializeValues(drvCustomTables.Item("xHeight"))
                objProperty.Properties.Item("Cellpadding").InitializeValues(drvCustomTables.Item("Cellpadding"))
                objProperty.Properties.Item("Cellspacing").InitializeValues(drvCustomTables.Item("Cellspacing"))
                objProperty.Properties.Item("Border").InitializeValues(drvCustomTables.Item("Border"))
                objProperty.Properties.Item("BorderColor").InitializeValues(drvCustomTables.Item("BorderColor"))
                objProperty.Properties.Item("BorderlColor").InitializeValues(drvCustomTables.Item("BorderlColor"))
                objProperty.Properties.Item("BorderdColor").InitializeValues(drvCustomTables.Item("BorderdColor"))
                objProperty.Properties.Item("ShowBothBorders").InitializeValues(drvCustomTables.Item("ShowBothBorders"))
                objProperty.Properties.Item("BGColor").InitializeValues(drvCustomTables.Item("BGColor"))
                objProperty.Properties.Item("UsePicture").InitializeValues(drvCustomTables.Item("UsePicture"))
                objProperty.Properties.Item("imgTable").InitializeValues(drvCustomTables.Item("imgTable"))
                objProperty.Properties.Item("tableAlign").InitializeValues(drvCustomTables.Item("tableAlign"))
                objProperty.Properties.Item("tableFloat").InitializeValues(drvCustomTables.Item("tableFloat"))
                objProperty.Properties.Item("tableCSS").InitializeValues(drvCustomTables.Item("tableCSS"))
                objProperty.Properties.Item("cssAltCell1").InitializeValues(drvCustomTables.Item("cssAltCell1"))
                objProperty.Properties.Item("cssAltCell2").InitializeValues(drvCustomTables.Item("cssAltCell2"))
                objProperty.Properties.Item("cssHighlight").InitializeValues(drvCustomTables.Item("cssHighlight"))
                objProperty.Properties.Item("activeHighlight").InitializeValues(drvCustomTables.Item("activeHighlight"))
                objProperty.Properties.Item("Release").InitializeValues(drvCustomTables.Item("Release"))
                objProperty.Properties.Item("PortalID").InitializeValues(drvCustomTables.Item("PortalID"))
                objProperty.Properties.Item("LastUpdated").InitializeValues(drvCustomTables.Item("LastUpdated"))
                objProperty.Properties.Item("AuthorizedRoles").InitializeValues(drvCustomTables.Item("AuthorizedRoles"))
                objProperty.Properties.Item("iName").InitializeValues(drvCustomTables.Item("iName"))
            End If
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            Return Nothing
        End Try
        Return objProperty
    End Function

    ''' <summary>
    ''' Turns every row of the table at TableIndex into its own read-only preview bag and returns a
    ''' Hashtable whose keys are those bags and whose values are display captions. A Nothing DataSet
    ''' returns an empty Hashtable, and an exception returns a new empty one. A failed
    ''' CreatePreviewBag, however, returns Nothing, so callers have to handle both an empty table
    ''' and Nothing.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsCustomTables As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
        Dim htReturn As New Hashtable
        If dsCustomTables Is Nothing Then
            Return htReturn
        End If
        Try
            Dim dvCustomTables As New DataView(dsCustomTables.Tables(TableIndex))
            Dim drvCustomTables As DataRowView
            Dim objProperty As PropertyBag
            For Each drvCustomTables In dvCustomTables
                ' A new bag is built for every row, so each Hashtable key is a distinct object
                ' holding one row's values.
                If CreatePreviewBag(objProperty, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                objProperty.Properties.Item("IDCustomTables").InitializeValues(drvCustomTables.Item("IDCustomTables"))
                objProperty.Properties.Item("CreatedByUsersID").InitializeValues(drvCustomTables.Item("CreatedByUsersID"))
                objProperty.Properties.Item("Title").InitializeValues(drvCustomTables.Item("Title"))
                objProperty.Properties.Item("xWidth").InitializeValues(drvCustomTables.Item("xWidth"))
                objProperty.Properties.Item("xHeight").InitializeValues(drvCustomTables.Item("xHeight"))
                objProperty.Properties.Item("Cellpadding").InitializeValues(drvCustomTables.Item("Cellpadding"))
                objProperty.Properties.Item("Cellspacing").InitializeValues(drvCustomTables.Item("Cellspacing"))
                objProperty.Properties.Item("Border").InitializeValues(drvCustomTables.Item("Border"))
                objProperty.Properties.Item("BorderColor").InitializeValues(drvCustomTables.Item("BorderColor"))
                objProperty.Properties.Item("BorderlColor").InitializeValues(drvCustomTables.Item("BorderlColor"))
                objProperty.Properties.Item("BorderdColor").InitializeValues(drvCustomTables.Item("BorderdColor"))
                objProperty.Properties.Item("ShowBothBorders").InitializeValues(drvCustomTables.Item("ShowBothBorders"))
                objProperty.Properties.Item("BGColor").InitializeValues(drvCustomTables.Item("BGColor"))
                objProperty.Properties.Item("UsePicture").InitializeValues(drvCustomTables.Item("UsePicture"))
                objProperty.Properties.Item("imgTable").InitializeValues(drvCustomTables.Item("imgTable"))
                objProperty.Properties.Item("tableAlign").InitializeValues(drvCustomTables.Item("tableAlign"))
                objProperty.Properties.Item("tableFloat").InitializeValues(drvCustomTables.Item("tableFloat"))
                objProperty.Properties.Item("tableCSS").InitializeValues(drvCustomTables.Item("tableCSS"))
                objProperty.Properties.Item("cssAltCell1").InitializeValues(drvCustomTables.Item("cssAltCell1"))
                objProperty.Properties.Item("cssAltCell2").InitializeValues(drvCustomTables.Item("cssAltCell2"))
                objProperty.Properties.Item("cssHighlight").InitializeValues(drvCustomTables.Item("cssHighlight"))
                objProperty.Properties.Item("activeHighlight").InitializeValues(drvCustomTables.Item("activeHighlight"))
                objProperty.Properties.Item("Release").InitializeValues(drvCustomTables.Item("Release"))
                objProperty.Properties.Item("PortalID").InitializeValues(drvCustomTables.Item("PortalID"))
                objProperty.Properties.Item("LastUpdated").InitializeValues(drvCustomTables.Item("LastUpdated"))
                objProperty.Properties.Item("AuthorizedRoles").InitializeValues(drvCustomTables.Item("AuthorizedRoles"))
                objProperty.Properties.Item("iName").InitializeValues(drvCustomTables.Item("iName"))
                ' Chooses the caption: the row's ID is converted to text and looked up in aHash.
                ' For a row with ID 7 and an aHash entry under "7", the value is that entry's
                ' value. Otherwise, or when aHash is Nothing, it is the row's Title cell. AndAlso
                ' keeps ContainsKey from running on a Nothing aHash.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drvCustomTables.Item("IDCustomTables"), String)) Then
                    htReturn.Add(objProperty, aHash.Items(CType(drvCustomTables.Item("IDCustomTables"), String)).value)
                Else
                    htReturn.Add(objProperty, drvCustomTables.Item("Title"))
                End If
            Next
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            Return New Hashtable
        End Try
        Return htReturn
    End Function

    ''' <summary>
    ''' Copies bag values back into an object. They go into this instance's fields when
    ''' objCustomTables is Nothing and CreateIfNothing is False; otherwise they go into
    ''' objCustomTables through its public setters. With CreateIfNothing True and no object, a new
    ''' CustomTables is created and handed back through the ByRef argument, and this instance is
    ''' left untouched. Returns False for a Nothing bag or on any exception.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbCustomTables As PropertyBag, Optional ByRef objCustomTables As CustomTables = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbCustomTables Is Nothing Then
            Return False
        End If
        Dim bolReturn As Boolean = True
        Try
            If CreateIfNothing And objCustomTables Is Nothing Then
                objCustomTables = New CustomTables
            End If
            If objCustomTables Is Nothing Then
                ' This branch writes fields directly, so nothing is marked dirty and no
                ' PropertyChange runs. A failed cast partway through leaves the earlier fields
                ' already replaced.
                _IDCustomTables = CType(pbCustomTables.Properties.Item("IDCustomTables").Value, Integer)
                ' CreatedByUsersID, and PortalID further down, are read through RawValue.ToInt32
                ' instead of a CType of Value; every other entry uses Value.
                _CreatedByUsersID = pbCustomTables.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                _Title = CType(pbCustomTables.Properties.Item("Title").Value, String)
                _xWidth = CType(pbCustomTables.Properties.Item("xWidth").Value, String)
                _xHeight = CType(pbCustomTables.Properties.Item("xHeight").Value, String)
                _Cellpadding = CType(pbCustomTables.Properties.Item("Cellpadding").Value, Integer)
                _Cellspacing = CType(pbCustomTables.Properties.Item("Cellspacing").Value, Integer)
                _Border = CType(pbCustomTables.Properties.Item("Border").Value, Integer)
                _BorderColor = CType(pbCustomTables.Properties.Item("BorderColor").Value, String)
                _BorderlColor = CType(pbCustomTables.Properties.Item("BorderlColor").Value, String)
                _BorderdColor = CType(pbCustomTables.Properties.Item("BorderdColor").Value, String)
                _ShowBothBorders = CType(pbCustomTables.Properties.Item("ShowBothBorders").Value, Integer)
                _BGColor = CType(pbCustomTables.Properties.Item("BGColor").Value, String)
                _UsePicture = CType(pbCustomTables.Properties.Item("UsePicture").Value, Boolean)
                _imgTable = CType(pbCustomTables.Properties.Item("imgTable").Value, String)
                _tableAlign = CType(pbCustomTables.Properties.Item("tableAlign").Value, Integer)
                _tableFloat = CType(pbCustomTables.Properties.Item("tableFloat").Value, Integer)
                _tableCSS = CType(pbCustomTables.Properties.Item("tableCSS").Value, String)
                _cssAltCell1 = CType(pbCustomTables.Properties.Item("cssAltCell1").Value, String)
                _cssAltCell2 = CType(pbCustomTables.Properties.Item("cssAltCell2").Value, String)
                _cssHighlight = CType(pbCustomTables.Properties.Item("cssHighlight").Value, String)
                _activeHighlight = CType(pbCustomTables.Properties.Item("activeHighlight").Value, Boolean)
                _Release = CType(pbCustomTables.Properties.Item("Release").Value, Integer)
                _PortalID = pbCustomTables.Properties.Item("PortalID").RawValue.ToInt32
                _LastUpdated = CType(pbCustomTables.Properties.Item("LastUpdated").Value, DateTime)
                _AuthorizedRoles = CType(pbCustomTables.Properties.Item("AuthorizedRoles").Value, String)
                _iName = CType(pbCustomTables.Properties.Item("iName").Value, String)
            Else
                ' Going through the setters means each differing value triggers PropertyChange on
                ' objCustomTables and can be cancelled there. A cancelled value is kept without
                ' any signal, and the method still returns True. Assigning IDCustomTables routes
                ' through ID as usual.
                objCustomTables.IDCustomTables = CType(pbCustomTables.Properties.Item("IDCustomTables").Value, Integer)
                objCustomTables.CreatedByUsersID = pbCustomTables.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                objCustomTables.Title = CType(pbCustomTables.Properties.Item("Title").Value, String)
                objCustomTables.xWidth = CType(pbCustomTables.Properties.Item("xWidth").Value, String)
                objCustomTables.xHeight = CType(pbCustomTables.Properties.Item("xHeight").Value, String)
                objCustomTables.Cellpadding = CType(pbCustomTables.Properties.Item("Cellpadding").Value, Integer)
                objCustomTables.Cellspacing = CType(pbCustomTables.Properties.Item("Cellspacing").Value, Integer)
                objCustomTables.Border = CType(pbCustomTables.Properties.Item("Border").Value, Integer)
                objCustomTables.BorderColor = CType(pbCustomTables.Properties.Item("BorderColor").Value, String)
                objCustomTables.BorderlColor = CType(pbCustomTables.Properties.Item("BorderlColor").Value, String)
                objCustomTables.BorderdColor = CType(pbCustomTables.Properties.Item("BorderdColor").Value, String)
                objCustomTables.ShowBothBorders = CType(pbCustomTables.Properties.Item("ShowBothBorders").Value, Integer)
                objCustomTables.BGColor = CType(pbCustomTables.Properties.Item("BGColor").Value, String)
                objCustomTables.UsePicture = CType(pbCustomTables.Properties.Item("UsePicture").Value, Boolean)
                objCustomTables.imgTable = CType(pbCustomTables.Properties.Item("imgTable").Value, String)
                objCustomTables.tableAlign = CType(pbCustomTables.Properties.Item("tableAlign").Value, Integer)
                objCustomTables.tableFloat = CType(pbCustomTables.Properties.Item("tableFloat").Value, Integer)
                objCustomTables.tableCSS = CType(pbCustomTables.Properties.Item("tableCSS").Value, String)
                objCustomTables.cssAltCell1 = CType(pbCustomTables.Properties.Item("cssAltCell1").Value, String)
                objCustomTables.cssAltCell2 = CType(pbCustomTables.Properties.Item("cssAltCell2").Value, String)
                objCustomTables.cssHighlight = CType(pbCustomTables.Properties.Item("cssHighlight").Value, String)
                objCustomTables.activeHighlight = CType(pbCustomTables.Properties.Item("activeHighlight").Value, Boolean)
                objCustomTables.Release = CType(pbCustomTables.Properties.Item("Release").Value, Integer)
                objCustomTables.PortalID = pbCustomTables.Properties.Item("PortalID").RawValue.ToInt32
                objCustomTables.LastUpdated = CType(pbCustomTables.Properties.Item("LastUpdated").Value, DateTime)
                objCustomTables.AuthorizedRoles = CType(pbCustomTables.Properties.Item("AuthorizedRoles").Value, String)
                objCustomTables.iName = CType(pbCustomTables.Properties.Item("iName").Value, String)
            End If
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            bolReturn = False
        End Try
        Return bolReturn
    End Function

    ''' <summary>
    ''' Builds the editable bag schema: one spec per field, in the same order as the DataSet
    ''' columns, each titled, categorised and described from the Properties entry of the same name.
    ''' Every name here must therefore also be registered by LoadProperties. IDCustomTables is the
    ''' only entry flagged read-only. On any exception, both the ByRef pbBag and the return value
    ''' become Nothing.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag
            Dim objProperty As PropertySpec
            objProperty = New PropertySpec("IDCustomTables", Me.Properties("IDCustomTables").Title, GetType(System.Int32), Me.Properties("IDCustomTables").Category, Me.Properties("IDCustomTables").Description)
            objProperty.IsReadOnly = True
            ' DisplayProperty is stored even when it is Nothing, whereas DefaultProperty falls
            ' back to IDCustomTables.
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDCustomTables"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(objProperty)
            ' The spec class differs by field: PropertyUserSpec for the creating user,
            ' PropertyRoleSpec for AuthorizedRoles, PropertyTextSpec with a trailing number for
            ' every other string, and plain PropertySpec for numbers, flags and the date.
            objProperty = New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 150)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("xWidth", Me.Properties("xWidth").Title, GetType(System.String), Me.Properties("xWidth").Category, Me.Properties("xWidth").Description, "", 4)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("xHeight", Me.Properties("xHeight").Title, GetType(System.String), Me.Properties("xHeight").Category, Me.Properties("xHeight").Description, "", 4)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Cellpadding", Me.Properties("Cellpadding").Title, GetType(System.Int32), Me.Properties("Cellpadding").Category, Me.Properties("Cellpadding").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Cellspacing", Me.Properties("Cellspacing").Title, GetType(System.Int32), Me.Properties("Cellspacing").Category, Me.Properties("Cellspacing").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Border", Me.Properties("Border").Title, GetType(System.Int32), Me.Properties("Border").Category, Me.Properties("Border").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("BorderColor", Me.Properties("BorderColor").Title, GetType(System.String), Me.Properties("BorderColor").Category, Me.Properties("BorderColor").Description, "", 6)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("BorderlColor", Me.Properties("BorderlColor").Title, GetType(System.String), Me.Properties("BorderlColor").Category, Me.Properties("BorderlColor").Description, "", 6)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("BorderdColor", Me.Properties("BorderdColor").Title, GetType(System.String), Me.Properties("BorderdColor").Category, Me.Properties("BorderdColor").Description, "", 6)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("ShowBothBorders", Me.Properties("ShowBothBorders").Title, GetType(System.Int32), Me.Properties("ShowBothBorders").Category, Me.Properties("ShowBothBorders").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("BGColor", Me.Properties("BGColor").Title, GetType(System.String), Me.Properties("BGColor").Category, Me.Properties("BGColor").Description, "", 6)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("UsePicture", Me.Properties("UsePicture").Title, GetType(System.Boolean), Me.Properties("UsePicture").Category, Me.Properties("UsePicture").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("imgTable", Me.Properties("imgTable").Title, GetType(System.String), Me.Properties("imgTable").Category, Me.Properties("imgTable").Description, "", 400)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("tableAlign", Me.Properties("tableAlign").Title, GetType(System.Int32), Me.Properties("tableAlign").Category, Me.Properties("tableAlign").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("tableFloat", Me.Properties("tableFloat").Title, GetType(System.Int32), Me.Properties("tableFloat").Category, Me.Properties("tableFloat").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("tableCSS", Me.Properties("tableCSS").Title, GetType(System.String), Me.Properties("tableCSS").Category, Me.Properties("tableCSS").Description, "", 50)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("cssAltCell1", Me.Properties("cssAltCell1").Title, GetType(System.String), Me.Properties("cssAltCell1").Category, Me.Properties("cssAltCell1").Description, "", 50)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("cssAltCell2", Me.Properties("cssAltCell2").Title, GetType(System.String), Me.Properties("cssAltCell2").Category, Me.Properties("cssAltCell2").Description, "", 50)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("cssHighlight", Me.Properties("cssHighlight").Title, GetType(System.String), Me.Properties("cssHighlight").Category, Me.Properties("cssHighlight").Description, "", 50)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("activeHighlight", Me.Properties("activeHighlight").Title, GetType(System.Boolean), Me.Properties("activeHighlight").Category, Me.Properties("activeHighlight").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(System.String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyTextSpec("iName", Me.Properties("iName").Title, GetType(System.String), Me.Properties("iName").Category, Me.Properties("iName").Description, "", 100)
            pbBag.Properties.Add(objProperty)
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the preview schema with the same names, order and metadata lookups as
    ''' CreatePropertyBag. The difference is that every string entry, not just AuthorizedRoles, is a
    ''' PropertyRoleSpec with True. The bag's IsReadOnly flag is set from the argument once all
    ''' entries are added, and both callers in this class pass True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Try
            pbBag = New PropertyBag
            Dim objProperty As PropertySpec
            objProperty = New PropertySpec("IDCustomTables", Me.Properties("IDCustomTables").Title, GetType(System.Int32), Me.Properties("IDCustomTables").Category, Me.Properties("IDCustomTables").Description)
            objProperty.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDCustomTables"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(System.Int32), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(System.String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("xWidth", Me.Properties("xWidth").Title, GetType(System.String), Me.Properties("xWidth").Category, Me.Properties("xWidth").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("xHeight", Me.Properties("xHeight").Title, GetType(System.String), Me.Properties("xHeight").Category, Me.Properties("xHeight").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Cellpadding", Me.Properties("Cellpadding").Title, GetType(System.Int32), Me.Properties("Cellpadding").Category, Me.Properties("Cellpadding").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Cellspacing", Me.Properties("Cellspacing").Title, GetType(System.Int32), Me.Properties("Cellspacing").Category, Me.Properties("Cellspacing").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Border", Me.Properties("Border").Title, GetType(System.Int32), Me.Properties("Border").Category, Me.Properties("Border").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("BorderColor", Me.Properties("BorderColor").Title, GetType(System.String), Me.Properties("BorderColor").Category, Me.Properties("BorderColor").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("BorderlColor", Me.Properties("BorderlColor").Title, GetType(System.String), Me.Properties("BorderlColor").Category, Me.Properties("BorderlColor").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("BorderdColor", Me.Properties("BorderdColor").Title, GetType(System.String), Me.Properties("BorderdColor").Category, Me.Properties("BorderdColor").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("ShowBothBorders", Me.Properties("ShowBothBorders").Title, GetType(System.Int32), Me.Properties("ShowBothBorders").Category, Me.Properties("ShowBothBorders").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("BGColor", Me.Properties("BGColor").Title, GetType(System.String), Me.Properties("BGColor").Category, Me.Properties("BGColor").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("UsePicture", Me.Properties("UsePicture").Title, GetType(System.Boolean), Me.Properties("UsePicture").Category, Me.Properties("UsePicture").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("imgTable", Me.Properties("imgTable").Title, GetType(System.String), Me.Properties("imgTable").Category, Me.Properties("imgTable").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("tableAlign", Me.Properties("tableAlign").Title, GetType(System.Int32), Me.Properties("tableAlign").Category, Me.Properties("tableAlign").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("tableFloat", Me.Properties("tableFloat").Title, GetType(System.Int32), Me.Properties("tableFloat").Category, Me.Properties("tableFloat").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("tableCSS", Me.Properties("tableCSS").Title, GetType(System.String), Me.Properties("tableCSS").Category, Me.Properties("tableCSS").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("cssAltCell1", Me.Properties("cssAltCell1").Title, GetType(System.String), Me.Properties("cssAltCell1").Category, Me.Properties("cssAltCell1").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("cssAltCell2", Me.Properties("cssAltCell2").Title, GetType(System.String), Me.Properties("cssAltCell2").Category, Me.Properties("cssAltCell2").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("cssHighlight", Me.Properties("cssHighlight").Title, GetType(System.String), Me.Properties("cssHighlight").Category, Me.Properties("cssHighlight").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("activeHighlight", Me.Properties("activeHighlight").Title, GetType(System.Boolean), Me.Properties("activeHighlight").Category, Me.Properties("activeHighlight").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("Release", Me.Properties("Release").Title, GetType(System.Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(System.Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(System.DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(System.String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(objProperty)
            objProperty = New PropertyRoleSpec("iName", Me.Properties("iName").Title, GetType(System.String), Me.Properties("iName").Category, Me.Properties("iName").Description, True)
            pbBag.Properties.Add(objProperty)
            ' Set only after all Adds succeed; if an earlier line throws, the Catch discards the
            ' bag and this line never runs.
            pbBag.IsReadOnly = IsReadOnly
        Catch Exc As Exception
            If ThrowErrors Then
                RaiseError(Me, Exc)
            Else
                ExceptionManager.Publish(Exc)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

#End Region

    ''' <summary>
    ''' Registers one PropertyDefinition per field under that field's name. CreatePropertyBag and
    ''' CreatePreviewBag read Title, Category and Description from these entries. A field added to
    ''' the class therefore needs a line here as well as in both bag builders, CreateDataset and the
    ''' copy methods.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Me.Properties.Add("IDCustomTables", New beldaVan.Core.Support.PropertyDefinition("IDCustomTables"))
        Me.Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Me.Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Me.Properties.Add("xWidth", New beldaVan.Core.Support.PropertyDefinition("xWidth"))
        Me.Properties.Add("xHeight", New beldaVan.Core.Support.PropertyDefinition("xHeight"))
        Me.Properties.Add("Cellpadding", New beldaVan.Core.Support.PropertyDefinition("Cellpadding"))
        Me.Properties.Add("Cellspacing", New beldaVan.Core.Support.PropertyDefinition("Cellspacing"))
        Me.Properties.Add("Border", New beldaVan.Core.Support.PropertyDefinition("Border"))
        Me.Properties.Add("BorderColor", New beldaVan.Core.Support.PropertyDefinition("BorderColor"))
        Me.Properties.Add("BorderlColor", New beldaVan.Core.Support.PropertyDefinition("BorderlColor"))
        Me.Properties.Add("BorderdColor", New beldaVan.Core.Support.PropertyDefinition("BorderdColor"))
        Me.Properties.Add("ShowBothBorders", New beldaVan.Core.Support.PropertyDefinition("ShowBothBorders"))
        Me.Properties.Add("BGColor", New beldaVan.Core.Support.PropertyDefinition("BGColor"))
        Me.Properties.Add("UsePicture", New beldaVan.Core.Support.PropertyDefinition("UsePicture"))
        Me.Properties.Add("imgTable", New beldaVan.Core.Support.PropertyDefinition("imgTable"))
        Me.Properties.Add("tableAlign", New beldaVan.Core.Support.PropertyDefinition("tableAlign"))
        Me.Properties.Add("tableFloat", New beldaVan.Core.Support.PropertyDefinition("tableFloat"))
        Me.Properties.Add("tableCSS", New beldaVan.Core.Support.PropertyDefinition("tableCSS"))
        Me.Properties.Add("cssAltCell1", New beldaVan.Core.Support.PropertyDefinition("cssAltCell1"))
        Me.Properties.Add("cssAltCell2", New beldaVan.Core.Support.PropertyDefinition("cssAltCell2"))
        Me.Properties.Add("cssHighlight", New beldaVan.Core.Support.PropertyDefinition("cssHighlight"))
        Me.Properties.Add("activeHighlight", New beldaVan.Core.Support.PropertyDefinition("activeHighlight"))
        Me.Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Me.Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Me.Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Me.Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles"))
        Me.Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName"))
    End Sub

    ''' <summary>
    ''' Reports Object, not Int32, even though nearly every conversion below answers with the ID.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return System.TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive ID: 12 gives True, while 0 (the default for a new object) or any
    ''' negative ID gives False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        If _IDCustomTables > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException outside 0 to 255, so ID 300 fails while ID 200
    ''' returns 200.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(_IDCustomTables)
    End Function

    ''' <summary>
    ''' The ID becomes the character with that code; negative IDs or IDs above 65535 throw
    ''' OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        Return Convert.ToChar(_IDCustomTables)
    End Function

    ''' <summary>
    ''' This is the one conversion that ignores the ID; it returns LastUpdated unchanged and does
    ''' not use provider.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return _LastUpdated
    End Function

    ''' <summary>
    ''' Decimal here and Double in the next method both hold every Int32 exactly, so these two never
    ''' overflow or round.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDCustomTables)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Throws OverflowException outside -32768 to 32767, for example for ID 40000.
    ''' </summary>
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Returns the field directly, with no conversion call and no possible overflow.
    ''' </summary>
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return _IDCustomTables
    End Function

    ''' <summary>
    ''' Widening from Int32, so every ID converts exactly.
    ''' </summary>
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Only IDs from -128 to 127 convert; ID 128 already throws OverflowException.
    ''' </summary>
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Single keeps 24 bits of precision, so IDs above 16777216 may round: 16777217 comes back as
    ''' 16777216.
    ''' </summary>
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Convert.ToString on the Int32 uses the current culture because the provider argument is not
    ''' passed on; ID 42 gives "42", as the parameterless ToString does.
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Convert.ChangeType converts the ID, not the object, into conversionType. Asking for String
    ''' gives the ID text, while an unsupported target such as Guid throws InvalidCastException.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(_IDCustomTables, conversionType)
    End Function

    ''' <summary>
    ''' Negative IDs and IDs above 65535 throw OverflowException.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Every non-negative ID converts; any negative ID throws OverflowException.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDCustomTables)
    End Function

    ''' <summary>
    ''' Follows the same rule as ToUInt32: negative IDs throw, and all others convert exactly.
    ''' </summary>
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDCustomTables)
    End Function

End Class

End Namespace
