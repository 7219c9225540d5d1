' Holds one Modules record as a typed object and moves it between four shapes: the object's own
' fields, XML attributes through XmlSerializer, a DataSet table named Modules, and PropertyBag
' instances used for editing and for read-only preview. Constructors and Fill load fields
' directly, while each public property setter sends the change through PropertyChange, marks the
' record dirty and revalidates. CreateDataset, CreatePropertyBag and CreatePreviewBag build the
' empty containers that the To and From methods then fill. The bag builders take titles and
' categories from the entries LoadProperties registers. Option Strict Off permits the implicit
' narrowing and late-bound member access used here.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' Serializable allows runtime serialization of the fields, and XmlRoot makes XmlSerializer
    ''' name the document element Modules. Every public property except ID carries XmlAttribute, so
    ''' a serialized record is one element with its values as attributes. IConvertible is
    ''' implemented at the end of the class so a record can be passed where a primitive is expected;
    ''' almost every conversion goes through the record id.
    ''' </summary>
    <Serializable(), XmlRoot("Modules")> _
    Public Class Modules
        Inherits Base
        Implements IConvertible

#Region "Methods"

        ''' <summary>
        ''' Required override from Base. It sets _Valid to True unconditionally, so every
        ''' combination of field values currently counts as valid. Constructors, Fill and each
        ''' accepted property change call it, so any rule added here is rechecked on all of those
        ''' paths.
        ''' </summary>
        Overrides Sub Validate()
            _Valid = True
        End Sub

        ''' <summary>
        ''' Builds an empty record. Ids and integers start at 0, strings at the empty string,
        ''' CreatedDate at the fixed date in its field initializer and LastUpdated at the moment of
        ''' construction. The name handed to the base constructor matches the XmlRoot and the
        ''' DataSet table name used throughout.
        ''' </summary>
        Public Sub New()
            MyBase.New("Modules")
            Validate()
        End Sub

        ''' <summary>
        ''' Same starting state as the parameterless constructor, but the given cache manager is
        ''' also assigned to the base class's Cache property before validation. The parameter is
        ''' ByRef, yet only its value is read, so the caller's variable stays as it was.
        ''' </summary>
        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Modules")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Builds a fully populated record in one call. Values go straight into the backing fields,
        ''' so no PropertyChange notification is raised and the dirty flag is not set. A record made
        ''' this way therefore looks unmodified even though every field was supplied. Argument order
        ''' must match the field list exactly, because many neighbouring parameters share a type and
        ''' a swap still compiles.
        ''' </summary>
        Public Sub New(ByVal IDModules As Integer, ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal LastUpdated As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer)
            MyBase.New("Modules")
            _IDModules = IDModules
            _FacesID = FacesID
            _ModuleDefID = ModuleDefID
            _ModuleOrder = ModuleOrder
            _PaneName = PaneName
            _ModuleTitle = ModuleTitle
            _AuthorizedEditRoles = AuthorizedEditRoles
            _CacheTime = CacheTime
            _ShowMobile = ShowMobile
            _ModuleImage = ModuleImage
            _ElementID = ElementID
            _AuthorizedViewRoles = AuthorizedViewRoles
            _ModuleImgTitle = ModuleImgTitle
            _ModuleImgBody = ModuleImgBody
            _ModuleAlign = ModuleAlign
            _TitleVisible = TitleVisible
            _cssTitle = cssTitle
            _cssBody = cssBody
            _hrSep = hrSep
            _ModItemID = ModItemID
            _SingleItem = SingleItem
            _ModuleWidth = ModuleWidth
            _ModuleHeight = ModuleHeight
            _Release = Release
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _LastUpdated = LastUpdated
            _Collapsible = Collapsible
            _Movable = Movable
            _WrapperSrc = WrapperSrc
            _ModuleVAlign = ModuleVAlign
            Validate()
        End Sub

        ''' <summary>
        ''' Reloads an existing instance with the same argument list and the same direct field
        ''' assignment as the full constructor, so an object can be refilled without being
        ''' recreated. FromDataSet uses it to populate each array element. Because it bypasses the
        ''' setters, no change notifications are raised and the dirty flag is left untouched.
        ''' </summary>
        Public Sub Fill(ByVal IDModules As Integer, ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal LastUpdated As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer)
            _IDModules = IDModules
            _FacesID = FacesID
            _ModuleDefID = ModuleDefID
            _ModuleOrder = ModuleOrder
            _PaneName = PaneName
            _ModuleTitle = ModuleTitle
            _AuthorizedEditRoles = AuthorizedEditRoles
            _CacheTime = CacheTime
            _ShowMobile = ShowMobile
            _ModuleImage = ModuleImage
            _ElementID = ElementID
            _AuthorizedViewRoles = AuthorizedViewRoles
            _ModuleImgTitle = ModuleImgTitle
            _ModuleImgBody = ModuleImgBody
            _ModuleAlign = ModuleAlign
            _TitleVisible = TitleVisible
            _cssTitle = cssTitle
            _cssBody = cssBody
            _hrSep = hrSep
            _ModItemID = ModItemID
            _SingleItem = SingleItem
            _ModuleWidth = ModuleWidth
            _ModuleHeight = ModuleHeight
            _Release = Release
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _LastUpdated = LastUpdated
            _Collapsible = Collapsible
            _Movable = Movable
            _WrapperSrc = WrapperSrc
            _ModuleVAlign = ModuleVAlign
            ' Runs after every field is assigned, so validation sees the complete record rather
            ' than a half-updated one.
            Validate()
        End Sub

        ''' <summary>
        ''' The text form is just the id. For example, a record with IDModules 15 renders as "15",
        ''' which lets a record be shown or used as a key wherever ToString is called.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Return _IDModules.ToString
        End Function

        ''' <summary>
        ''' Equality means the same record id. Two instances of exactly the same runtime type with
        ''' equal IDModules are equal even if every other field differs; for example, two objects
        ''' that both hold id 7 but have different titles compare equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Rejects Nothing and any other runtime type, including a derived type, before the
            ' cast that follows, so the CType cannot fail on a foreign object.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If
            ' Under this rule, two unsaved records that both hold the default id 0 also compare
            ' equal.
            Return (CType(obj, Modules).IDModules = Me.IDModules)
        End Function

#End Region

