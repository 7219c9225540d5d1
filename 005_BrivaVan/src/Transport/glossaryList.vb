' Holds one glossary list record as a transport object with 25 fields and moves it between four
' shapes: typed properties, a DataSet row, property bags for editing or read-only preview, and
' primitive conversions of its key. Every property setter sends a real change through
' PropertyChange, which can veto it, then marks _IsDirty and calls Validate; the constructors,
' Fill and the loaders that write fields directly bypass that path. CreateDataset defines the
' table schema that ToDataSet writes and that FromDataSet and the bag builders read back by column
' name, so those names must stay identical everywhere. The bag builders take each label from the
' Properties entry that LoadProperties registers under the same field name. When a conversion
' method fails, it hands the exception to RaiseError or publishes it, depending on ThrowErrors,
' and then returns its failure value.
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization

Namespace Transport
''' <summary>
''' Serializable and XmlRoot let both binary and XML serialization handle the object. Each
''' field-backed property is written as an XML attribute named after it. ID carries XmlIgnore, so
''' the key appears once in XML, under IDglossaryList.
''' </summary>
<Serializable(), XmlRoot("glossaryList")> _
Public Class glossaryList
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "Private Variables"
    ''' <summary>
    ''' Key of the record. Equals, both ToString members and every IConvertible member read only
    ''' this value, and CreateDataset makes its column the table's primary key. It starts at 0, so
    ''' freshly built objects all share the same key until one is assigned.
    ''' </summary>
    Private _IDglossaryList As Integer        'Primary Key
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' Starts from a fixed literal instead of the Date default. ToDataSet and ToPropertyBag on an
    ''' untouched object therefore carry that literal, and a setter call with the same value is
    ''' skipped as no change.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    ''' <summary>
    ''' String fields start as "" rather than Nothing. The setters compare with VB's = operator,
    ''' which treats Nothing and "" as equal, so assigning Nothing to a field that is still "" is
    ''' ignored and the field keeps "".
    ''' </summary>
    Private _Title As String = ""
    Private _PortalID As Integer = 0
    Private _Filter As Integer = 0
    Private _numElements As Integer = 0
    ''' <summary>
    ''' Boolean fields without an initializer start False. The numeric fields are set to 0
    ''' explicitly, which is also the language default, so a parameterless object has every integer
    ''' at 0.
    ''' </summary>
    Private _ShowPaging As Boolean
    Private _GlossaryTypeID As Integer = 0
    Private _ForceTitle As Boolean
    Private _KeyValue As String = ""
    Private _Description As String = ""
    Private _StartItemID As Integer = 0
    Private _ListType As Integer = 0
    Private _ShowChar As Integer = 0
    Private _igFilter As Integer = 0
    Private _cssHighlight As String = ""
    Private _ListFocus As Integer = 0
    Private _wrdInternal As Boolean
    Private _wrdTabID As Integer = 0
    Private _wrdElementsID As Integer = 0
    Private _wrdPortalID As Integer = 0
    Private _AppendVars As String = ""
    Private _CommonURL As String = ""
    Private _iName As String = ""