#Region "Fields "

        ''' <summary>
        ''' Backing store for both ID and IDModules. ToString, Equals and almost all of the
        ''' IConvertible conversions derive their result from this value.
        ''' </summary>
        Private _IDModules As Integer = 0
        Private _FacesID As Integer = 0
        Private _ModuleDefID As Integer = 0
        Private _ModuleOrder As Integer = 0
        ''' <summary>
        ''' String fields start as the empty string rather than Nothing, so a new record writes
        ''' empty strings into a DataSet or property bag instead of missing values.
        ''' </summary>
        Private _PaneName As String = ""
        Private _ModuleTitle As String = ""
        Private _AuthorizedEditRoles As String = ""
        Private _CacheTime As Integer = 0
        Private _ShowMobile As Integer = 0
        Private _ModuleImage As String = ""
        Private _ElementID As Integer = 0
        Private _AuthorizedViewRoles As String = ""
        Private _ModuleImgTitle As String = ""
        Private _ModuleImgBody As String = ""
        Private _ModuleAlign As Integer = 0
        ''' <summary>
        ''' No initializer, so the language default False applies and TitleVisible starts off until
        ''' it is set.
        ''' </summary>
        Private _TitleVisible As Boolean
        Private _cssTitle As String = ""
        Private _cssBody As String = ""
        Private _hrSep As Integer = 0
        Private _ModItemID As Integer = 0
        ''' <summary>
        ''' Also left at the language default False.
        ''' </summary>
        Private _SingleItem As Boolean
        Private _ModuleWidth As String = ""
        Private _ModuleHeight As String = ""
        Private _Release As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        ''' <summary>
        ''' Creation date starts at 1 January 1970 (the literal is written month/day/year) rather
        ''' than at the current time, so a fresh record's CreatedDate differs from its LastUpdated
        ''' until real data is loaded.
        ''' </summary>
        Private _CreatedDate As DateTime = #1/1/1970#
        ''' <summary>
        ''' Evaluated per instance when the object is constructed, so each new record's LastUpdated
        ''' is its construction moment. Later loads from a DataSet or bag overwrite it, and the
        ''' other property setters never refresh it.
        ''' </summary>
        Private _LastUpdated As DateTime = Now
        Private _Collapsible As Integer = 0
        Private _Movable As Integer = 0
        Private _WrapperSrc As String = ""
        Private _ModuleVAlign As Integer = 0

#End Region

#Region "Properties "

        ''' <summary>
        ''' Overrides the base class's ID so generic code can read and change the key without
        ''' knowing this type. It is hidden from property grids and excluded from XML, which keeps
        ''' the key from appearing twice next to the IDModules attribute. The notification still
        ''' uses the name IDModules, so listeners see one name whichever property was used.
        ''' </summary>
        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDModules
            End Get
            Set(ByVal value As Integer)
                ' Assigning the current value does nothing: no notification, no dirty flag and no
                ' revalidation. Every setter below uses the same guard.
                If value <> _IDModules Then
                    Dim cancel As Boolean = False
                    ' Listeners receive the proposed value, the current value and a cancel flag.
                    ' The field is written only when cancel is still False after the call, so a
                    ' handler can veto the change and the old value stays.
                    PropertyChange(Me, "IDModules", value, _IDModules, cancel)
                    If Not cancel Then
                        ' The record is marked dirty only for accepted changes, before the field
                        ' is written and before Validate runs. Direct field writes in Fill, the
                        ' constructors, FromDataSet and FromPropertyBag's own-instance branch skip
                        ' this step.
                        _IsDirty = True
                        _IDModules = value
                        ' Revalidated after each accepted change, so the valid flag reflects the
                        ' newest value.
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Public, serialized face of the key. Its setter delegates to ID, so the change check,
        ''' notification, dirty flag and validation all live in one place.
        ''' </summary>
        <Description("The unique id assigned to the record"), XmlAttribute("IDModules")> Public Property IDModules() As Integer
            Get
                Return _IDModules
            End Get
            Set(ByVal value As Integer)
                ' Going through ID rather than writing _IDModules keeps both properties behaving
                ' identically.
                ID = value
            End Set
        End Property
        ''' <summary>
        ''' Like every remaining property, the getter returns the backing field and the setter uses
        ''' the guard, notify, dirty, validate sequence shown on ID, with its own name as the
        ''' notification key. That name must match the one used in LoadProperties, CreateDataset and
        ''' both bag builders.
        ''' </summary>
        <Description(""), XmlAttribute("FacesID")> Public Property FacesID() As Integer
            Get
                Return _FacesID
            End Get
            Set(ByVal value As Integer)
                If value <> _FacesID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "FacesID", value, _FacesID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _FacesID = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleDefID")> Public Property ModuleDefID() As Integer
            Get
                Return _ModuleDefID
            End Get
            Set(ByVal value As Integer)
                If value <> _ModuleDefID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleDefID", value, _ModuleDefID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleDefID = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleOrder")> Public Property ModuleOrder() As Integer
            Get
                Return _ModuleOrder
            End Get
            Set(ByVal value As Integer)
                If value <> _ModuleOrder Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleOrder", value, _ModuleOrder, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleOrder = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("PaneName")> Public Property PaneName() As String
            Get
                Return _PaneName
            End Get
            Set(ByVal value As String)
                ' VB string inequality treats Nothing and the empty string as equal. Assigning
                ' Nothing to a property that still holds the default empty string is therefore
                ' seen as no change and raises nothing; the same holds for every string property.
                If value <> _PaneName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PaneName", value, _PaneName, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PaneName = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleTitle")> Public Property ModuleTitle() As String
            Get
                Return _ModuleTitle
            End Get
            Set(ByVal value As String)
                If value <> _ModuleTitle Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleTitle", value, _ModuleTitle, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleTitle = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("AuthorizedEditRoles")> Public Property AuthorizedEditRoles() As String
            Get
                Return _AuthorizedEditRoles
            End Get
            Set(ByVal value As String)
                If value <> _AuthorizedEditRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AuthorizedEditRoles", value, _AuthorizedEditRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AuthorizedEditRoles = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("CacheTime")> Public Property CacheTime() As Integer
            Get
                Return _CacheTime
            End Get
            Set(ByVal value As Integer)
                If value <> _CacheTime Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CacheTime", value, _CacheTime, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CacheTime = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ShowMobile")> Public Property ShowMobile() As Integer
            Get
                Return _ShowMobile
            End Get
            Set(ByVal value As Integer)
                If value <> _ShowMobile Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ShowMobile", value, _ShowMobile, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ShowMobile = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleImage")> Public Property ModuleImage() As String
            Get
                Return _ModuleImage
            End Get
            Set(ByVal value As String)
                If value <> _ModuleImage Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleImage", value, _ModuleImage, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleImage = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ElementID")> Public Property ElementID() As Integer
            Get
                Return _ElementID
            End Get
            Set(ByVal value As Integer)
                If value <> _ElementID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ElementID", value, _ElementID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ElementID = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("AuthorizedViewRoles")> Public Property AuthorizedViewRoles() As String
            Get
                Return _AuthorizedViewRoles
            End Get
            Set(ByVal value As String)
                If value <> _AuthorizedViewRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AuthorizedViewRoles", value, _AuthorizedViewRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AuthorizedViewRoles = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleImgTitle")> Public Property ModuleImgTitle() As String
            Get
                Return _ModuleImgTitle
            End Get
            Set(ByVal value As String)
                If value <> _ModuleImgTitle Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleImgTitle", value, _ModuleImgTitle, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleImgTitle = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleImgBody")> Public Property ModuleImgBody() As String
            Get
                Return _ModuleImgBody
            End Get
            Set(ByVal value As String)
                If value <> _ModuleImgBody Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleImgBody", value, _ModuleImgBody, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleImgBody = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleAlign")> Public Property ModuleAlign() As Integer
            Get
                Return _ModuleAlign
            End Get
            Set(ByVal value As Integer)
                If value <> _ModuleAlign Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleAlign", value, _ModuleAlign, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleAlign = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("TitleVisible")> Public Property TitleVisible() As Boolean
            Get
                Return _TitleVisible
            End Get
            Set(ByVal value As Boolean)
                ' Boolean properties use the same guard, so setting True when the value is already
                ' True does nothing.
                If value <> _TitleVisible Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TitleVisible", value, _TitleVisible, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TitleVisible = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("cssTitle")> Public Property cssTitle() As String
            Get
                Return _cssTitle
            End Get
            Set(ByVal value As String)
                If value <> _cssTitle Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "cssTitle", value, _cssTitle, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _cssTitle = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("cssBody")> Public Property cssBody() As String
            Get
                Return _cssBody
            End Get
            Set(ByVal value As String)
                If value <> _cssBody Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "cssBody", value, _cssBody, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _cssBody = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("hrSep")> Public Property hrSep() As Integer
            Get
                Return _hrSep
            End Get
            Set(ByVal value As Integer)
                If value <> _hrSep Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "hrSep", value, _hrSep, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _hrSep = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModItemID")> Public Property ModItemID() As Integer
            Get
                Return _ModItemID
            End Get
            Set(ByVal value As Integer)
                If value <> _ModItemID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModItemID", value, _ModItemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModItemID = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("SingleItem")> Public Property SingleItem() As Boolean
            Get
                Return _SingleItem
            End Get
            Set(ByVal value As Boolean)
                If value <> _SingleItem Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SingleItem", value, _SingleItem, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SingleItem = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleWidth")> Public Property ModuleWidth() As String
            Get
                Return _ModuleWidth
            End Get
            Set(ByVal value As String)
                If value <> _ModuleWidth Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleWidth", value, _ModuleWidth, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleWidth = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleHeight")> Public Property ModuleHeight() As String
            Get
                Return _ModuleHeight
            End Get
            Set(ByVal value As String)
                If value <> _ModuleHeight Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleHeight", value, _ModuleHeight, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleHeight = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("Release")> Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal value As Integer)
                If value <> _Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal value As Integer)
                If value <> _CreatedByUsersID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedByUsersID", value, _CreatedByUsersID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedByUsersID = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("CreatedDate")> Public Property CreatedDate() As DateTime
            Get
                Return _CreatedDate
            End Get
            Set(ByVal value As DateTime)
                ' DateTime comparison is exact to the tick, so a value that differs only by
                ' milliseconds still counts as a change and is notified.
                If value <> _CreatedDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "CreatedDate", value, _CreatedDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _CreatedDate = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Changes only when assigned explicitly or loaded; setting any other property does not
        ''' touch it, and this setter behaves like all the others.
        ''' </summary>
        <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> Public Property LastUpdated() As DateTime
            Get
                Return _LastUpdated
            End Get
            Set(ByVal value As DateTime)
                If value <> _LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("Collapsible")> Public Property Collapsible() As Integer
            Get
                Return _Collapsible
            End Get
            Set(ByVal value As Integer)
                If value <> _Collapsible Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Collapsible", value, _Collapsible, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Collapsible = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("Movable")> Public Property Movable() As Integer
            Get
                Return _Movable
            End Get
            Set(ByVal value As Integer)
                If value <> _Movable Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Movable", value, _Movable, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Movable = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("WrapperSrc")> Public Property WrapperSrc() As String
            Get
                Return _WrapperSrc
            End Get
            Set(ByVal value As String)
                If value <> _WrapperSrc Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "WrapperSrc", value, _WrapperSrc, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _WrapperSrc = value
                        Validate()
                    End If
                End If
            End Set
        End Property
        <Description(""), XmlAttribute("ModuleVAlign")> Public Property ModuleVAlign() As Integer
            Get
                Return _ModuleVAlign
            End Get
            Set(ByVal value As Integer)
                If value <> _ModuleVAlign Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ModuleVAlign", value, _ModuleVAlign, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ModuleVAlign = value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

#Region "Transport methods "

        ''' <summary>
        ''' Converts records into a new DataSet with one Modules table. With no argument, the table
        ''' gets a single row from this instance's fields. With an array, it gets one row per
        ''' element, read through the public properties, and this instance's own values are ignored.
        ''' An empty array yields the table with no rows.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objModules() As Modules = Nothing) As DataSet

            Dim objItem As Modules
            Dim dsModules As DataSet
            Dim drModules As DataRow
            Try
                ' When errors are not rethrown, CreateDataset returns False instead of throwing,
                ' and execution falls through to the final Return Nothing.
                If CreateDataset(dsModules) Then
                    ' Values are taken from the backing fields directly, so no getter logic is
                    ' involved in the single-record case.
                    If objModules Is Nothing Then
                        drModules = dsModules.Tables("Modules").NewRow()
                        drModules("IDModules") = _IDModules
                        drModules("FacesID") = _FacesID
                        drModules("ModuleDefID") = _ModuleDefID
                        drModules("ModuleOrder") = _ModuleOrder
                        drModules("PaneName") = _PaneName
                        drModules("ModuleTitle") = _ModuleTitle
                        drModules("AuthorizedEditRoles") = _AuthorizedEditRoles
                        drModules("CacheTime") = _CacheTime
                        drModules("ShowMobile") = _ShowMobile
                        drModules("ModuleImage") = _ModuleImage
                        drModules("ElementID") = _ElementID
                        drModules("AuthorizedViewRoles") = _AuthorizedViewRoles
                        drModules("ModuleImgTitle") = _ModuleImgTitle
                        drModules("ModuleImgBody") = _ModuleImgBody
                        drModules("ModuleAlign") = _ModuleAlign
                        drModules("TitleVisible") = _TitleVisible
                        drModules("cssTitle") = _cssTitle
                        drModules("cssBody") = _cssBody
                        drModules("hrSep") = _hrSep
                        drModules("ModItemID") = _ModItemID
                        drModules("SingleItem") = _SingleItem
                        drModules("ModuleWidth") = _ModuleWidth
                        drModules("ModuleHeight") = _ModuleHeight
                        drModules("Release") = _Release
                        drModules("CreatedByUsersID") = _CreatedByUsersID
                        drModules("CreatedDate") = _CreatedDate
                        drModules("LastUpdated") = _LastUpdated
                        drModules("Collapsible") = _Collapsible
                        drModules("Movable") = _Movable
                        drModules("WrapperSrc") = _WrapperSrc
                        drModules("ModuleVAlign") = _ModuleVAlign
                        ' IDModules is the table's primary key, so a duplicate id (for example two
                        ' array elements that both have id 0) makes Rows.Add throw a
                        ' ConstraintException. The catch then handles it and Nothing is returned
                        ' instead of a partial table.
                        dsModules.Tables("Modules").Rows.Add(drModules)
                    Else
                        ' Each element's properties are read without a Nothing check, so a Nothing
                        ' element throws inside the loop and control goes to the catch block.
                        For Each objItem In objModules
                            drModules = dsModules.Tables("Modules").NewRow()
                            ' Reads ID instead of IDModules; both return the same backing field.
                            drModules("IDModules") = objItem.ID
                            drModules("FacesID") = objItem.FacesID
                            drModules("ModuleDefID") = objItem.ModuleDefID
                            drModules("ModuleOrder") = objItem.ModuleOrder
                            drModules("PaneName") = objItem.PaneName
                            drModules("ModuleTitle") = objItem.ModuleTitle
                            drModules("AuthorizedEditRoles") = objItem.AuthorizedEditRoles
                            drModules("CacheTime") = objItem.CacheTime
                            drModules("ShowMobile") = objItem.ShowMobile
                            drModules("ModuleImage") = objItem.ModuleImage
                            drModules("ElementID") = objItem.ElementID
                            drModules("AuthorizedViewRoles") = objItem.AuthorizedViewRoles
                            drModules("ModuleImgTitle") = objItem.ModuleImgTitle
                            drModules("ModuleImgBody") = objItem.ModuleImgBody
                            drModules("ModuleAlign") = objItem.ModuleAlign
                            drModules("TitleVisible") = objItem.TitleVisible
                            drModules("cssTitle") = objItem.cssTitle
                            drModules("cssBody") = objItem.cssBody
                            drModules("hrSep") = objItem.hrSep
                            drModules("ModItemID") = objItem.ModItemID
                            drModules("SingleItem") = objItem.SingleItem
                            drModules("ModuleWidth") = objItem.ModuleWidth
                            drModules("ModuleHeight") = objItem.ModuleHeight
                            drModules("Release") = objItem.Release
                            drModules("CreatedByUsersID") = objItem.CreatedByUsersID
                            drModules("CreatedDate") = objItem.CreatedDate
                            drModules("LastUpdated") = objItem.LastUpdated
                            drModules("Collapsible") = objItem.Collapsible
                            drModules("Movable") = objItem.Movable
                            drModules("WrapperSrc") = objItem.WrapperSrc
                            drModules("ModuleVAlign") = objItem.ModuleVAlign
                            dsModules.Tables("Modules").Rows.Add(drModules)
                        Next
                    End If
                    ' Returned only on the success path; every other path reaches the Return
                    ' Nothing at the end.
                    Return dsModules
                End If
            Catch ex As Exception
                ' Error policy shared by every method in this class: when ThrowErrors is set the
                ' exception goes to RaiseError; otherwise it is published through
                ' ExceptionManager. Either way, the method then reports failure through its return
                ' value.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached on any failure, including a failed CreateDataset, so callers must test the
            ' result for Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads records from the table at TableIndex. With no array argument, only the first row
        ''' is copied into this instance. To read every row, the caller passes an existing array
        ''' variable, even an empty one, which is then resized and filled with new objects. Returns
        ''' False for a Nothing DataSet, an empty table, or any lookup or conversion error.
        ''' </summary>
        Public Function FromDataSet(ByRef dsModules As DataSet, Optional ByRef objModules() As Modules = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            ' This early exit leaves both this instance and the array argument untouched.
            If dsModules Is Nothing Then
                Return False
            End If
            Dim bSuccess As Boolean = True
            Try
                ' The table is chosen by position, not by the name Modules, so any table whose
                ' column names match can be read. A DataView with no filter exposes the table's
                ' current rows and leaves out rows marked deleted.
                Dim dvModules As New DataView(dsModules.Tables(TableIndex))
                Dim drModules As DataRowView
                ' An empty table counts as a failure, not as an empty result.
                If dvModules.Count > 0 Then
                    Dim i As Integer = 0
                    ' Which branch runs depends only on whether the caller supplied an array
                    ' variable; its current contents are not read.
                    If objModules Is Nothing Then
                        drModules = dvModules(0)
                        ' Fields are written directly, so no change notifications fire, the dirty
                        ' flag is untouched and Validate is not called. Each CType throws
                        ' InvalidCastException on a DBNull cell, which sends control to the catch
                        ' with the earlier fields already overwritten.
                        _IDModules = CType(drModules("IDModules"), Integer)
                        _FacesID = CType(drModules("FacesID"), Integer)
                        _ModuleDefID = CType(drModules("ModuleDefID"), Integer)
                        _ModuleOrder = CType(drModules("ModuleOrder"), Integer)
                        _PaneName = CType(drModules("PaneName"), String)
                        _ModuleTitle = CType(drModules("ModuleTitle"), String)
                        _AuthorizedEditRoles = CType(drModules("AuthorizedEditRoles"), String)
                        _CacheTime = CType(drModules("CacheTime"), Integer)
                        _ShowMobile = CType(drModules("ShowMobile"), Integer)
                        _ModuleImage = CType(drModules("ModuleImage"), String)
                        _ElementID = CType(drModules("ElementID"), Integer)
                        _AuthorizedViewRoles = CType(drModules("AuthorizedViewRoles"), String)
                        _ModuleImgTitle = CType(drModules("ModuleImgTitle"), String)
                        _ModuleImgBody = CType(drModules("ModuleImgBody"), String)
                        _ModuleAlign = CType(drModules("ModuleAlign"), Integer)
                        _TitleVisible = CType(drModules("TitleVisible"), Boolean)
                        _cssTitle = CType(drModules("cssTitle"), String)
                        _cssBody = CType(drModules("cssBody"), String)
                        _hrSep = CType(drModules("hrSep"), Integer)
                        _ModItemID = CType(drModules("ModItemID"), Integer)
                        _SingleItem = CType(drModules("SingleItem"), Boolean)
                        _ModuleWidth = CType(drModules("ModuleWidth"), String)
                        _ModuleHeight = CType(drModules("ModuleHeight"), String)
                        _Release = CType(drModules("Release"), Integer)
                        _CreatedByUsersID = CType(drModules("CreatedByUsersID"), Integer)
                        ' Date cells are cast directly, so a caller's own table must hold values
                        ' CType can turn into DateTime in both date columns, or the load fails.
                        _CreatedDate = CType(drModules("CreatedDate"), DateTime)
                        _LastUpdated = CType(drModules("LastUpdated"), DateTime)
                        _Collapsible = CType(drModules("Collapsible"), Integer)
                        _Movable = CType(drModules("Movable"), Integer)
                        _WrapperSrc = CType(drModules("WrapperSrc"), String)
                        _ModuleVAlign = CType(drModules("ModuleVAlign"), Integer)
                    Else
                        ' ReDim without Preserve discards whatever the caller's array held and
                        ' sizes it to the row count; for example, 3 rows give indices 0 to 2.
                        ReDim objModules(dvModules.Count - 1)
                        For Each drModules In dvModules
                            ' A fresh Modules is made for each row with the parameterless
                            ' constructor, so the new objects do not receive this instance's
                            ' cache.
                            objModules(i) = New Modules
                            ' Fill copies every column into the new object. If a row fails
                            ' conversion, the elements already filled stay in the array, later
                            ' slots remain Nothing, and the method returns False.
                            objModules(i).Fill(CType(drModules("IDModules"), Integer), CType(drModules("FacesID"), Integer), CType(drModules("ModuleDefID"), Integer), CType(drModules("ModuleOrder"), Integer), CType(drModules("PaneName"), String), CType(drModules("ModuleTitle"), String), CType(drModules("AuthorizedEditRoles"), String), CType(drModules("CacheTime"), Integer), CType(drModules("ShowMobile"), Integer), CType(drModules("ModuleImage"), String), CType(drModules("ElementID"), Integer), CType(drModules("AuthorizedViewRoles"), String), CType(drModules("ModuleImgTitle"), String), CType(drModules("ModuleImgBody"), String), CType(drModules("ModuleAlign"), Integer), CType(drModules("TitleVisible"), Boolean), CType(drModules("cssTitle"), String), CType(drModules("cssBody"), String), CType(drModules("hrSep"), Integer), CType(drModules("ModItemID"), Integer), CType(drModules("SingleItem"), Boolean), CType(drModules("ModuleWidth"), String), CType(drModules("ModuleHeight"), String), CType(drModules("Release"), Integer), CType(drModules("CreatedByUsersID"), Integer), CType(drModules("CreatedDate"), DateTime), CType(drModules("LastUpdated"), DateTime), CType(drModules("Collapsible"), Integer), CType(drModules("Movable"), Integer), CType(drModules("WrapperSrc"), String), CType(drModules("ModuleVAlign"), Integer))
                            i += 1
                        Next
                    End If
                Else
                    ' The caller's array variable is cleared when the table is empty, so an
                    ' earlier result cannot be mistaken for the new one.
                    objModules = Nothing
                    bSuccess = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' After the error is handled, failure is reported through the return value.
                bSuccess = False
            End Try
            Return bSuccess

        End Function

        ''' <summary>
        ''' Builds the empty schema ToDataSet fills: a new DataSet holding one table named Modules
        ''' with one typed column per field, keyed on IDModules. The column names here are the names
        ''' every other method reads and writes. A new field therefore needs a column here and
        ''' matching entries in ToDataSet, FromDataSet, the bag methods and LoadProperties.
        ''' </summary>
        Public Function CreateDataset(ByRef dsModules As DataSet) As Boolean

            Dim bSuccess As Boolean = True
            Dim dcModules As DataColumn
            Dim dtModules As DataTable
            Try
                ' The ByRef argument is replaced with a new DataSet, so whatever the caller passed
                ' in is neither changed nor reused.
                dsModules = New DataSet
                ' Tables.Add returns the new table, so columns can be added to it directly.
                dtModules = dsModules.Tables.Add("Modules")
                ' The IDModules column is kept in a variable because it becomes the primary key at
                ' the end. The other columns need no reference.
                dcModules = dtModules.Columns.Add("IDModules", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("FacesID", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("ModuleDefID", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("ModuleOrder", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("PaneName", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ModuleTitle", System.Type.GetType("System.String"))
                dtModules.Columns.Add("AuthorizedEditRoles", System.Type.GetType("System.String"))
                dtModules.Columns.Add("CacheTime", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("ShowMobile", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("ModuleImage", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ElementID", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("AuthorizedViewRoles", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ModuleImgTitle", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ModuleImgBody", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ModuleAlign", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("TitleVisible", System.Type.GetType("System.Boolean"))
                dtModules.Columns.Add("cssTitle", System.Type.GetType("System.String"))
                dtModules.Columns.Add("cssBody", System.Type.GetType("System.String"))
                dtModules.Columns.Add("hrSep", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("ModItemID", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("SingleItem", System.Type.GetType("System.Boolean"))
                dtModules.Columns.Add("ModuleWidth", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ModuleHeight", System.Type.GetType("System.String"))
                dtModules.Columns.Add("Release", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("CreatedByUsersID", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("CreatedDate", System.Type.GetType("System.DateTime"))
                dtModules.Columns.Add("LastUpdated", System.Type.GetType("System.DateTime"))
                dtModules.Columns.Add("Collapsible", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("Movable", System.Type.GetType("System.Int32"))
                dtModules.Columns.Add("WrapperSrc", System.Type.GetType("System.String"))
                dtModules.Columns.Add("ModuleVAlign", System.Type.GetType("System.Int32"))
                ' Making IDModules the key requires unique, non-null ids in every table built
                ' here; ToDataSet depends on that rule.
                dtModules.PrimaryKey = New DataColumn() {dcModules}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the ByRef DataSet may already hold a partly built table, but the
                ' False result tells ToDataSet not to use it.
                bSuccess = False
            End Try

            Return bSuccess

        End Function

        ''' <summary>
        ''' Builds an editable property bag holding one record's values. With no argument, the
        ''' values come from this instance's fields. With a record, they come from that record's
        ''' properties, while titles and categories still come from this instance's property
        ''' definitions. The bag is created into the function's own return variable, which VB
        ''' returns implicitly at the end.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objModules As Modules = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                ' CreatePropertyBag assigns the new bag to ToPropertyBag through its ByRef
                ' parameter and also returns it. A Nothing result means construction failed, so
                ' the function stops.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                ' InitializeValues receives each value straight from the backing field, so getter
                ' code is bypassed here.
                If objModules Is Nothing Then
                    ToPropertyBag.Properties("IDModules").InitializeValues(_IDModules)
                    ToPropertyBag.Properties("FacesID").InitializeValues(_FacesID)
                    ToPropertyBag.Properties("ModuleDefID").InitializeValues(_ModuleDefID)
                    ToPropertyBag.Properties("ModuleOrder").InitializeValues(_ModuleOrder)
                    ToPropertyBag.Properties("PaneName").InitializeValues(_PaneName)
                    ToPropertyBag.Properties("ModuleTitle").InitializeValues(_ModuleTitle)
                    ToPropertyBag.Properties("AuthorizedEditRoles").InitializeValues(_AuthorizedEditRoles)
                    ToPropertyBag.Properties("CacheTime").InitializeValues(_CacheTime)
                    ToPropertyBag.Properties("ShowMobile").InitializeValues(_ShowMobile)
                    ToPropertyBag.Properties("ModuleImage").InitializeValues(_ModuleImage)
                    ToPropertyBag.Properties("ElementID").InitializeValues(_ElementID)
                    ToPropertyBag.Properties("AuthorizedViewRoles").InitializeValues(_AuthorizedViewRoles)
                    ToPropertyBag.Properties("ModuleImgTitle").InitializeValues(_ModuleImgTitle)
                    ToPropertyBag.Properties("ModuleImgBody").InitializeValues(_ModuleImgBody)
                    ToPropertyBag.Properties("ModuleAlign").InitializeValues(_ModuleAlign)
                    ToPropertyBag.Properties("TitleVisible").InitializeValues(_TitleVisible)
                    ToPropertyBag.Properties("cssTitle").InitializeValues(_cssTitle)
                    ToPropertyBag.Properties("cssBody").InitializeValues(_cssBody)
                    ToPropertyBag.Properties("hrSep").InitializeValues(_hrSep)
                    ToPropertyBag.Properties("ModItemID").InitializeValues(_ModItemID)
                    ToPropertyBag.Properties("SingleItem").InitializeValues(_SingleItem)
                    ToPropertyBag.Properties("ModuleWidth").InitializeValues(_ModuleWidth)
                    ToPropertyBag.Properties("ModuleHeight").InitializeValues(_ModuleHeight)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(_CreatedDate)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("Collapsible").InitializeValues(_Collapsible)
                    ToPropertyBag.Properties("Movable").InitializeValues(_Movable)
                    ToPropertyBag.Properties("WrapperSrc").InitializeValues(_WrapperSrc)
                    ToPropertyBag.Properties("ModuleVAlign").InitializeValues(_ModuleVAlign)
                Else
                    ' Reads through the public getters of the given record; this instance's own
                    ' values play no part in this branch.
                    ToPropertyBag.Properties("IDModules").InitializeValues(objModules.IDModules)
                    ToPropertyBag.Properties("FacesID").InitializeValues(objModules.FacesID)
                    ToPropertyBag.Properties("ModuleDefID").InitializeValues(objModules.ModuleDefID)
                    ToPropertyBag.Properties("ModuleOrder").InitializeValues(objModules.ModuleOrder)
                    ToPropertyBag.Properties("PaneName").InitializeValues(objModules.PaneName)
                    ToPropertyBag.Properties("ModuleTitle").InitializeValues(objModules.ModuleTitle)
                    ToPropertyBag.Properties("AuthorizedEditRoles").InitializeValues(objModules.AuthorizedEditRoles)
                    ToPropertyBag.Properties("CacheTime").InitializeValues(objModules.CacheTime)
                    ToPropertyBag.Properties("ShowMobile").InitializeValues(objModules.ShowMobile)
                    ToPropertyBag.Properties("ModuleImage").InitializeValues(objModules.ModuleImage)
                    ToPropertyBag.Properties("ElementID").InitializeValues(objModules.ElementID)
                    ToPropertyBag.Properties("AuthorizedViewRoles").InitializeValues(objModules.AuthorizedViewRoles)
                    ToPropertyBag.Properties("ModuleImgTitle").InitializeValues(objModules.ModuleImgTitle)
                    ToPropertyBag.Properties("ModuleImgBody").InitializeValues(objModules.ModuleImgBody)
                    ToPropertyBag.Properties("ModuleAlign").InitializeValues(objModules.ModuleAlign)
                    ToPropertyBag.Properties("TitleVisible").InitializeValues(objModules.TitleVisible)
                    ToPropertyBag.Properties("cssTitle").InitializeValues(objModules.cssTitle)
                    ToPropertyBag.Properties("cssBody").InitializeValues(objModules.cssBody)
                    ToPropertyBag.Properties("hrSep").InitializeValues(objModules.hrSep)
                    ToPropertyBag.Properties("ModItemID").InitializeValues(objModules.ModItemID)
                    ToPropertyBag.Properties("SingleItem").InitializeValues(objModules.SingleItem)
                    ToPropertyBag.Properties("ModuleWidth").InitializeValues(objModules.ModuleWidth)
                    ToPropertyBag.Properties("ModuleHeight").InitializeValues(objModules.ModuleHeight)
                    ToPropertyBag.Properties("Release").InitializeValues(objModules.Release)
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(objModules.CreatedByUsersID)
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(objModules.CreatedDate)
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objModules.LastUpdated)
                    ToPropertyBag.Properties("Collapsible").InitializeValues(objModules.Collapsible)
                    ToPropertyBag.Properties("Movable").InitializeValues(objModules.Movable)
                    ToPropertyBag.Properties("WrapperSrc").InitializeValues(objModules.WrapperSrc)
                    ToPropertyBag.Properties("ModuleVAlign").InitializeValues(objModules.ModuleVAlign)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the caller gets Nothing, even though a partly filled bag may already
                ' exist.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Overload that fills an editable bag from one row of a DataSet instead of from an object.
        ''' It picks the table by TableIndex and the row by RowIndex, and both default to 0.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsModules As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' A Nothing DataSet returns a bag with specs but no values, built with IDModules as
            ' the default property. The DefaultProperty and DisplayProperty arguments are not
            ' applied on this path.
            If dsModules Is Nothing Then
                Return CreatePropertyBag(ToPropertyBag)
            End If
            Dim bSuccess As Boolean = True
            Try
                Dim drModules As DataRowView
                ' Unlike the Nothing path above, the caller's DefaultProperty and DisplayProperty
                ' are applied here.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                ' The table is read through a DataView, so RowIndex counts only rows that are not
                ' marked deleted.
                Dim dvModules As New DataView(dsModules.Tables(TableIndex))
                ' An out-of-range RowIndex is not an error. With 2 rows, RowIndex 2 fails this
                ' test, and the bag is returned with its specs but no values. A negative RowIndex
                ' passes the test and throws on access, which lands in the catch.
                If dvModules.Count > RowIndex Then
                    drModules = dvModules(RowIndex)
                    ' Cells are passed as the row holds them, without conversion, so a DBNull cell
                    ' reaches InitializeValues as DBNull.
                    ToPropertyBag.Properties("IDModules").InitializeValues(drModules("IDModules"))
                    ToPropertyBag.Properties("FacesID").InitializeValues(drModules("FacesID"))
                    ToPropertyBag.Properties("ModuleDefID").InitializeValues(drModules("ModuleDefID"))
                    ToPropertyBag.Properties("ModuleOrder").InitializeValues(drModules("ModuleOrder"))
                    ToPropertyBag.Properties("PaneName").InitializeValues(drModules("PaneName"))
                    ToPropertyBag.Properties("ModuleTitle").InitializeValues(drModules("ModuleTitle"))
                    ToPropertyBag.Properties("AuthorizedEditRoles").InitializeValues(drModules("AuthorizedEditRoles"))
                    ToPropertyBag.Properties("CacheTime").InitializeValues(drModules("CacheTime"))
                    ToPropertyBag.Properties("ShowMobile").InitializeValues(drModules("ShowMobile"))
                    ToPropertyBag.Properties("ModuleImage").InitializeValues(drModules("ModuleImage"))
                    ToPropertyBag.Properties("ElementID").InitializeValues(drModules("ElementID"))
                    ToPropertyBag.Properties("AuthorizedViewRoles").InitializeValues(drModules("AuthorizedViewRoles"))
                    ToPropertyBag.Properties("ModuleImgTitle").InitializeValues(drModules("ModuleImgTitle"))
                    ToPropertyBag.Properties("ModuleImgBody").InitializeValues(drModules("ModuleImgBody"))
                    ToPropertyBag.Properties("ModuleAlign").InitializeValues(drModules("ModuleAlign"))
                    ToPropertyBag.Properties("TitleVisible").InitializeValues(drModules("TitleVisible"))
                    ToPropertyBag.Properties("cssTitle").InitializeValues(drModules("cssTitle"))
                    ToPropertyBag.Properties("cssBody").InitializeValues(drModules("cssBody"))
                    ToPropertyBag.Properties("hrSep").InitializeValues(drModules("hrSep"))
                    ToPropertyBag.Properties("ModItemID").InitializeValues(drModules("ModItemID"))
                    ToPropertyBag.Properties("SingleItem").InitializeValues(drModules("SingleItem"))
                    ToPropertyBag.Properties("ModuleWidth").InitializeValues(drModules("ModuleWidth"))
                    ToPropertyBag.Properties("ModuleHeight").InitializeValues(drModules("ModuleHeight"))
                    ToPropertyBag.Properties("Release").InitializeValues(drModules("Release"))
                    ToPropertyBag.Properties("CreatedByUsersID").InitializeValues(drModules("CreatedByUsersID"))
                    ToPropertyBag.Properties("CreatedDate").InitializeValues(drModules("CreatedDate"))
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(drModules("LastUpdated"))
                    ToPropertyBag.Properties("Collapsible").InitializeValues(drModules("Collapsible"))
                    ToPropertyBag.Properties("Movable").InitializeValues(drModules("Movable"))
                    ToPropertyBag.Properties("WrapperSrc").InitializeValues(drModules("WrapperSrc"))
                    ToPropertyBag.Properties("ModuleVAlign").InitializeValues(drModules("ModuleVAlign"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
            ' The bag held in the function name is returned whether or not a row was found.
            Return ToPropertyBag
        End Function

        ''' <summary>
        ''' Same row-to-bag transfer as the DataSet overload of ToPropertyBag, except that the bag
        ''' comes from CreatePreviewBag. It is therefore read-only, and its string fields are
        ''' described by role specs instead of text specs.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsModules As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' A Nothing DataSet still yields a preview bag, built with CreatePreviewBag's
            ' defaults: read-only, with IDModules as the default property.
            If dsModules Is Nothing Then
                Return CreatePreviewBag(ToPreviewBag)
            End If
            Dim bSuccess As Boolean = True
            Try
                Dim drModules As DataRowView
                ' True is passed explicitly, so every bag from this method is read-only whatever
                ' CreatePreviewBag's default may be.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                Dim dvModules As New DataView(dsModules.Tables(TableIndex))
                If dvModules.Count > RowIndex Then
                    drModules = dvModules(RowIndex)
                    ToPreviewBag.Properties("IDModules").InitializeValues(drModules("IDModules"))
                    ToPreviewBag.Properties("FacesID").InitializeValues(drModules("FacesID"))
                    ToPreviewBag.Properties("ModuleDefID").InitializeValues(drModules("ModuleDefID"))
                    ToPreviewBag.Properties("ModuleOrder").InitializeValues(drModules("ModuleOrder"))
                    ToPreviewBag.Properties("PaneName").InitializeValues(drModules("PaneName"))
                    ToPreviewBag.Properties("ModuleTitle").InitializeValues(drModules("ModuleTitle"))
                    ToPreviewBag.Properties("AuthorizedEditRoles").InitializeValues(drModules("AuthorizedEditRoles"))
                    ToPreviewBag.Properties("CacheTime").InitializeValues(drModules("CacheTime"))
                    ToPreviewBag.Properties("ShowMobile").InitializeValues(drModules("ShowMobile"))
                    ToPreviewBag.Properties("ModuleImage").InitializeValues(drModules("ModuleImage"))
                    ToPreviewBag.Properties("ElementID").InitializeValues(drModules("ElementID"))
                    ToPreviewBag.Properties("AuthorizedViewRoles").InitializeValues(drModules("AuthorizedViewRoles"))
                    ToPreviewBag.Properties("ModuleImgTitle").InitializeValues(drModules("ModuleImgTitle"))
                    ToPreviewBag.Properties("ModuleImgBody").InitializeValues(drModules("ModuleImgBody"))
                    ToPreviewBag.Properties("ModuleAlign").InitializeValues(drModules("ModuleAlign"))
                    ToPreviewBag.Properties("TitleVisible").InitializeValues(drModules("TitleVisible"))
                    ToPreviewBag.Properties("cssTitle").InitializeValues(drModules("cssTitle"))
                    ToPreviewBag.Properties("cssBody").InitializeValues(drModules("cssBody"))
                    ToPreviewBag.Properties("hrSep").InitializeValues(drModules("hrSep"))
                    ToPreviewBag.Properties("ModItemID").InitializeValues(drModules("ModItemID"))
                    ToPreviewBag.Properties("SingleItem").InitializeValues(drModules("SingleItem"))
                    ToPreviewBag.Properties("ModuleWidth").InitializeValues(drModules("ModuleWidth"))
                    ToPreviewBag.Properties("ModuleHeight").InitializeValues(drModules("ModuleHeight"))
                    ToPreviewBag.Properties("Release").InitializeValues(drModules("Release"))
                    ToPreviewBag.Properties("CreatedByUsersID").InitializeValues(drModules("CreatedByUsersID"))
                    ToPreviewBag.Properties("CreatedDate").InitializeValues(drModules("CreatedDate"))
                    ToPreviewBag.Properties("LastUpdated").InitializeValues(drModules("LastUpdated"))
                    ToPreviewBag.Properties("Collapsible").InitializeValues(drModules("Collapsible"))
                    ToPreviewBag.Properties("Movable").InitializeValues(drModules("Movable"))
                    ToPreviewBag.Properties("WrapperSrc").InitializeValues(drModules("WrapperSrc"))
                    ToPreviewBag.Properties("ModuleVAlign").InitializeValues(drModules("ModuleVAlign"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
            Return ToPreviewBag
        End Function

        ''' <summary>
        ''' Turns every row of the chosen table into its own read-only preview bag and collects the
        ''' bags in a Hashtable. Each bag is a key. Its value is either the entry aHash holds under
        ''' that row's id or the id itself. An empty table gives an empty Hashtable.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsModules As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            ' A Nothing DataSet returns an empty Hashtable rather than Nothing, matching the
            ' exception path below.
            If dsModules Is Nothing Then
                Return New Hashtable()
            End If
            Dim hsBags As New Hashtable()
            Dim pbBag As PropertyBag
            Try
                Dim drModules As DataRowView
                Dim dvModules As New DataView(dsModules.Tables(TableIndex))
                ' One bag per row, in the order the DataView presents the rows.
                For Each drModules In dvModules
                    ' A new bag is created for every row. If creation fails, the whole method
                    ' returns Nothing, unlike the exception path, which returns an empty
                    ' Hashtable.
                    If CreatePreviewBag(pbBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If
                    ' Cells are copied uncast, as in ToPreviewBag.
                    pbBag.Properties("IDModules").InitializeValues(drModules("IDModules"))
                    pbBag.Properties("FacesID").InitializeValues(drModules("FacesID"))
                    pbBag.Properties("ModuleDefID").InitializeValues(drModules("ModuleDefID"))
                    pbBag.Properties("ModuleOrder").InitializeValues(drModules("ModuleOrder"))
                    pbBag.Properties("PaneName").InitializeValues(drModules("PaneName"))
                    pbBag.Properties("ModuleTitle").InitializeValues(drModules("ModuleTitle"))
                    pbBag.Properties("AuthorizedEditRoles").InitializeValues(drModules("AuthorizedEditRoles"))
                    pbBag.Properties("CacheTime").InitializeValues(drModules("CacheTime"))
                    pbBag.Properties("ShowMobile").InitializeValues(drModules("ShowMobile"))
                    pbBag.Properties("ModuleImage").InitializeValues(drModules("ModuleImage"))
                    pbBag.Properties("ElementID").InitializeValues(drModules("ElementID"))
                    pbBag.Properties("AuthorizedViewRoles").InitializeValues(drModules("AuthorizedViewRoles"))
                    pbBag.Properties("ModuleImgTitle").InitializeValues(drModules("ModuleImgTitle"))
                    pbBag.Properties("ModuleImgBody").InitializeValues(drModules("ModuleImgBody"))
                    pbBag.Properties("ModuleAlign").InitializeValues(drModules("ModuleAlign"))
                    pbBag.Properties("TitleVisible").InitializeValues(drModules("TitleVisible"))
                    pbBag.Properties("cssTitle").InitializeValues(drModules("cssTitle"))
                    pbBag.Properties("cssBody").InitializeValues(drModules("cssBody"))
                    pbBag.Properties("hrSep").InitializeValues(drModules("hrSep"))
                    pbBag.Properties("ModItemID").InitializeValues(drModules("ModItemID"))
                    pbBag.Properties("SingleItem").InitializeValues(drModules("SingleItem"))
                    pbBag.Properties("ModuleWidth").InitializeValues(drModules("ModuleWidth"))
                    pbBag.Properties("ModuleHeight").InitializeValues(drModules("ModuleHeight"))
                    pbBag.Properties("Release").InitializeValues(drModules("Release"))
                    pbBag.Properties("CreatedByUsersID").InitializeValues(drModules("CreatedByUsersID"))
                    pbBag.Properties("CreatedDate").InitializeValues(drModules("CreatedDate"))
                    pbBag.Properties("LastUpdated").InitializeValues(drModules("LastUpdated"))
                    pbBag.Properties("Collapsible").InitializeValues(drModules("Collapsible"))
                    pbBag.Properties("Movable").InitializeValues(drModules("Movable"))
                    pbBag.Properties("WrapperSrc").InitializeValues(drModules("WrapperSrc"))
                    pbBag.Properties("ModuleVAlign").InitializeValues(drModules("ModuleVAlign"))
                    ' The id is converted to text for the lookup, so row id 42 is looked up under
                    ' the key "42". When aHash is Nothing or lacks that key, the raw id is used
                    ' instead.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(drModules("IDModules"), String)) Then
                        ' The .value member of the matching aHash entry becomes this bag's
                        ' Hashtable value. Option Strict Off lets that member be resolved at run
                        ' time if the entry is typed as Object.
                        hsBags.Add(pbBag, aHash(CType(drModules("IDModules"), String)).value)
                    Else
                        ' The fallback stores the boxed id exactly as the row holds it, here an
                        ' Integer, not the string used for the lookup.
                        hsBags.Add(pbBag, drModules("IDModules"))
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any error discards the bags built so far and returns an empty Hashtable.
                Return New Hashtable()
            End Try
            Return hsBags
        End Function

        ''' <summary>
        ''' Copies values from a bag back into a record. With no target and CreateIfNothing False,
        ''' the values go into this instance's fields directly. With a target, or with
        ''' CreateIfNothing True and no target, they go through that record's property setters.
        ''' Returns False for a Nothing bag or any read or conversion error.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbModules As PropertyBag, Optional ByRef objModules As Modules = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            If pbModules Is Nothing Then
                Return False
            End If
            Dim bSuccess As Boolean = True
            Try
                ' A record created here is assigned to the ByRef argument, so the caller receives
                ' it. When CreateIfNothing is False and no target is given, the next branch writes
                ' into this instance instead.
                If CreateIfNothing And objModules Is Nothing Then
                    objModules = New Modules
                End If
                If objModules Is Nothing Then
                    ' Direct field writes: no PropertyChange calls, no dirty flag and no Validate,
                    ' so this instance looks unmodified afterwards.
                    _IDModules = CType(pbModules.Properties("IDModules").Value, Integer)
                    ' FacesID, ModuleDefID, ElementID, ModItemID and CreatedByUsersID are read
                    ' through RawValue.ToInt32 rather than by casting Value, in both branches.
                    ' Every other field casts Value with CType.
                    _FacesID = pbModules.Properties("FacesID").RawValue.ToInt32
                    _ModuleDefID = pbModules.Properties("ModuleDefID").RawValue.ToInt32
                    _ModuleOrder = CType(pbModules.Properties("ModuleOrder").Value, Integer)
                    _PaneName = CType(pbModules.Properties("PaneName").Value, String)
                    _ModuleTitle = CType(pbModules.Properties("ModuleTitle").Value, String)
                    _AuthorizedEditRoles = CType(pbModules.Properties("AuthorizedEditRoles").Value, String)
                    _CacheTime = CType(pbModules.Properties("CacheTime").Value, Integer)
                    _ShowMobile = CType(pbModules.Properties("ShowMobile").Value, Integer)
                    _ModuleImage = CType(pbModules.Properties("ModuleImage").Value, String)
                    _ElementID = pbModules.Properties("ElementID").RawValue.ToInt32
                    _AuthorizedViewRoles = CType(pbModules.Properties("AuthorizedViewRoles").Value, String)
                    _ModuleImgTitle = CType(pbModules.Properties("ModuleImgTitle").Value, String)
                    _ModuleImgBody = CType(pbModules.Properties("ModuleImgBody").Value, String)
                    _ModuleAlign = CType(pbModules.Properties("ModuleAlign").Value, Integer)
                    ' The Boolean fields are cast from Value with CType. Under Option Strict Off
                    ' this also accepts a string such as "True".
                    _TitleVisible = CType(pbModules.Properties("TitleVisible").Value, Boolean)
                    _cssTitle = CType(pbModules.Properties("cssTitle").Value, String)
                    _cssBody = CType(pbModules.Properties("cssBody").Value, String)
                    _hrSep = CType(pbModules.Properties("hrSep").Value, Integer)
                    _ModItemID = pbModules.Properties("ModItemID").RawValue.ToInt32
                    _SingleItem = CType(pbModules.Properties("SingleItem").Value, Boolean)
                    _ModuleWidth = CType(pbModules.Properties("ModuleWidth").Value, String)
                    _ModuleHeight = CType(pbModules.Properties("ModuleHeight").Value, String)
                    _Release = CType(pbModules.Properties("Release").Value, Integer)
                    _CreatedByUsersID = pbModules.Properties("CreatedByUsersID").RawValue.ToInt32
                    _CreatedDate = CType(pbModules.Properties("CreatedDate").Value, DateTime)
                    _LastUpdated = CType(pbModules.Properties("LastUpdated").Value, DateTime)
                    _Collapsible = CType(pbModules.Properties("Collapsible").Value, Integer)
                    _Movable = CType(pbModules.Properties("Movable").Value, Integer)
                    _WrapperSrc = CType(pbModules.Properties("WrapperSrc").Value, String)
                    _ModuleVAlign = CType(pbModules.Properties("ModuleVAlign").Value, Integer)
                Else
                    ' Setter path: each value that differs fires PropertyChange, sets the dirty
                    ' flag and revalidates. A listener can cancel individual fields while the
                    ' others are still applied.
                    objModules.IDModules = CType(pbModules.Properties("IDModules").Value, Integer)
                    objModules.FacesID = pbModules.Properties("FacesID").RawValue.ToInt32
                    objModules.ModuleDefID = pbModules.Properties("ModuleDefID").RawValue.ToInt32
                    objModules.ModuleOrder = CType(pbModules.Properties("ModuleOrder").Value, Integer)
                    objModules.PaneName = CType(pbModules.Properties("PaneName").Value, String)
                    objModules.ModuleTitle = CType(pbModules.Properties("ModuleTitle").Value, String)
                    objModules.AuthorizedEditRoles = CType(pbModules.Properties("AuthorizedEditRoles").Value, String)
                    objModules.CacheTime = CType(pbModules.Properties("CacheTime").Value, Integer)
                    objModules.ShowMobile = CType(pbModules.Properties("ShowMobile").Value, Integer)
                    objModules.ModuleImage = CType(pbModules.Properties("ModuleImage").Value, String)
                    objModules.ElementID = pbModules.Properties("ElementID").RawValue.ToInt32
                    objModules.AuthorizedViewRoles = CType(pbModules.Properties("AuthorizedViewRoles").Value, String)
                    objModules.ModuleImgTitle = CType(pbModules.Properties("ModuleImgTitle").Value, String)
                    objModules.ModuleImgBody = CType(pbModules.Properties("ModuleImgBody").Value, String)
                    objModules.ModuleAlign = CType(pbModules.Properties("ModuleAlign").Value, Integer)
                    objModules.TitleVisible = CType(pbModules.Properties("TitleVisible").Value, Boolean)
                    objModules.cssTitle = CType(pbModules.Properties("cssTitle").Value, String)
                    objModules.cssBody = CType(pbModules.Properties("cssBody").Value, String)
                    objModules.hrSep = CType(pbModules.Properties("hrSep").Value, Integer)
                    objModules.ModItemID = pbModules.Properties("ModItemID").RawValue.ToInt32
                    objModules.SingleItem = CType(pbModules.Properties("SingleItem").Value, Boolean)
                    objModules.ModuleWidth = CType(pbModules.Properties("ModuleWidth").Value, String)
                    objModules.ModuleHeight = CType(pbModules.Properties("ModuleHeight").Value, String)
                    objModules.Release = CType(pbModules.Properties("Release").Value, Integer)
                    objModules.CreatedByUsersID = pbModules.Properties("CreatedByUsersID").RawValue.ToInt32
                    objModules.CreatedDate = CType(pbModules.Properties("CreatedDate").Value, DateTime)
                    objModules.LastUpdated = CType(pbModules.Properties("LastUpdated").Value, DateTime)
                    objModules.Collapsible = CType(pbModules.Properties("Collapsible").Value, Integer)
                    objModules.Movable = CType(pbModules.Properties("Movable").Value, Integer)
                    objModules.WrapperSrc = CType(pbModules.Properties("WrapperSrc").Value, String)
                    objModules.ModuleVAlign = CType(pbModules.Properties("ModuleVAlign").Value, Integer)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' An error part-way leaves the fields assigned before it already changed; only the
                ' return value signals the failure.
                Return False
            End Try
            ' Reached only when every assignment succeeded, so the result is True.
            Return bSuccess
        End Function

        ''' <summary>
        ''' Builds the empty editable bag that describes every field: its name, its type, and the
        ''' Title, Category and Description from the definition LoadProperties registered under the
        ''' same name. Plain numbers, booleans and dates use PropertySpec; free-text fields use
        ''' PropertyTextSpec; the two role lists use PropertyRoleSpec; and the creator id uses
        ''' PropertyUserSpec. The bag is stored in the ByRef argument and also returned, and Nothing
        ''' means failure.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag
                Dim prop As PropertySpec

                ' The id spec is built first and locked read-only, so the key can be shown in the
                ' bag but not edited.
                prop = New PropertySpec("IDModules", Properties("IDModules").Title, GetType(Integer), Properties("IDModules").Category, Properties("IDModules").Description)
                prop.IsReadOnly = True
                ' DisplayProperty is passed through as given, including Nothing; only
                ' DefaultProperty gets a fallback.
                pbBag.DisplayProperty = DisplayProperty
                ' Without an explicit DefaultProperty, the id becomes the bag's default property.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDModules"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("FacesID", Properties("FacesID").Title, GetType(Integer), Properties("FacesID").Category, Properties("FacesID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleDefID", Properties("ModuleDefID").Title, GetType(Integer), Properties("ModuleDefID").Category, Properties("ModuleDefID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleOrder", Properties("ModuleOrder").Title, GetType(Integer), Properties("ModuleOrder").Category, Properties("ModuleOrder").Description)
                pbBag.Properties.Add(prop)
                ' Each text spec takes an empty string and a number after the description. The
                ' number is set per field: 50 here, 256 for ModuleTitle, and 4 for ModuleWidth and
                ' ModuleHeight.
                prop = New PropertyTextSpec("PaneName", Properties("PaneName").Title, GetType(String), Properties("PaneName").Category, Properties("PaneName").Description, "", 50)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("ModuleTitle", Properties("ModuleTitle").Title, GetType(String), Properties("ModuleTitle").Category, Properties("ModuleTitle").Description, "", 256)
                pbBag.Properties.Add(prop)
                ' The two role lists are the only string fields that use PropertyRoleSpec in the
                ' editable bag, each with True as the last argument.
                prop = New PropertyRoleSpec("AuthorizedEditRoles", Properties("AuthorizedEditRoles").Title, GetType(String), Properties("AuthorizedEditRoles").Category, Properties("AuthorizedEditRoles").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("CacheTime", Properties("CacheTime").Title, GetType(Integer), Properties("CacheTime").Category, Properties("CacheTime").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ShowMobile", Properties("ShowMobile").Title, GetType(Integer), Properties("ShowMobile").Category, Properties("ShowMobile").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("ModuleImage", Properties("ModuleImage").Title, GetType(String), Properties("ModuleImage").Category, Properties("ModuleImage").Description, "", 300)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ElementID", Properties("ElementID").Title, GetType(Integer), Properties("ElementID").Category, Properties("ElementID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("AuthorizedViewRoles", Properties("AuthorizedViewRoles").Title, GetType(String), Properties("AuthorizedViewRoles").Category, Properties("AuthorizedViewRoles").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("ModuleImgTitle", Properties("ModuleImgTitle").Title, GetType(String), Properties("ModuleImgTitle").Category, Properties("ModuleImgTitle").Description, "", 300)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("ModuleImgBody", Properties("ModuleImgBody").Title, GetType(String), Properties("ModuleImgBody").Category, Properties("ModuleImgBody").Description, "", 300)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleAlign", Properties("ModuleAlign").Title, GetType(Integer), Properties("ModuleAlign").Category, Properties("ModuleAlign").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("TitleVisible", Properties("TitleVisible").Title, GetType(Boolean), Properties("TitleVisible").Category, Properties("TitleVisible").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("cssTitle", Properties("cssTitle").Title, GetType(String), Properties("cssTitle").Category, Properties("cssTitle").Description, "", 50)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("cssBody", Properties("cssBody").Title, GetType(String), Properties("cssBody").Category, Properties("cssBody").Description, "", 50)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("hrSep", Properties("hrSep").Title, GetType(Integer), Properties("hrSep").Category, Properties("hrSep").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModItemID", Properties("ModItemID").Title, GetType(Integer), Properties("ModItemID").Category, Properties("ModItemID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("SingleItem", Properties("SingleItem").Title, GetType(Boolean), Properties("SingleItem").Category, Properties("SingleItem").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("ModuleWidth", Properties("ModuleWidth").Title, GetType(String), Properties("ModuleWidth").Category, Properties("ModuleWidth").Description, "", 4)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("ModuleHeight", Properties("ModuleHeight").Title, GetType(String), Properties("ModuleHeight").Category, Properties("ModuleHeight").Description, "", 4)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(prop)
                ' The creator id gets its own PropertyUserSpec while remaining typed as Integer.
                prop = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("Collapsible", Properties("Collapsible").Title, GetType(Integer), Properties("Collapsible").Category, Properties("Collapsible").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("Movable", Properties("Movable").Title, GetType(Integer), Properties("Movable").Category, Properties("Movable").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyTextSpec("WrapperSrc", Properties("WrapperSrc").Title, GetType(String), Properties("WrapperSrc").Category, Properties("WrapperSrc").Description, "", 400)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleVAlign", Properties("ModuleVAlign").Title, GetType(Integer), Properties("ModuleVAlign").Category, Properties("ModuleVAlign").Description)
                pbBag.Properties.Add(prop)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The half-built bag is dropped, so callers, which test for Nothing, never receive
                ' it.
                pbBag = Nothing
            End Try

            Return pbBag

        End Function

        ''' <summary>
        ''' Read-only counterpart of CreatePropertyBag, used for previews. It lists the same fields
        ''' with the same types, but every string field, not only the two role lists, is described
        ''' with PropertyRoleSpec and True. The whole bag's IsReadOnly flag is set from the
        ''' argument, which defaults to True.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Try
                pbBag = New PropertyBag
                Dim prop As PropertySpec

                ' As in the editable bag, the id spec is marked read-only on its own, in addition
                ' to the bag-wide flag set at the end.
                prop = New PropertySpec("IDModules", Properties("IDModules").Title, GetType(Integer), Properties("IDModules").Category, Properties("IDModules").Description)
                prop.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDModules"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("FacesID", Properties("FacesID").Title, GetType(Integer), Properties("FacesID").Category, Properties("FacesID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleDefID", Properties("ModuleDefID").Title, GetType(Integer), Properties("ModuleDefID").Category, Properties("ModuleDefID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleOrder", Properties("ModuleOrder").Title, GetType(Integer), Properties("ModuleOrder").Category, Properties("ModuleOrder").Description)
                pbBag.Properties.Add(prop)
                ' In this bag even plain text such as PaneName uses PropertyRoleSpec, unlike the
                ' PropertyTextSpec used in CreatePropertyBag.
                prop = New PropertyRoleSpec("PaneName", Properties("PaneName").Title, GetType(String), Properties("PaneName").Category, Properties("PaneName").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("ModuleTitle", Properties("ModuleTitle").Title, GetType(String), Properties("ModuleTitle").Category, Properties("ModuleTitle").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("AuthorizedEditRoles", Properties("AuthorizedEditRoles").Title, GetType(String), Properties("AuthorizedEditRoles").Category, Properties("AuthorizedEditRoles").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("CacheTime", Properties("CacheTime").Title, GetType(Integer), Properties("CacheTime").Category, Properties("CacheTime").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ShowMobile", Properties("ShowMobile").Title, GetType(Integer), Properties("ShowMobile").Category, Properties("ShowMobile").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("ModuleImage", Properties("ModuleImage").Title, GetType(String), Properties("ModuleImage").Category, Properties("ModuleImage").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ElementID", Properties("ElementID").Title, GetType(Integer), Properties("ElementID").Category, Properties("ElementID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("AuthorizedViewRoles", Properties("AuthorizedViewRoles").Title, GetType(String), Properties("AuthorizedViewRoles").Category, Properties("AuthorizedViewRoles").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("ModuleImgTitle", Properties("ModuleImgTitle").Title, GetType(String), Properties("ModuleImgTitle").Category, Properties("ModuleImgTitle").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("ModuleImgBody", Properties("ModuleImgBody").Title, GetType(String), Properties("ModuleImgBody").Category, Properties("ModuleImgBody").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleAlign", Properties("ModuleAlign").Title, GetType(Integer), Properties("ModuleAlign").Category, Properties("ModuleAlign").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("TitleVisible", Properties("TitleVisible").Title, GetType(Boolean), Properties("TitleVisible").Category, Properties("TitleVisible").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("cssTitle", Properties("cssTitle").Title, GetType(String), Properties("cssTitle").Category, Properties("cssTitle").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("cssBody", Properties("cssBody").Title, GetType(String), Properties("cssBody").Category, Properties("cssBody").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("hrSep", Properties("hrSep").Title, GetType(Integer), Properties("hrSep").Category, Properties("hrSep").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModItemID", Properties("ModItemID").Title, GetType(Integer), Properties("ModItemID").Category, Properties("ModItemID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("SingleItem", Properties("SingleItem").Title, GetType(Boolean), Properties("SingleItem").Category, Properties("SingleItem").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("ModuleWidth", Properties("ModuleWidth").Title, GetType(String), Properties("ModuleWidth").Category, Properties("ModuleWidth").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("ModuleHeight", Properties("ModuleHeight").Title, GetType(String), Properties("ModuleHeight").Category, Properties("ModuleHeight").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyUserSpec("CreatedByUsersID", Properties("CreatedByUsersID").Title, GetType(Integer), Properties("CreatedByUsersID").Category, Properties("CreatedByUsersID").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("CreatedDate", Properties("CreatedDate").Title, GetType(Date), Properties("CreatedDate").Category, Properties("CreatedDate").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("Collapsible", Properties("Collapsible").Title, GetType(Integer), Properties("Collapsible").Category, Properties("Collapsible").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("Movable", Properties("Movable").Title, GetType(Integer), Properties("Movable").Category, Properties("Movable").Description)
                pbBag.Properties.Add(prop)
                prop = New PropertyRoleSpec("WrapperSrc", Properties("WrapperSrc").Title, GetType(String), Properties("WrapperSrc").Category, Properties("WrapperSrc").Description, True)
                pbBag.Properties.Add(prop)
                prop = New PropertySpec("ModuleVAlign", Properties("ModuleVAlign").Title, GetType(Integer), Properties("ModuleVAlign").Category, Properties("ModuleVAlign").Description)
                pbBag.Properties.Add(prop)

                ' Set after all specs are added, so the flag applies to the finished bag;
                ' ToPreviewBag and ToPreviewBags always pass True.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure this point is reached without IsReadOnly having been set, and the
                ' caller gets Nothing.
                pbBag = Nothing
            End Try

            Return pbBag

        End Function

#End Region

        ''' <summary>
        ''' Registers one PropertyDefinition per field under its exact name. CreatePropertyBag and
        ''' CreatePreviewBag read Title, Category and Description from these entries, so each name
        ''' used there must appear here.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            Properties.Add("IDModules", New PropertyDefinition("IDModules"))
            Properties.Add("FacesID", New PropertyDefinition("FacesID"))
            Properties.Add("ModuleDefID", New PropertyDefinition("ModuleDefID"))
            Properties.Add("ModuleOrder", New PropertyDefinition("ModuleOrder"))
            Properties.Add("PaneName", New PropertyDefinition("PaneName"))
            Properties.Add("ModuleTitle", New PropertyDefinition("ModuleTitle"))
            Properties.Add("AuthorizedEditRoles", New PropertyDefinition("AuthorizedEditRoles"))
            Properties.Add("CacheTime", New PropertyDefinition("CacheTime"))
            Properties.Add("ShowMobile", New PropertyDefinition("ShowMobile"))
            Properties.Add("ModuleImage", New PropertyDefinition("ModuleImage"))
            Properties.Add("ElementID", New PropertyDefinition("ElementID"))
            Properties.Add("AuthorizedViewRoles", New PropertyDefinition("AuthorizedViewRoles"))
            Properties.Add("ModuleImgTitle", New PropertyDefinition("ModuleImgTitle"))
            Properties.Add("ModuleImgBody", New PropertyDefinition("ModuleImgBody"))
            Properties.Add("ModuleAlign", New PropertyDefinition("ModuleAlign"))
            Properties.Add("TitleVisible", New PropertyDefinition("TitleVisible"))
            Properties.Add("cssTitle", New PropertyDefinition("cssTitle"))
            Properties.Add("cssBody", New PropertyDefinition("cssBody"))
            Properties.Add("hrSep", New PropertyDefinition("hrSep"))
            Properties.Add("ModItemID", New PropertyDefinition("ModItemID"))
            Properties.Add("SingleItem", New PropertyDefinition("SingleItem"))
            Properties.Add("ModuleWidth", New PropertyDefinition("ModuleWidth"))
            Properties.Add("ModuleHeight", New PropertyDefinition("ModuleHeight"))
            Properties.Add("Release", New PropertyDefinition("Release"))
            Properties.Add("CreatedByUsersID", New PropertyDefinition("CreatedByUsersID"))
            Properties.Add("CreatedDate", New PropertyDefinition("CreatedDate"))
            Properties.Add("LastUpdated", New PropertyDefinition("LastUpdated"))
            Properties.Add("Collapsible", New PropertyDefinition("Collapsible"))
            Properties.Add("Movable", New PropertyDefinition("Movable"))
            Properties.Add("WrapperSrc", New PropertyDefinition("WrapperSrc"))
            Properties.Add("ModuleVAlign", New PropertyDefinition("ModuleVAlign"))
        End Sub

#Region "IConvertible "

        ''' <summary>
        ''' Reports Object as the type code, since the record is not itself a primitive; the
        ''' conversions below are how it becomes one.
        ''' </summary>
        Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' True only for a positive id. For example, id 12 gives True, while a new record with id
        ''' 0, or any negative id, gives False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDModules > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 or -1 cannot
        ''' be converted this way.
        ''' </summary>
        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return System.Convert.ToByte(_IDModules)
        End Function

        ''' <summary>
        ''' Treats the id as a UTF-16 code unit, so id 65 becomes "A". Negative ids and ids above
        ''' 65535 throw OverflowException.
        ''' </summary>
        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return System.Convert.ToChar(_IDModules)
        End Function

        ''' <summary>
        ''' Unlike the other conversions, this returns LastUpdated rather than anything derived from
        ''' the id.
        ''' </summary>
        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Decimal, Double and Single can hold any Int32 value, so this conversion and the other
        ''' two never overflow.
        ''' </summary>
        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return System.Convert.ToDecimal(_IDModules)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return System.Convert.ToDouble(_IDModules)
        End Function

        ''' <summary>
        ''' Throws OverflowException for ids outside -32768 to 32767.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return System.Convert.ToInt16(_IDModules)
        End Function

        ''' <summary>
        ''' Returns the id unchanged. Here, as in every conversion in this region, the provider
        ''' argument is ignored.
        ''' </summary>
        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDModules
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return System.Convert.ToInt64(_IDModules)
        End Function

        ''' <summary>
        ''' Throws OverflowException for ids outside -128 to 127.
        ''' </summary>
        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return System.Convert.ToSByte(_IDModules)
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return System.Convert.ToSingle(_IDModules)
        End Function

        ''' <summary>
        ''' Same text as the parameterless ToString, for example "15" for id 15.
        ''' </summary>
        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return System.Convert.ToString(_IDModules)
        End Function

        ''' <summary>
        ''' Delegates to Convert.ChangeType on the id. Asking for String gives the id text, numeric
        ''' targets follow the overflow rules above, and unsupported target types throw
        ''' InvalidCastException.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return System.Convert.ChangeType(_IDModules, conversionType)
        End Function

        ''' <summary>
        ''' All three unsigned conversions throw OverflowException for a negative id; ToUInt16 also
        ''' throws for ids above 65535.
        ''' </summary>
        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return System.Convert.ToUInt16(_IDModules)
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return System.Convert.ToUInt32(_IDModules)
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return System.Convert.ToUInt64(_IDModules)
        End Function

#End Region

    End Class

End Namespace