#End Region

    ''' <summary>
    ''' Sets _Valid to True for every state, so no combination of field values is rejected. The
    ''' constructors, Fill and each accepted setter call it after writing, so a rule added here runs
    ''' after those changes. The single-row path of FromDataSet and FromPropertyBag writing into
    ''' this instance do not call it.
    ''' </summary>
    Public Overrides Sub Validate()

        _Valid = True

    End Sub

    ''' <summary>
    ''' Passes "glossaryList" to the base constructor, leaves every field at its initializer and
    ''' then validates. FromDataSet and FromPropertyBag use this form to create objects that they
    ''' fill afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New("glossaryList")
        Validate()
    End Sub

    ''' <summary>
    ''' Same as the parameterless form, but also stores the given CacheManager in Cache before
    ''' validation. The parameter is ByRef, yet only its value is read and the caller's variable is
    ''' not reassigned.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("glossaryList")
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Builds a populated object in one step. Fields are written directly, so PropertyChange is
    ''' never raised, _IsDirty is not set here, and Validate runs once at the end. The argument
    ''' order is the field order used throughout the class and in Fill.
    ''' </summary>
    Public Sub New(ByVal IDglossaryList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal GlossaryTypeID As Integer, ByVal ForceTitle As Boolean, ByVal KeyValue As String, ByVal Description As String, ByVal StartItemID As Integer, ByVal ListType As Integer, ByVal ShowChar As Integer, ByVal igFilter As Integer, ByVal cssHighlight As String, ByVal ListFocus As Integer, ByVal wrdInternal As Boolean, ByVal wrdTabID As Integer, ByVal wrdElementsID As Integer, ByVal wrdPortalID As Integer, ByVal AppendVars As String, ByVal CommonURL As String, ByVal iName As String)
        MyBase.New("glossaryList")
        _IDglossaryList = IDglossaryList
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _Filter = Filter
        _numElements = numElements
        _ShowPaging = ShowPaging
        _GlossaryTypeID = GlossaryTypeID
        _ForceTitle = ForceTitle
        _KeyValue = KeyValue
        _Description = Description
        _StartItemID = StartItemID
        _ListType = ListType
        _ShowChar = ShowChar
        _igFilter = igFilter
        _cssHighlight = cssHighlight
        _ListFocus = ListFocus
        _wrdInternal = wrdInternal
        _wrdTabID = wrdTabID
        _wrdElementsID = wrdElementsID
        _wrdPortalID = wrdPortalID
        _AppendVars = AppendVars
        _CommonURL = CommonURL
        _iName = iName
        Validate()
    End Sub

    ''' <summary>
    ''' Reloads an existing object from 25 values, with the same direct writes as the full
    ''' constructor, so no change events fire and _IsDirty is not touched. FromDataSet calls it once
    ''' per row with each column cast in this same order. Adding a field means extending this
    ''' signature, the constructor and that call together.
    ''' </summary>
    Public Sub Fill(ByVal IDglossaryList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal GlossaryTypeID As Integer, ByVal ForceTitle As Boolean, ByVal KeyValue As String, ByVal Description As String, ByVal StartItemID As Integer, ByVal ListType As Integer, ByVal ShowChar As Integer, ByVal igFilter As Integer, ByVal cssHighlight As String, ByVal ListFocus As Integer, ByVal wrdInternal As Boolean, ByVal wrdTabID As Integer, ByVal wrdElementsID As Integer, ByVal wrdPortalID As Integer, ByVal AppendVars As String, ByVal CommonURL As String, ByVal iName As String)
        _IDglossaryList = IDglossaryList
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _Filter = Filter
        _numElements = numElements
        _ShowPaging = ShowPaging
        _GlossaryTypeID = GlossaryTypeID
        _ForceTitle = ForceTitle
        _KeyValue = KeyValue
        _Description = Description
        _StartItemID = StartItemID
        _ListType = ListType
        _ShowChar = ShowChar
        _igFilter = igFilter
        _cssHighlight = cssHighlight
        _ListFocus = ListFocus
        _wrdInternal = wrdInternal
        _wrdTabID = wrdTabID
        _wrdElementsID = wrdElementsID
        _wrdPortalID = wrdPortalID
        _AppendVars = AppendVars
        _CommonURL = CommonURL
        _iName = iName
        Validate()
    End Sub

    ''' <summary>
    ''' Returns the key as text, for example "42" for key 42. It is declared Shadows rather than
    ''' Overrides, so a call made through an Object-typed or base-typed reference does not reach
    ''' this member.
    ''' </summary>
    Public Shadows Function ToString() As String
        Return _IDglossaryList.ToString
    End Function


    ''' <summary>
    ''' Two instances are equal only when their runtime types are identical and their keys match; no
    ''' other field is compared. Two new objects that both hold key 0 are therefore equal, and an
    ''' instance of a derived type never equals a plain glossaryList.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        'Equals used to compare this instance to another
        If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
            Return False
        End If

        ' The cast cannot fail here, because the type check above has already established that obj
        ' is exactly this class.
        Return DirectCast(obj, glossaryList).IDglossaryList = IDglossaryList
    End Function

    ''' <summary>
    ''' Key property declared by the base class. It is hidden from property grids and from XML, so
    ''' serialized output carries the key only through IDglossaryList. Its setter is the single
    ''' change path for the key.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False), XmlIgnore()> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDglossaryList
        End Get
        Set(ByVal Value As Integer)
            ' An assignment equal to the current value returns at once without calling
            ' PropertyChange, so no event is raised and _IsDirty stays as it was.
            If Not Value = _IDglossaryList Then
                Dim cancel As Boolean = False
                ' The change is reported under the name "IDglossaryList", because the
                ' IDglossaryList setter forwards here and both names must produce the same
                ' notification.
                PropertyChange(Me, "IDglossaryList", Value, _IDglossaryList, cancel)
                ' cancel starts False, and the new value is stored only if it is still False
                ' after PropertyChange. Otherwise the field and _IsDirty stay as they were.
                If Not cancel Then
                    _IsDirty = True
                    _IDglossaryList = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Public, XML-visible form of the key. Its setter forwards to ID, so both names share one
    ''' change path. Example: setting IDglossaryList to 5 on an object that holds 3 raises
    ''' PropertyChange once and, unless the change is cancelled, stores 5 and marks the object
    ''' dirty.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute("The unique id assigned to the record"), XmlAttribute("IDglossaryList")> _
    Public Property IDglossaryList() As Integer
        Get
            Return _IDglossaryList
        End Get
        Set(ByVal Value As Integer)
            ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Like every setter that follows, this one uses the ID pattern: skip equal values, let
    ''' PropertyChange veto with the new and old value, then store, mark dirty and validate. The
    ''' editable bag declares this field with PropertyUserSpec, and FromPropertyBag reads it through
    ''' RawValue.ToInt32.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("CreatedByUsersID")> _
    Public Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _CreatedByUsersID Then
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

    ''' <summary>
    ''' Date equality compares the full value, time included. Assigning the same day with a
    ''' different time therefore counts as a change and goes through PropertyChange.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("CreatedDate")> _
    Public Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            If Not Value = _CreatedDate Then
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

    ''' <summary>
    ''' Example of the string comparison. If Title is "" and Nothing is assigned, Not (Nothing = "")
    ''' is False and the call does nothing. If Title is "A", assigning Nothing passes the check and,
    ''' unless cancelled, stores Nothing.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("Title")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            If Not Value = _Title Then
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

    ''' <summary>
    ''' FromPropertyBag reads this value with RawValue.ToInt32 rather than Value. It does the same
    ''' for CreatedByUsersID, GlossaryTypeID, StartItemID, wrdTabID, wrdElementsID and wrdPortalID.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("PortalID")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _PortalID Then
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

    ''' <summary>
    ''' FromPropertyBag reads it back from Value with an implicit conversion to Integer. A bag value
    ''' that cannot convert makes that call throw, and FromPropertyBag then returns False.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("Filter")> _
    Public Property Filter() As Integer
        Get
            Return _Filter
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _Filter Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Filter", Value, _Filter, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Filter = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain integer with no range rule. Validate accepts zero and negative values alike, and
    ''' ToDataSet writes them into an Int32 column unchanged.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("numElements")> _
    Public Property numElements() As Integer
        Get
            Return _numElements
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _numElements Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "numElements", Value, _numElements, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _numElements = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean setters also compare with =, so only a real flip from False to True, or back,
    ''' reaches PropertyChange.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("ShowPaging")> _
    Public Property ShowPaging() As Boolean
        Get
            Return _ShowPaging
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = _ShowPaging Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ShowPaging", Value, _ShowPaging, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ShowPaging = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreateDataset stores it in its own Int32 column and FromDataSet reads it back with CType. A
    ''' DBNull in that column makes FromDataSet fail and return False.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("GlossaryTypeID")> _
    Public Property GlossaryTypeID() As Integer
        Get
            Return _GlossaryTypeID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _GlossaryTypeID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "GlossaryTypeID", Value, _GlossaryTypeID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _GlossaryTypeID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A Boolean flag kept apart from Title. Both bag layouts declare it with a plain PropertySpec,
    ''' so its bag entry has no text-specific settings.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("ForceTitle")> _
    Public Property ForceTitle() As Boolean
        Get
            Return _ForceTitle
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = _ForceTitle Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ForceTitle", Value, _ForceTitle, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ForceTitle = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatePropertyBag gives this field a PropertyTextSpec and CreatePreviewBag a
    ''' PropertyRoleSpec, the same as the other six string fields.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("KeyValue")> _
    Public Property KeyValue() As String
        Get
            Return _KeyValue
        End Get
        Set(ByVal Value As String)
            If Not Value = _KeyValue Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "KeyValue", Value, _KeyValue, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _KeyValue = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreateDataset adds its column with no MaxLength, so text of any length survives the DataSet
    ''' round trip through ToDataSet and FromDataSet.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("Description")> _
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            If Not Value = _Description Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Description", Value, _Description, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Description = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read from bags through RawValue.ToInt32. The DataSet path casts its column with CType, like
    ''' every other integer.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("StartItemID")> _
    Public Property StartItemID() As Integer
        Get
            Return _StartItemID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _StartItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "StartItemID", Value, _StartItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _StartItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' An integer with no list of allowed values in this class. Any value passes Validate and is
    ''' stored as long as PropertyChange does not cancel it.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("ListType")> _
    Public Property ListType() As Integer
        Get
            Return _ListType
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _ListType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ListType", Value, _ListType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ListType = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared Integer, so the DataSet column, the bag spec and FromPropertyBag all treat it as a
    ''' number.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("ShowChar")> _
    Public Property ShowChar() As Integer
        Get
            Return _ShowChar
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _ShowChar Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ShowChar", Value, _ShowChar, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ShowChar = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Separate from Filter. Both are integers, each with its own column, bag entry and
    ''' change-notification name.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("igFilter")> _
    Public Property igFilter() As Integer
        Get
            Return _igFilter
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _igFilter Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "igFilter", Value, _igFilter, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _igFilter = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A string field with a text spec in the editable bag and a role spec in the preview bag. As
    ''' with Title, assigning Nothing to a field still holding "" is ignored.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("cssHighlight")> _
    Public Property cssHighlight() As String
        Get
            Return _cssHighlight
        End Get
        Set(ByVal Value As String)
            If Not Value = _cssHighlight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "cssHighlight", Value, _cssHighlight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _cssHighlight = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read back from bags through Value, unlike the ID-like fields that FromPropertyBag reads
    ''' through RawValue.ToInt32.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("ListFocus")> _
    Public Property ListFocus() As Integer
        Get
            Return _ListFocus
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _ListFocus Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ListFocus", Value, _ListFocus, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ListFocus = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored in a Boolean DataSet column. CType on a DBNull cell there throws, which makes
    ''' FromDataSet return False.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("wrdInternal")> _
    Public Property wrdInternal() As Boolean
        Get
            Return _wrdInternal
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = _wrdInternal Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "wrdInternal", Value, _wrdInternal, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _wrdInternal = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' One of the three wrd integer fields that FromPropertyBag reads through RawValue.ToInt32.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("wrdTabID")> _
    Public Property wrdTabID() As Integer
        Get
            Return _wrdTabID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _wrdTabID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "wrdTabID", Value, _wrdTabID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _wrdTabID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("wrdElementsID")> _
    Public Property wrdElementsID() As Integer
        Get
            Return _wrdElementsID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _wrdElementsID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "wrdElementsID", Value, _wrdElementsID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _wrdElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("wrdPortalID")> _
    Public Property wrdPortalID() As Integer
        Get
            Return _wrdPortalID
        End Get
        Set(ByVal Value As Integer)
            If Not Value = _wrdPortalID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "wrdPortalID", Value, _wrdPortalID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _wrdPortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A string field. Both bag layouts treat it the same way as the other string fields: a text
    ''' spec for editing and a role spec for preview.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("AppendVars")> _
    Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            If Not Value = _AppendVars Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _AppendVars = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Its DataSet column has no MaxLength, so the only length argument applied to it is the one
    ''' passed to its PropertyTextSpec.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("CommonURL")> _
    Public Property CommonURL() As String
        Get
            Return _CommonURL
        End Get
        Set(ByVal Value As String)
            If Not Value = _CommonURL Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "CommonURL", Value, _CommonURL, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _CommonURL = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last in every field list here: constructor, Fill, schema, both bag layouts and
    ''' LoadProperties. FromDataSet passes Fill's 25 arguments by position, so the order in Fill and
    ''' in that call must stay identical.
    ''' </summary>
    <System.ComponentModel.DescriptionAttribute(""), XmlAttribute("iName")> _
    Public Property iName() As String
        Get
            Return _iName
        End Get
        Set(ByVal Value As String)
            If Not Value = _iName Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iName", Value, _iName, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _iName = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    '***********************************************************
    '**                         dataSet Methods
    '***********************************************************

    Public Function ToDataSet(Optional ByRef objglossaryList As glossaryList() = Nothing) As System.Data.DataSet
        ' Builds a fresh one-table DataSet through CreateDataset and adds rows. With no array, it
        ' adds one row from this object's fields; with an array, it adds one row per element, read
        ' through its public properties, and ignores this object's own fields. An empty array
        ' yields the table with no rows. Because IDglossaryList is the primary key, two elements
        ' with the same key make Rows.Add throw, and the method then reports the error and returns
        ' Nothing instead of a partial DataSet.
        Try
            Dim dsglossaryList As System.Data.DataSet

            ' CreateDataset handles its own errors and returns False on failure. In that case the
            ' body is skipped and the method ends at the final Return Nothing.
            If CreateDataset(dsglossaryList) Then

                Dim drNew As System.Data.DataRow

                ' With no array passed, the row comes from this instance's backing fields. Values
                ' written directly by Fill, FromDataSet or FromPropertyBag are included even
                ' though they never went through the setters.
                If objglossaryList Is Nothing Then
                    drNew = dsglossaryList.Tables("glossaryList").NewRow()
                    drNew("IDglossaryList") = _IDglossaryList
                    drNew("CreatedByUsersID") = _CreatedByUsersID
                    drNew("CreatedDate") = _CreatedDate
                    drNew("Title") = _Title
                    drNew("PortalID") = _PortalID
                    drNew("Filter") = _Filter
                    drNew("numElements") = _numElements
                    drNew("ShowPaging") = _ShowPaging
                    drNew("GlossaryTypeID") = _GlossaryTypeID
                    drNew("ForceTitle") = _ForceTitle
                    drNew("KeyValue") = _KeyValue
                    drNew("Description") = _Description
                    drNew("StartItemID") = _StartItemID
                    drNew("ListType") = _ListType
                    drNew("ShowChar") = _ShowChar
                    drNew("igFilter") = _igFilter
                    drNew("cssHighlight") = _cssHighlight
                    drNew("ListFocus") = _ListFocus
                    drNew("wrdInternal") = _wrdInternal
                    drNew("wrdTabID") = _wrdTabID
                    drNew("wrdElementsID") = _wrdElementsID
                    drNew("wrdPortalID") = _wrdPortalID
                    drNew("AppendVars") = _AppendVars
                    drNew("CommonURL") = _CommonURL
                    drNew("iName") = _iName


                    ' NewRow only builds a detached row with the table's schema. The row joins the
                    ' table, and the primary-key check runs, only at this Add.
                    dsglossaryList.Tables("glossaryList").Rows.Add(drNew)

                Else
                    ' Each element is read through its properties, using ID for the key column; ID
                    ' returns the same field as IDglossaryList. A Nothing element throws on the
                    ' first property read and sends control to the Catch.
                    For Each objglossaryList_Loopitem As glossaryList In objglossaryList

                        drNew = dsglossaryList.Tables("glossaryList").NewRow()
                        drNew("IDglossaryList") = objglossaryList_Loopitem.ID
                        drNew("CreatedByUsersID") = objglossaryList_Loopitem.CreatedByUsersID
                        drNew("CreatedDate") = objglossaryList_Loopitem.CreatedDate
                        drNew("Title") = objglossaryList_Loopitem.Title
                        drNew("PortalID") = objglossaryList_Loopitem.PortalID
                        drNew("Filter") = objglossaryList_Loopitem.Filter
                        drNew("numElements") = objglossaryList_Loopitem.numElements
                        drNew("ShowPaging") = objglossaryList_Loopitem.ShowPaging
                        drNew("GlossaryTypeID") = objglossaryList_Loopitem.GlossaryTypeID
                        drNew("ForceTitle") = objglossaryList_Loopitem.ForceTitle
                        drNew("KeyValue") = objglossaryList_Loopitem.KeyValue
                        drNew("Description") = objglossaryList_Loopitem.Description
                        drNew("StartItemID") = objglossaryList_Loopitem.StartItemID
                        drNew("ListType") = objglossaryList_Loopitem.ListType
                        drNew("ShowChar") = objglossaryList_Loopitem.ShowChar
                        drNew("igFilter") = objglossaryList_Loopitem.igFilter
                        drNew("cssHighlight") = objglossaryList_Loopitem.cssHighlight
                        drNew("ListFocus") = objglossaryList_Loopitem.ListFocus
                        drNew("wrdInternal") = objglossaryList_Loopitem.wrdInternal
                        drNew("wrdTabID") = objglossaryList_Loopitem.wrdTabID
                        drNew("wrdElementsID") = objglossaryList_Loopitem.wrdElementsID
                        drNew("wrdPortalID") = objglossaryList_Loopitem.wrdPortalID
                        drNew("AppendVars") = objglossaryList_Loopitem.AppendVars
                        drNew("CommonURL") = objglossaryList_Loopitem.CommonURL
                        drNew("iName") = objglossaryList_Loopitem.iName

                        dsglossaryList.Tables("glossaryList").Rows.Add(drNew)
                    Next
                End If
                ' Reached only when CreateDataset succeeded and every row was added without a
                ' constraint or cast failure.
                Return dsglossaryList

            End If
        Catch excep As Exception
            ' The error pattern shared by every conversion method here: with ThrowErrors set, the
            ' exception goes to RaiseError; otherwise ExceptionManager.Publish records it. If
            ' control returns from either call, the method falls through to its failure value.
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
        End Try
        ' The failure value, returned both when CreateDataset fails and when an exception was
        ' caught.
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the rows of table TableIndex, either into this instance or, when an array variable is
    ''' passed, into a new array that it allocates. The array path replaces whatever the caller's
    ''' variable held, because the parameter is ByRef and ReDim builds a new array sized to the row
    ''' count. Returns True on success, and False for a Nothing DataSet, an empty table or any
    ''' exception.
    ''' </summary>
    Public Function FromDataSet(ByRef dsglossaryList As System.Data.DataSet, Optional ByRef objglossaryList As glossaryList() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

        ' A Nothing DataSet returns False before any field or array is touched. Unlike an empty
        ' table, it leaves the caller's array variable as it was.
        If dsglossaryList Is Nothing Then Return False

        Dim retValue As Boolean = True

        Try

            ' The DataView has no sort or filter, so rows come back in table order. An
            ' out-of-range TableIndex throws, and the Catch below handles it.
            Dim dvglossaryList As New System.Data.DataView(dsglossaryList.Tables(TableIndex))
            If dvglossaryList.Count > 0 Then
                Dim drRow As System.Data.DataRowView
                Dim i As Integer = 0

                ' check if val is nothing - no params passed in by user
                If objglossaryList Is Nothing Then 'no params were passed in
                    ' Only row 0 is used; further rows are ignored in this mode. Fields are
                    ' written directly, with no PropertyChange, no _IsDirty and no Validate. Each
                    ' CType throws on a DBNull cell, leaving the fields before it already
                    ' overwritten and those after it unchanged, and the method returns False.
                    drRow = dvglossaryList.Item(0)
                    _IDglossaryList = CType(drRow("IDglossaryList"), Integer)
                    _CreatedByUsersID = CType(drRow("CreatedByUsersID"), Integer)
                    _CreatedDate = CType(drRow("CreatedDate"), Date)
                    _Title = CType(drRow("Title"), String)
                    _PortalID = CType(drRow("PortalID"), Integer)
                    _Filter = CType(drRow("Filter"), Integer)
                    _numElements = CType(drRow("numElements"), Integer)
                    _ShowPaging = CType(drRow("ShowPaging"), Boolean)
                    _GlossaryTypeID = CType(drRow("GlossaryTypeID"), Integer)
                    _ForceTitle = CType(drRow("ForceTitle"), Boolean)
                    _KeyValue = CType(drRow("KeyValue"), String)
                    _Description = CType(drRow("Description"), String)
                    _StartItemID = CType(drRow("StartItemID"), Integer)
                    _ListType = CType(drRow("ListType"), Integer)
                    _ShowChar = CType(drRow("ShowChar"), Integer)
                    _igFilter = CType(drRow("igFilter"), Integer)
                    _cssHighlight = CType(drRow("cssHighlight"), String)
                    _ListFocus = CType(drRow("ListFocus"), Integer)
                    _wrdInternal = CType(drRow("wrdInternal"), Boolean)
                    _wrdTabID = CType(drRow("wrdTabID"), Integer)
                    _wrdElementsID = CType(drRow("wrdElementsID"), Integer)
                    _wrdPortalID = CType(drRow("wrdPortalID"), Integer)
                    _AppendVars = CType(drRow("AppendVars"), String)
                    _CommonURL = CType(drRow("CommonURL"), String)
                    _iName = CType(drRow("iName"), String)

                Else 'need to fill an array of objects
                    ' Example: a table with 3 rows gives ReDim an upper bound of 2, which is three
                    ' slots, filled in view order as i runs 0, 1, 2.
                    ReDim objglossaryList(dvglossaryList.Count - 1)
                    Dim drViewRow As System.Data.DataRowView
                    For Each drViewRow In dvglossaryList
                        ' Each element is a new object built with the parameterless constructor,
                        ' so this instance's Cache is not passed on. Fill then populates and
                        ' validates the element.
                        objglossaryList(i) = New glossaryList
                        objglossaryList(i).Fill(CType(drViewRow("IDglossaryList"), Integer), CType(drViewRow("CreatedByUsersID"), Integer), CType(drViewRow("CreatedDate"), Date), CType(drViewRow("Title"), String), CType(drViewRow("PortalID"), Integer), CType(drViewRow("Filter"), Integer), CType(drViewRow("numElements"), Integer), CType(drViewRow("ShowPaging"), Boolean), CType(drViewRow("GlossaryTypeID"), Integer), CType(drViewRow("ForceTitle"), Boolean), CType(drViewRow("KeyValue"), String), CType(drViewRow("Description"), String), CType(drViewRow("StartItemID"), Integer), CType(drViewRow("ListType"), Integer), CType(drViewRow("ShowChar"), Integer), CType(drViewRow("igFilter"), Integer), CType(drViewRow("cssHighlight"), String), CType(drViewRow("ListFocus"), Integer), CType(drViewRow("wrdInternal"), Boolean), CType(drViewRow("wrdTabID"), Integer), CType(drViewRow("wrdElementsID"), Integer), CType(drViewRow("wrdPortalID"), Integer), CType(drViewRow("AppendVars"), String), CType(drViewRow("CommonURL"), String), CType(drViewRow("iName"), String))

                        i += 1
                    Next
                End If

            Else
                ' An empty table clears the caller's array variable and reports False. A False
                ' result with a Nothing array can therefore mean there were no rows, not
                ' necessarily an error.
                objglossaryList = Nothing
                retValue = False
            End If

        Catch excep As System.Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            ' An exception in the array path leaves a partly filled array. Slots before the
            ' failing row hold filled objects, the failing slot holds an unfilled new object, and
            ' later slots stay Nothing.
            retValue = False
        End Try

        Return retValue

    End Function

    ''' <summary>
    ''' Builds a new DataSet holding one table named glossaryList, with 25 typed columns, one per
    ''' field, and makes IDglossaryList its only primary-key column. The result goes out through the
    ''' ByRef parameter, which is replaced even if the caller passed a DataSet in. The return value
    ''' only reports whether construction succeeded.
    ''' </summary>
    Public Function CreateDataset(ByRef dsglossaryList As System.Data.DataSet) As Boolean
        Dim retValue As Boolean = True

        Try

            dsglossaryList = New System.Data.DataSet

            ' Local vars
            Dim dctColumn As System.Data.DataColumn
            ' A one-element array, because DataTable.PrimaryKey takes an array of columns even for
            ' a single key.
            Dim primaryKeyColumns(0) As System.Data.DataColumn

            Dim dtTable As System.Data.DataTable = dsglossaryList.Tables.Add("glossaryList")

            ' Only the key column's reference is kept, for the primary key set below; the other
            ' Add calls discard theirs.
            dctColumn = dtTable.Columns.Add("IDglossaryList", Type.GetType("System.Int32"))
            dtTable.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
            ' The column names here must exactly match the string indexers in ToDataSet,
            ' FromDataSet, ToPropertyBag, ToPreviewBag and ToPreviewBags. A mismatch shows up as
            ' an exception at run time, not at compile time.
            dtTable.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
            dtTable.Columns.Add("Title", Type.GetType("System.String"))
            dtTable.Columns.Add("PortalID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("Filter", Type.GetType("System.Int32"))
            dtTable.Columns.Add("numElements", Type.GetType("System.Int32"))
            dtTable.Columns.Add("ShowPaging", Type.GetType("System.Boolean"))
            dtTable.Columns.Add("GlossaryTypeID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("ForceTitle", Type.GetType("System.Boolean"))
            dtTable.Columns.Add("KeyValue", Type.GetType("System.String"))
            dtTable.Columns.Add("Description", Type.GetType("System.String"))
            dtTable.Columns.Add("StartItemID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("ListType", Type.GetType("System.Int32"))
            dtTable.Columns.Add("ShowChar", Type.GetType("System.Int32"))
            dtTable.Columns.Add("igFilter", Type.GetType("System.Int32"))
            dtTable.Columns.Add("cssHighlight", Type.GetType("System.String"))
            dtTable.Columns.Add("ListFocus", Type.GetType("System.Int32"))
            dtTable.Columns.Add("wrdInternal", Type.GetType("System.Boolean"))
            dtTable.Columns.Add("wrdTabID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("wrdElementsID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("wrdPortalID", Type.GetType("System.Int32"))
            dtTable.Columns.Add("AppendVars", Type.GetType("System.String"))
            dtTable.Columns.Add("CommonURL", Type.GetType("System.String"))
            dtTable.Columns.Add("iName", Type.GetType("System.String"))

            primaryKeyColumns(0) = dctColumn
            ' Setting the key makes the column unique and non-null, and that is what rejects
            ' duplicate keys when rows are added.
            dtTable.PrimaryKey = primaryKeyColumns

        Catch excep As Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            ' On failure, the ByRef DataSet may already hold a partly built table. ToDataSet
            ' checks this return value and does not use that DataSet when it is False.
            retValue = False
        End Try

        Return retValue
    End Function

    '***********************************************************
    '**                         PropertyBag Methods
    '***********************************************************

    Public Function ToPropertyBag(Optional ByRef objglossaryList As glossaryList = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' Builds an editable bag through CreatePropertyBag and sets each of its 25 properties. The
        ' values come from this instance's fields, or from objglossaryList's properties when one
        ' is passed. The function name doubles as the result variable: CreatePropertyBag receives
        ' it ByRef and assigns the new bag to it. Returns Nothing when the bag cannot be built or
        ' any step throws.
        Try

            ' CreatePropertyBag returns the same bag it stored in ToPropertyBag, or Nothing after
            ' its own error handling, so this single check covers both outcomes.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            ' Passing another object only reads its values; this instance's fields stay untouched.
            If objglossaryList Is Nothing Then

                ToPropertyBag.Properties("IDglossaryList").InitializeValues(_IDglossaryList)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                ToPropertyBag.Properties("Title").InitializeValues(_Title)
                ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                ToPropertyBag.Properties("Filter").InitializeValues(_Filter)
                ToPropertyBag.Properties("numElements").InitializeValues(_numElements)
                ToPropertyBag.Properties("ShowPaging").InitializeValues(_ShowPaging)
                ToPropertyBag.Properties("GlossaryTypeID").InitializeValues(_GlossaryTypeID)
                ToPropertyBag.Properties("ForceTitle").InitializeValues(_ForceTitle)
                ToPropertyBag.Properties("KeyValue").InitializeValues(_KeyValue)
                ToPropertyBag.Properties("Description").InitializeValues(_Description)
                ToPropertyBag.Properties("StartItemID").InitializeValues(_StartItemID)
                ToPropertyBag.Properties("ListType").InitializeValues(_ListType)
                ToPropertyBag.Properties("ShowChar").InitializeValues(_ShowChar)
                ToPropertyBag.Properties("igFilter").InitializeValues(_igFilter)
                ToPropertyBag.Properties("cssHighlight").InitializeValues(_cssHighlight)
                ToPropertyBag.Properties("ListFocus").InitializeValues(_ListFocus)
                ToPropertyBag.Properties("wrdInternal").InitializeValues(_wrdInternal)
                ToPropertyBag.Properties("wrdTabID").InitializeValues(_wrdTabID)
                ToPropertyBag.Properties("wrdElementsID").InitializeValues(_wrdElementsID)
                ToPropertyBag.Properties("wrdPortalID").InitializeValues(_wrdPortalID)
                ToPropertyBag.Properties("AppendVars").InitializeValues(_AppendVars)
                ToPropertyBag.Properties("CommonURL").InitializeValues(_CommonURL)
                ToPropertyBag.Properties("iName").InitializeValues(_iName)

            Else
                ToPropertyBag.Properties("IDglossaryList").InitializeValues(objglossaryList.IDglossaryList)
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objglossaryList.CreatedByUsersID)
                ToPropertyBag.Properties("CreatedDate").InitializeValues(objglossaryList.CreatedDate)
                ToPropertyBag.Properties("Title").InitializeValues(objglossaryList.Title)
                ToPropertyBag.Properties("PortalID").InitializeValues(objglossaryList.PortalID)
                ToPropertyBag.Properties("Filter").InitializeValues(objglossaryList.Filter)
                ToPropertyBag.Properties("numElements").InitializeValues(objglossaryList.numElements)
                ToPropertyBag.Properties("ShowPaging").InitializeValues(objglossaryList.ShowPaging)
                ToPropertyBag.Properties("GlossaryTypeID").InitializeValues(objglossaryList.GlossaryTypeID)
                ToPropertyBag.Properties("ForceTitle").InitializeValues(objglossaryList.ForceTitle)
                ToPropertyBag.Properties("KeyValue").InitializeValues(objglossaryList.KeyValue)
                ToPropertyBag.Properties("Description").InitializeValues(objglossaryList.Description)
                ToPropertyBag.Properties("StartItemID").InitializeValues(objglossaryList.StartItemID)
                ToPropertyBag.Properties("ListType").InitializeValues(objglossaryList.ListType)
                ToPropertyBag.Properties("ShowChar").InitializeValues(objglossaryList.ShowChar)
                ToPropertyBag.Properties("igFilter").InitializeValues(objglossaryList.igFilter)
                ToPropertyBag.Properties("cssHighlight").InitializeValues(objglossaryList.cssHighlight)
                ToPropertyBag.Properties("ListFocus").InitializeValues(objglossaryList.ListFocus)
                ToPropertyBag.Properties("wrdInternal").InitializeValues(objglossaryList.wrdInternal)
                ToPropertyBag.Properties("wrdTabID").InitializeValues(objglossaryList.wrdTabID)
                ToPropertyBag.Properties("wrdElementsID").InitializeValues(objglossaryList.wrdElementsID)
                ToPropertyBag.Properties("wrdPortalID").InitializeValues(objglossaryList.wrdPortalID)
                ToPropertyBag.Properties("AppendVars").InitializeValues(objglossaryList.AppendVars)
                ToPropertyBag.Properties("CommonURL").InitializeValues(objglossaryList.CommonURL)
                ToPropertyBag.Properties("iName").InitializeValues(objglossaryList.iName)

            End If
        Catch excep As Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            ' A bag half filled before the exception is discarded rather than returned.
            ToPropertyBag = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills an editable bag from the row at RowIndex of table TableIndex, passing raw cell values,
    ''' DBNull included, to InitializeValues without conversion. If RowIndex is past the last row,
    ''' the bag is still returned, with its specs defined but no values set. For example, RowIndex 3
    ''' on a three-row table fails the Count &gt; RowIndex test.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsglossaryList As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' With no DataSet, the caller still gets a bag with the standard layout. It is built
        ' without the DefaultProperty and DisplayProperty arguments, so its default property is
        ' IDglossaryList.
        If dsglossaryList Is Nothing Then Return CreatePropertyBag(ToPropertyBag)

        Dim retValue As Boolean = True

        Try

            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim dvglossaryList As New System.Data.DataView(dsglossaryList.Tables(TableIndex))
            If dvglossaryList.Count > RowIndex Then
                Dim drRow As System.Data.DataRowView
                drRow = dvglossaryList.Item(RowIndex)
                ' Values go in as the row's Object cells. When the DataSet came from
                ' CreateDataset, the bag receives the Int32, DateTime, String and Boolean types of
                ' that schema.
                ToPropertyBag.Properties("IDglossaryList").InitializeValues(drRow("IDglossaryList"))
                ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drRow("CreatedByUsersID"))
                ToPropertyBag.Properties("CreatedDate").InitializeValues(drRow("CreatedDate"))
                ToPropertyBag.Properties("Title").InitializeValues(drRow("Title"))
                ToPropertyBag.Properties("PortalID").InitializeValues(drRow("PortalID"))
                ToPropertyBag.Properties("Filter").InitializeValues(drRow("Filter"))
                ToPropertyBag.Properties("numElements").InitializeValues(drRow("numElements"))
                ToPropertyBag.Properties("ShowPaging").InitializeValues(drRow("ShowPaging"))
                ToPropertyBag.Properties("GlossaryTypeID").InitializeValues(drRow("GlossaryTypeID"))
                ToPropertyBag.Properties("ForceTitle").InitializeValues(drRow("ForceTitle"))
                ToPropertyBag.Properties("KeyValue").InitializeValues(drRow("KeyValue"))
                ToPropertyBag.Properties("Description").InitializeValues(drRow("Description"))
                ToPropertyBag.Properties("StartItemID").InitializeValues(drRow("StartItemID"))
                ToPropertyBag.Properties("ListType").InitializeValues(drRow("ListType"))
                ToPropertyBag.Properties("ShowChar").InitializeValues(drRow("ShowChar"))
                ToPropertyBag.Properties("igFilter").InitializeValues(drRow("igFilter"))
                ToPropertyBag.Properties("cssHighlight").InitializeValues(drRow("cssHighlight"))
                ToPropertyBag.Properties("ListFocus").InitializeValues(drRow("ListFocus"))
                ToPropertyBag.Properties("wrdInternal").InitializeValues(drRow("wrdInternal"))
                ToPropertyBag.Properties("wrdTabID").InitializeValues(drRow("wrdTabID"))
                ToPropertyBag.Properties("wrdElementsID").InitializeValues(drRow("wrdElementsID"))
                ToPropertyBag.Properties("wrdPortalID").InitializeValues(drRow("wrdPortalID"))
                ToPropertyBag.Properties("AppendVars").InitializeValues(drRow("AppendVars"))
                ToPropertyBag.Properties("CommonURL").InitializeValues(drRow("CommonURL"))
                ToPropertyBag.Properties("iName").InitializeValues(drRow("iName"))
            End If

        Catch excep As System.Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            ToPropertyBag = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses the same row lookup as the DataSet overload of ToPropertyBag, but takes its layout from
    ''' CreatePreviewBag with IsReadOnly True. The bag is therefore marked read-only, and its string
    ''' fields use role specs instead of text specs.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsglossaryList As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        If dsglossaryList Is Nothing Then Return CreatePropertyBag(ToPreviewBag)

        Dim retValue As Boolean = True

        Try

            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

            Dim dvglossaryList As New System.Data.DataView(dsglossaryList.Tables(TableIndex))
            ' A RowIndex past the end returns the read-only layout with no values set, rather than
            ' Nothing.
            If dvglossaryList.Count > RowIndex Then
                Dim drRow As System.Data.DataRowView
                drRow = dvglossaryList.Item(RowIndex)
                ToPreviewBag.Properties("IDglossaryList").InitializeValues(drRow("IDglossaryList"))
                ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drRow("CreatedByUsersID"))
                ToPreviewBag.Properties("CreatedDate").InitializeValues(drRow("CreatedDate"))
                ToPreviewBag.Properties("Title").InitializeValues(drRow("Title"))
                ToPreviewBag.Properties("PortalID").InitializeValues(drRow("PortalID"))
                ToPreviewBag.Properties("Filter").InitializeValues(drRow("Filter"))
                ToPreviewBag.Properties("numElements").InitializeValues(drRow("numElements"))
                ToPreviewBag.Properties("ShowPaging").InitializeValues(drRow("ShowPaging"))
                ToPreviewBag.Properties("GlossaryTypeID").InitializeValues(drRow("GlossaryTypeID"))
                ToPreviewBag.Properties("ForceTitle").InitializeValues(drRow("ForceTitle"))
                ToPreviewBag.Properties("KeyValue").InitializeValues(drRow("KeyValue"))
                ToPreviewBag.Properties("Description").InitializeValues(drRow("Description"))
                ToPreviewBag.Properties("StartItemID").InitializeValues(drRow("StartItemID"))
                ToPreviewBag.Properties("ListType").InitializeValues(drRow("ListType"))
                ToPreviewBag.Properties("ShowChar").InitializeValues(drRow("ShowChar"))
                ToPreviewBag.Properties("igFilter").InitializeValues(drRow("igFilter"))
                ToPreviewBag.Properties("cssHighlight").InitializeValues(drRow("cssHighlight"))
                ToPreviewBag.Properties("ListFocus").InitializeValues(drRow("ListFocus"))
                ToPreviewBag.Properties("wrdInternal").InitializeValues(drRow("wrdInternal"))
                ToPreviewBag.Properties("wrdTabID").InitializeValues(drRow("wrdTabID"))
                ToPreviewBag.Properties("wrdElementsID").InitializeValues(drRow("wrdElementsID"))
                ToPreviewBag.Properties("wrdPortalID").InitializeValues(drRow("wrdPortalID"))
                ToPreviewBag.Properties("AppendVars").InitializeValues(drRow("AppendVars"))
                ToPreviewBag.Properties("CommonURL").InitializeValues(drRow("CommonURL"))
                ToPreviewBag.Properties("iName").InitializeValues(drRow("iName"))
            End If

        Catch excep As System.Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            ToPreviewBag = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds one read-only preview bag per row of table TableIndex and returns the bags as the
    ''' keys of a Hashtable. Each bag's value is the matching aHash entry when aHash holds the row's
    ''' key as a string; otherwise it is the row's Title. A Nothing DataSet returns an empty
    ''' Hashtable, an exception returns a new empty one, and a failed CreatePreviewBag partway
    ''' through returns Nothing.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsglossaryList As System.Data.DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As System.Collections.Hashtable

        Dim ht As New System.Collections.Hashtable

        If dsglossaryList Is Nothing Then Return ht

        Try
            Dim dvglossaryList As New System.Data.DataView(dsglossaryList.Tables(TableIndex))
            Dim rtnBag As beldaVan.Core.Support.PropertyBag
            ' Rows are visited in table order because the DataView has no sort, but a Hashtable
            ' does not keep insertion order, so callers see the bags in no fixed order.
            For Each drRow As System.Data.DataRowView In dvglossaryList
                ' rtnBag is passed ByRef and replaced on each pass, so every row gets its own bag
                ' object as its Hashtable key.
                If CreatePreviewBag(rtnBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                rtnBag.Properties("IDglossaryList").InitializeValues(drRow("IDglossaryList"))
                rtnBag.Properties("CreatedByUsersID").InitializeValues(drRow("CreatedByUsersID"))
                rtnBag.Properties("CreatedDate").InitializeValues(drRow("CreatedDate"))
                rtnBag.Properties("Title").InitializeValues(drRow("Title"))
                rtnBag.Properties("PortalID").InitializeValues(drRow("PortalID"))
                rtnBag.Properties("Filter").InitializeValues(drRow("Filter"))
                rtnBag.Properties("numElements").InitializeValues(drRow("numElements"))
                rtnBag.Properties("ShowPaging").InitializeValues(drRow("ShowPaging"))
                rtnBag.Properties("GlossaryTypeID").InitializeValues(drRow("GlossaryTypeID"))
                rtnBag.Properties("ForceTitle").InitializeValues(drRow("ForceTitle"))
                rtnBag.Properties("KeyValue").InitializeValues(drRow("KeyValue"))
                rtnBag.Properties("Description").InitializeValues(drRow("Description"))
                rtnBag.Properties("StartItemID").InitializeValues(drRow("StartItemID"))
                rtnBag.Properties("ListType").InitializeValues(drRow("ListType"))
                rtnBag.Properties("ShowChar").InitializeValues(drRow("ShowChar"))
                rtnBag.Properties("igFilter").InitializeValues(drRow("igFilter"))
                rtnBag.Properties("cssHighlight").InitializeValues(drRow("cssHighlight"))
                rtnBag.Properties("ListFocus").InitializeValues(drRow("ListFocus"))
                rtnBag.Properties("wrdInternal").InitializeValues(drRow("wrdInternal"))
                rtnBag.Properties("wrdTabID").InitializeValues(drRow("wrdTabID"))
                rtnBag.Properties("wrdElementsID").InitializeValues(drRow("wrdElementsID"))
                rtnBag.Properties("wrdPortalID").InitializeValues(drRow("wrdPortalID"))
                rtnBag.Properties("AppendVars").InitializeValues(drRow("AppendVars"))
                rtnBag.Properties("CommonURL").InitializeValues(drRow("CommonURL"))
                rtnBag.Properties("iName").InitializeValues(drRow("iName"))
                ' Example: for a row whose key is 12, aHash is checked for the key "12". If that
                ' key is present, its entry's value becomes the Hashtable value; otherwise the
                ' row's Title does. AndAlso keeps a Nothing aHash from being dereferenced.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drRow("IDglossaryList"))) Then
                    ht.Add(rtnBag, aHash.Items(CStr(drRow("IDglossaryList"))).value)
                Else
                    ht.Add(rtnBag, drRow("Title"))
                End If
            Next drRow
        Catch excep As System.Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            ' Entries added before the failure are dropped, so the caller gets an empty Hashtable
            ' instead of a partial one.
            ht = New System.Collections.Hashtable
        End Try
        Return ht
    End Function

    ''' <summary>
    ''' Copies the 25 bag values either into this instance or into objglossaryList. Into this
    ''' instance, fields are written directly, without PropertyChange, _IsDirty or Validate. Into
    ''' another object, each value goes through its public setter, so every changed value can be
    ''' vetoed, marks that object dirty and revalidates it. Returns False for a Nothing bag or any
    ''' exception.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbglossaryList As beldaVan.Core.Support.PropertyBag, Optional ByRef objglossaryList As glossaryList = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        If pbglossaryList Is Nothing Then Return False
        Dim retValue As Boolean = True

        Try
            ' With CreateIfNothing set and no object passed, a new object is created and handed
            ' back through the ByRef parameter. The values land in that object, and this instance
            ' stays unchanged.
            If CreateIfNothing And objglossaryList Is Nothing Then objglossaryList = New glossaryList
            If objglossaryList Is Nothing Then
                ' Seven integer fields are read through RawValue.ToInt32, and the rest from Value
                ' with an implicit conversion. A value that cannot convert throws, leaving the
                ' earlier fields already assigned, and the method returns False.
                _IDglossaryList = pbglossaryList.Properties("IDglossaryList").Value
                _CreatedByUsersID = pbglossaryList.Properties("CreatedByUsersID").RawValue.ToInt32
                _CreatedDate = pbglossaryList.Properties("CreatedDate").Value
                _Title = pbglossaryList.Properties("Title").Value
                _PortalID = pbglossaryList.Properties("PortalID").RawValue.ToInt32
                _Filter = pbglossaryList.Properties("Filter").Value
                _numElements = pbglossaryList.Properties("numElements").Value
                _ShowPaging = pbglossaryList.Properties("ShowPaging").Value
                _GlossaryTypeID = pbglossaryList.Properties("GlossaryTypeID").RawValue.ToInt32
                _ForceTitle = pbglossaryList.Properties("ForceTitle").Value
                _KeyValue = pbglossaryList.Properties("KeyValue").Value
                _Description = pbglossaryList.Properties("Description").Value
                _StartItemID = pbglossaryList.Properties("StartItemID").RawValue.ToInt32
                _ListType = pbglossaryList.Properties("ListType").Value
                _ShowChar = pbglossaryList.Properties("ShowChar").Value
                _igFilter = pbglossaryList.Properties("igFilter").Value
                _cssHighlight = pbglossaryList.Properties("cssHighlight").Value
                _ListFocus = pbglossaryList.Properties("ListFocus").Value
                _wrdInternal = pbglossaryList.Properties("wrdInternal").Value
                _wrdTabID = pbglossaryList.Properties("wrdTabID").RawValue.ToInt32
                _wrdElementsID = pbglossaryList.Properties("wrdElementsID").RawValue.ToInt32
                _wrdPortalID = pbglossaryList.Properties("wrdPortalID").RawValue.ToInt32
                _AppendVars = pbglossaryList.Properties("AppendVars").Value
                _CommonURL = pbglossaryList.Properties("CommonURL").Value
                _iName = pbglossaryList.Properties("iName").Value
            Else
                ' Setting IDglossaryList routes through ID, so a changed key raises PropertyChange
                ' under that name. If a handler cancels it, the object keeps its old key while the
                ' remaining fields are still copied.
                objglossaryList.IDglossaryList = pbglossaryList.Properties("IDglossaryList").Value
                objglossaryList.CreatedByUsersID = pbglossaryList.Properties("CreatedByUsersID").RawValue.ToInt32
                objglossaryList.CreatedDate = pbglossaryList.Properties("CreatedDate").Value
                objglossaryList.Title = pbglossaryList.Properties("Title").Value
                objglossaryList.PortalID = pbglossaryList.Properties("PortalID").RawValue.ToInt32
                objglossaryList.Filter = pbglossaryList.Properties("Filter").Value
                objglossaryList.numElements = pbglossaryList.Properties("numElements").Value
                objglossaryList.ShowPaging = pbglossaryList.Properties("ShowPaging").Value
                objglossaryList.GlossaryTypeID = pbglossaryList.Properties("GlossaryTypeID").RawValue.ToInt32
                objglossaryList.ForceTitle = pbglossaryList.Properties("ForceTitle").Value
                objglossaryList.KeyValue = pbglossaryList.Properties("KeyValue").Value
                objglossaryList.Description = pbglossaryList.Properties("Description").Value
                objglossaryList.StartItemID = pbglossaryList.Properties("StartItemID").RawValue.ToInt32
                objglossaryList.ListType = pbglossaryList.Properties("ListType").Value
                objglossaryList.ShowChar = pbglossaryList.Properties("ShowChar").Value
                objglossaryList.igFilter = pbglossaryList.Properties("igFilter").Value
                objglossaryList.cssHighlight = pbglossaryList.Properties("cssHighlight").Value
                objglossaryList.ListFocus = pbglossaryList.Properties("ListFocus").Value
                objglossaryList.wrdInternal = pbglossaryList.Properties("wrdInternal").Value
                objglossaryList.wrdTabID = pbglossaryList.Properties("wrdTabID").RawValue.ToInt32
                objglossaryList.wrdElementsID = pbglossaryList.Properties("wrdElementsID").RawValue.ToInt32
                objglossaryList.wrdPortalID = pbglossaryList.Properties("wrdPortalID").RawValue.ToInt32
                objglossaryList.AppendVars = pbglossaryList.Properties("AppendVars").Value
                objglossaryList.CommonURL = pbglossaryList.Properties("CommonURL").Value
                objglossaryList.iName = pbglossaryList.Properties("iName").Value
            End If
        Catch excep As Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            retValue = False
        End Try

        Return retValue

    End Function

    ''' <summary>
    ''' Builds the editable layout: a new PropertyBag with one spec per field, each titled,
    ''' categorised and described from the matching entry in Properties, which LoadProperties fills.
    ''' The key spec is read-only, CreatedByUsersID uses PropertyUserSpec, the seven string fields
    ''' use PropertyTextSpec, and the rest use a plain PropertySpec. The bag is both stored in the
    ''' ByRef argument and returned; on error, both are Nothing.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pspec As beldaVan.Core.Support.PropertySpec

            ' Each spec takes its label text from the Properties entry of the same name. That is
            ' why the names here, in LoadProperties and in the DataSet columns are kept identical.
            pspec = New beldaVan.Core.Support.PropertySpec("IDglossaryList", Properties("IDglossaryList").Title, GetType(System.Int32), Properties("IDglossaryList").Category, Properties("IDglossaryList").Description)

            ' Only the key spec is flagged read-only here; the other specs keep the default of
            ' their spec class.
            pspec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' A Nothing DefaultProperty selects IDglossaryList. DisplayProperty is copied exactly
            ' as given, Nothing included.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDglossaryList"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

            pbBag.Properties.Add(pspec)

            ' Text specs take two extra arguments after the description: an empty string and a
            ' number that differs per field. The same pattern applies to all seven string fields.
            pspec = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, "", 150)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(System.Int32), Properties("Filter").Category, Properties("Filter").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(System.Int32), Properties("numElements").Category, Properties("numElements").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, GetType(System.Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("GlossaryTypeID", Properties("GlossaryTypeID").Title, GetType(System.Int32), Properties("GlossaryTypeID").Category, Properties("GlossaryTypeID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ForceTitle", Properties("ForceTitle").Title, GetType(System.Boolean), Properties("ForceTitle").Category, Properties("ForceTitle").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyTextSpec("KeyValue", Properties("KeyValue").Title, GetType(System.String), Properties("KeyValue").Category, Properties("KeyValue").Description, "", 50)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyTextSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, "", 4000)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(System.Int32), Properties("StartItemID").Category, Properties("StartItemID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(System.Int32), Properties("ListType").Category, Properties("ListType").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ShowChar", Properties("ShowChar").Title, GetType(System.Int32), Properties("ShowChar").Category, Properties("ShowChar").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("igFilter", Properties("igFilter").Title, GetType(System.Int32), Properties("igFilter").Category, Properties("igFilter").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyTextSpec("cssHighlight", Properties("cssHighlight").Title, GetType(System.String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, "", 50)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ListFocus", Properties("ListFocus").Title, GetType(System.Int32), Properties("ListFocus").Category, Properties("ListFocus").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdInternal", Properties("wrdInternal").Title, GetType(System.Boolean), Properties("wrdInternal").Category, Properties("wrdInternal").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdTabID", Properties("wrdTabID").Title, GetType(System.Int32), Properties("wrdTabID").Category, Properties("wrdTabID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdElementsID", Properties("wrdElementsID").Title, GetType(System.Int32), Properties("wrdElementsID").Category, Properties("wrdElementsID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdPortalID", Properties("wrdPortalID").Title, GetType(System.Int32), Properties("wrdPortalID").Category, Properties("wrdPortalID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, "", 150)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyTextSpec("CommonURL", Properties("CommonURL").Title, GetType(System.String), Properties("CommonURL").Category, Properties("CommonURL").Description, "", 400)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(System.String), Properties("iName").Category, Properties("iName").Description, "", 150)

            pbBag.Properties.Add(pspec)

        Catch excep As Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the same 25-spec layout as CreatePropertyBag, with two differences: the seven string
    ''' fields use PropertyRoleSpec with a True argument instead of PropertyTextSpec, and the whole
    ''' bag's IsReadOnly is set from the argument at the end. ToPreviewBag and ToPreviewBags both
    ''' pass True.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim pspec As beldaVan.Core.Support.PropertySpec

            pspec = New beldaVan.Core.Support.PropertySpec("IDglossaryList", Properties("IDglossaryList").Title, GetType(System.Int32), Properties("IDglossaryList").Category, Properties("IDglossaryList").Description)

            pspec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDglossaryList"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(System.Int32), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(System.DateTime), Properties("CreatedDate").Category, Properties("CreatedDate").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(System.Int32), Properties("PortalID").Category, Properties("PortalID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("Filter", Properties("Filter").Title, GetType(System.Int32), Properties("Filter").Category, Properties("Filter").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("numElements", Properties("numElements").Title, GetType(System.Int32), Properties("numElements").Category, Properties("numElements").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ShowPaging", Properties("ShowPaging").Title, GetType(System.Boolean), Properties("ShowPaging").Category, Properties("ShowPaging").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("GlossaryTypeID", Properties("GlossaryTypeID").Title, GetType(System.Int32), Properties("GlossaryTypeID").Category, Properties("GlossaryTypeID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ForceTitle", Properties("ForceTitle").Title, GetType(System.Boolean), Properties("ForceTitle").Category, Properties("ForceTitle").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("KeyValue", Properties("KeyValue").Title, GetType(System.String), Properties("KeyValue").Category, Properties("KeyValue").Description, True)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("Description", Properties("Description").Title, GetType(System.String), Properties("Description").Category, Properties("Description").Description, True)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(System.Int32), Properties("StartItemID").Category, Properties("StartItemID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ListType", Properties("ListType").Title, GetType(System.Int32), Properties("ListType").Category, Properties("ListType").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ShowChar", Properties("ShowChar").Title, GetType(System.Int32), Properties("ShowChar").Category, Properties("ShowChar").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("igFilter", Properties("igFilter").Title, GetType(System.Int32), Properties("igFilter").Category, Properties("igFilter").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("cssHighlight", Properties("cssHighlight").Title, GetType(System.String), Properties("cssHighlight").Category, Properties("cssHighlight").Description, True)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("ListFocus", Properties("ListFocus").Title, GetType(System.Int32), Properties("ListFocus").Category, Properties("ListFocus").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdInternal", Properties("wrdInternal").Title, GetType(System.Boolean), Properties("wrdInternal").Category, Properties("wrdInternal").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdTabID", Properties("wrdTabID").Title, GetType(System.Int32), Properties("wrdTabID").Category, Properties("wrdTabID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdElementsID", Properties("wrdElementsID").Title, GetType(System.Int32), Properties("wrdElementsID").Category, Properties("wrdElementsID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertySpec("wrdPortalID", Properties("wrdPortalID").Title, GetType(System.Int32), Properties("wrdPortalID").Category, Properties("wrdPortalID").Description)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("CommonURL", Properties("CommonURL").Title, GetType(System.String), Properties("CommonURL").Category, Properties("CommonURL").Description, True)

            pbBag.Properties.Add(pspec)

            pspec = New beldaVan.Core.Support.PropertyRoleSpec("iName", Properties("iName").Title, GetType(System.String), Properties("iName").Category, Properties("iName").Description, True)

            pbBag.Properties.Add(pspec)

            ' Set after all specs are added, so the flag applies to the finished bag. An exception
            ' before this point returns Nothing, never a bag with the flag unset.
            pbBag.IsReadOnly = IsReadOnly

        Catch excep As Exception
            If ThrowErrors Then
                RaiseError(Me, excep)
            Else
                ExceptionManager.Publish(excep)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Registers one PropertyDefinition per field under its own name. Both bag builders read Title,
    ''' Category and Description from these entries, so a field added to the class needs an entry
    ''' here under the same name.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDglossaryList", New beldaVan.Core.Support.PropertyDefinition("IDglossaryList"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("Filter", New beldaVan.Core.Support.PropertyDefinition("Filter"))
        Properties.Add("numElements", New beldaVan.Core.Support.PropertyDefinition("numElements"))
        Properties.Add("ShowPaging", New beldaVan.Core.Support.PropertyDefinition("ShowPaging"))
        Properties.Add("GlossaryTypeID", New beldaVan.Core.Support.PropertyDefinition("GlossaryTypeID"))
        Properties.Add("ForceTitle", New beldaVan.Core.Support.PropertyDefinition("ForceTitle"))
        Properties.Add("KeyValue", New beldaVan.Core.Support.PropertyDefinition("KeyValue"))
        Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description"))
        Properties.Add("StartItemID", New beldaVan.Core.Support.PropertyDefinition("StartItemID"))
        Properties.Add("ListType", New beldaVan.Core.Support.PropertyDefinition("ListType"))
        Properties.Add("ShowChar", New beldaVan.Core.Support.PropertyDefinition("ShowChar"))
        Properties.Add("igFilter", New beldaVan.Core.Support.PropertyDefinition("igFilter"))
        Properties.Add("cssHighlight", New beldaVan.Core.Support.PropertyDefinition("cssHighlight"))
        Properties.Add("ListFocus", New beldaVan.Core.Support.PropertyDefinition("ListFocus"))
        Properties.Add("wrdInternal", New beldaVan.Core.Support.PropertyDefinition("wrdInternal"))
        Properties.Add("wrdTabID", New beldaVan.Core.Support.PropertyDefinition("wrdTabID"))
        Properties.Add("wrdElementsID", New beldaVan.Core.Support.PropertyDefinition("wrdElementsID"))
        Properties.Add("wrdPortalID", New beldaVan.Core.Support.PropertyDefinition("wrdPortalID"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("CommonURL", New beldaVan.Core.Support.PropertyDefinition("CommonURL"))
        Properties.Add("iName", New beldaVan.Core.Support.PropertyDefinition("iName"))
    End Sub

    '***********************************************************
    '**                         IConvertable Members
    '***********************************************************

    Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
        ' Reports Object because the instance is not itself a primitive. Every To* member below
        ' converts only the key, and none of them uses the provider argument.
        Return TypeCode.Object
    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        ' Example: key 5 gives True, while 0 or any negative key gives False, so a new object
        ' whose key is still 0 converts to False.
        If _IDglossaryList > 0 Then Return True Else Return False
    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
        ' Convert.ToByte throws OverflowException outside 0 to 255, so key 300 fails here.
        Return Convert.ToByte(_IDglossaryList)
    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
        ' Treats the key as a UTF-16 code unit, so key 65 yields 'A'. A negative key, or one above
        ' 65535, throws OverflowException.
        Return Convert.ToChar(_IDglossaryList)
    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements IConvertible.ToDateTime
        Return Convert.ToDateTime(_IDglossaryList)
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        ' A widening conversion: every Integer key converts to Decimal exactly.
        Return Convert.ToDecimal(_IDglossaryList)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
        ' Double holds every Int32 value exactly, so no key loses precision here.
        Return Convert.ToDouble(_IDglossaryList)
    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
        ' Throws OverflowException outside -32768 to 32767; key 40000 is one example.
        Return Convert.ToInt16(_IDglossaryList)
    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
        ' Returns the key directly, with no conversion and no overflow case.
        Return _IDglossaryList
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
        ' A widening conversion, so every key fits.
        Return Convert.ToInt64(_IDglossaryList)
    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
        ' The SByte range is -128 to 127, so key 200 throws OverflowException.
        Return Convert.ToSByte(_IDglossaryList)
    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
        ' Single holds integers exactly only up to 2^24, so key 16777217 comes back as 16777216.
        Return Convert.ToSingle(_IDglossaryList)
    End Function

    Public Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
        ' The provider parameter is not forwarded, so Convert.ToString formats the key with the
        ' current culture.
        Return Convert.ToString(_IDglossaryList)
    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
        ' Convert.ChangeType is called without the provider and follows the same Int32 conversion
        ' rules as the members above. Asking for a target type that Int32 cannot convert to throws
        ' InvalidCastException.
        Return Convert.ChangeType(_IDglossaryList, conversionType)
    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
        ' Throws OverflowException for a negative key or one above 65535.
        Return Convert.ToUInt16(_IDglossaryList)
    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
        ' Throws OverflowException for any negative key; every non-negative key fits.
        Return Convert.ToUInt32(_IDglossaryList)
    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
        ' Like ToUInt32: a negative key throws OverflowException, and every non-negative key
        ' converts exactly.
        Return Convert.ToUInt64(_IDglossaryList)
    End Function
End Class
End Namespace
