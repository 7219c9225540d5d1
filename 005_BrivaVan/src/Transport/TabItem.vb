' Holds one tab item record as a serializable object and moves its data among four forms: its own
' fields, an ADO.NET DataSet table named TabItem, editable or read-only property bags, and
' IConvertible conversions built on its ID. The same 23 field names serve as DataSet column names,
' property-bag spec names and PropertyDefinition keys, so adding or renaming a field means
' changing every mapping method. The public setters send each change through PropertyChange and
' then mark the object dirty. The constructors, Fill, FromDataSet, and FromPropertyBag when it
' loads into this instance, write the backing fields directly. When a mapping method fails, the
' exception goes to RaiseError if ThrowErrors is set and is otherwise published through
' ExceptionManager; the method then yields Nothing, False or an empty result.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks

Namespace Transport
''' <summary>
''' The XML root name TabItem is the same string passed to the base constructor and used as the
''' DataSet table name. Every public data property carries XmlAttribute, so a serialized item is a
''' single element with one attribute per field rather than child elements.
''' </summary>
<Serializable(), XmlRootAttribute("TabItem")> Public Class TabItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "Private Variables"

    ''' <summary>
    ''' The record key. Equals, ToString, the ID and IDTabItem properties, and every IConvertible
    ''' conversion except ToDateTime and GetTypeCode read this field.
    ''' </summary>
    Private _IDTabItem As Integer = 0
    Private _TabID As Integer = 0
    Private _Title As String = ""
    Private _Sort As Integer = 0
    Private _TabType As Integer = 0
    Private _TabItemID As Integer = 0
    Private _tIcon As String = ""
    Private _tIconOn As String = ""
    Private _tImage As String = ""
    Private _tImageOn As String = ""
    Private _tURL As String = ""
    Private _AuthorizedRoles As String = ""
    ''' <summary>
    ''' Has no initializer, so it starts as False, the Visual Basic default for Boolean.
    ''' </summary>
    Private _tInternal As Boolean
    Private _tTabID As Integer = 0
    Private _tElementsID As Integer = 0
    Private _tPortalID As Integer = 0
    Private _AppendVars As String = ""
    Private _Release As Integer = 0
    ''' <summary>
    ''' Initialized to the local time at construction, so a new object reports its creation time,
    ''' also through ToDateTime, until a load or a setter replaces it.
    ''' </summary>
    Private _LastUpdated As DateTime = Now
    Private _RequireLogin As Integer = 0
    Private _ItemCssOff As String = ""
    Private _ItemCssOn As String = ""
    Private _urlTarget As String = ""

#End Region

#Region "Contructors"

    ''' <summary>
    ''' Sets _Valid to True without examining any field. Every setter, constructor and Fill call
    ''' ends here, so the object is always flagged valid whatever its values are.
    ''' </summary>
    Public Overrides Sub Validate()
        _Valid = True
    End Sub

    ''' <summary>
    ''' Gives the base class the name TabItem and leaves every field at its initializer: numbers 0,
    ''' strings empty, tInternal False and LastUpdated at the current time.
    ''' </summary>
    Public Sub New()
        MyBase.New("TabItem")
        Validate()
    End Sub

    ''' <summary>
    ''' Stores the given CacheManager in the base class's Cache property and otherwise matches the
    ''' default constructor. No other member in this class reads Cache.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
        MyBase.New("TabItem")
        Cache = aCache
        Validate()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly instead of going through the setters, so no
    ''' PropertyChange notification is sent and _IsDirty is not touched while the object is being
    ''' built.
    ''' </summary>
    Public Sub New(ByVal IDTabItem As Integer, ByVal TabID As Integer, ByVal Title As String, ByVal Sort As Integer, ByVal TabType As Integer, ByVal TabItemID As Integer, ByVal tIcon As String, ByVal tIconOn As String, ByVal tImage As String, ByVal tImageOn As String, ByVal tURL As String, ByVal AuthorizedRoles As String, ByVal tInternal As Boolean, ByVal tTabID As Integer, ByVal tElementsID As Integer, ByVal tPortalID As Integer, ByVal AppendVars As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal RequireLogin As Integer, ByVal ItemCssOff As String, ByVal ItemCssOn As String, ByVal urlTarget As String)
        MyBase.New("TabItem")
        _IDTabItem = IDTabItem
        _TabID = TabID
        _Title = Title
        _Sort = Sort
        _TabType = TabType
        _TabItemID = TabItemID
        _tIcon = tIcon
        _tIconOn = tIconOn
        _tImage = tImage
        _tImageOn = tImageOn
        _tURL = tURL
        _AuthorizedRoles = AuthorizedRoles
        _tInternal = tInternal
        _tTabID = tTabID
        _tElementsID = tElementsID
        _tPortalID = tPortalID
        _AppendVars = AppendVars
        _Release = Release
        _LastUpdated = LastUpdated
        _RequireLogin = RequireLogin
        _ItemCssOff = ItemCssOff
        _ItemCssOn = ItemCssOn
        _urlTarget = urlTarget
        Validate()
    End Sub

    ''' <summary>
    ''' Loads all 23 values into an existing instance, writing the fields directly like the full
    ''' constructor. FromDataSet calls it once per row. Several neighbouring parameters share a
    ''' type, such as Sort, TabType and TabItemID, so a caller that passes arguments in the wrong
    ''' order still compiles and silently stores values in the wrong fields.
    ''' </summary>
    Public Sub Fill(ByVal IDTabItem As Integer, ByVal TabID As Integer, ByVal Title As String, ByVal Sort As Integer, ByVal TabType As Integer, ByVal TabItemID As Integer, ByVal tIcon As String, ByVal tIconOn As String, ByVal tImage As String, ByVal tImageOn As String, ByVal tURL As String, ByVal AuthorizedRoles As String, ByVal tInternal As Boolean, ByVal tTabID As Integer, ByVal tElementsID As Integer, ByVal tPortalID As Integer, ByVal AppendVars As String, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal RequireLogin As Integer, ByVal ItemCssOff As String, ByVal ItemCssOn As String, ByVal urlTarget As String)
        _IDTabItem = IDTabItem
        _TabID = TabID
        _Title = Title
        _Sort = Sort
        _TabType = TabType
        _TabItemID = TabItemID
        _tIcon = tIcon
        _tIconOn = tIconOn
        _tImage = tImage
        _tImageOn = tImageOn
        _tURL = tURL
        _AuthorizedRoles = AuthorizedRoles
        _tInternal = tInternal
        _tTabID = tTabID
        _tElementsID = tElementsID
        _tPortalID = tPortalID
        _AppendVars = AppendVars
        _Release = Release
        _LastUpdated = LastUpdated
        _RequireLogin = RequireLogin
        _ItemCssOff = ItemCssOff
        _ItemCssOn = ItemCssOn
        _urlTarget = urlTarget
        Validate()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns only the key as text: an item with IDTabItem 42 gives "42", whatever its Title is.
    ''' ToString(provider) at the end of the class gives the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _IDTabItem.ToString
    End Function

    ''' <summary>
    ''' Two objects are equal only when they have the same runtime type and the same IDTabItem; no
    ''' other field is compared. Two unsaved items that both still have ID 0 therefore compare equal
    ''' even if every other field differs, and an instance of a derived type never equals a plain
    ''' TabItem.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then Return False
        Return CType(obj, TabItem).IDTabItem = Me.IDTabItem
    End Function

    ''' <summary>
    ''' Overrides the base key property. It is hidden from property grids and left out of XML
    ''' because IDTabItem exposes the same value and is the one that gets serialized.
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDTabItem
        End Get
        Set(ByVal Value As Integer)
            ' Every setter in this class follows this guarded pattern. Assigning the current value
            ' does nothing: no notification, no dirty flag, no Validate. A real change calls
            ' PropertyChange with the property name, the new value, the old value and a cancel
            ' flag. Only if cancel is still False after that call is the field replaced, the
            ' object marked dirty and Validate run.
            If Value <> _IDTabItem Then
                Dim cancel As Boolean = False
                ' Reports the change under the name IDTabItem, not ID, so listeners see the same
                ' name whether the caller set ID or IDTabItem.
                PropertyChange(Me, "IDTabItem", Value, _IDTabItem, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _IDTabItem = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The serialized form of the key. Its setter forwards to ID, so the notification and
    ''' dirty-flag logic for the key exists in only one place.
    ''' </summary>
    <Description("The unique id assigned to the record"), XmlAttribute("IDTabItem")> _
    Public Property IDTabItem() As Integer
        Get
            Return _IDTabItem
        End Get
        Set(ByVal Value As Integer)
            Me.ID = Value
        End Set
    End Property

    ''' <summary>
    ''' For example, if TabID is 5, assigning 5 does nothing. Assigning 7 calls PropertyChange with
    ''' 7 and 5, and unless the change is cancelled it stores 7 and marks the object dirty.
    ''' </summary>
    <XmlAttribute("TabID"), Description("")> _
    Public Property TabID() As Integer
        Get
            Return _TabID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _TabID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabID", Value, _TabID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' String setters compare with the Visual Basic &lt;&gt; operator, under which Nothing equals
    ''' an empty string. Assigning Nothing to a Title that is "" is therefore not a change, and the
    ''' field stays "". ToPreviewBags uses Title as the display value for a row unless aHash
    ''' replaces it.
    ''' </summary>
    <XmlAttribute("Title"), Description("")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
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

    ''' <summary>
    ''' Integer ordering value. Like the other fields it is written to an Int32 DataSet column and
    ''' described by a PropertySpec typed Integer.
    ''' </summary>
    <Description(""), XmlAttribute("Sort")> _
    Public Property Sort() As Integer
        Get
            Return _Sort
        End Get
        Set(ByVal Value As Integer)
            If Value <> _Sort Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "Sort", Value, _Sort, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Sort = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer field with the same guarded setter. Its meaning is not interpreted anywhere in this
    ''' class.
    ''' </summary>
    <XmlAttribute("TabType"), Description("")> _
    Public Property TabType() As Integer
        Get
            Return _TabType
        End Get
        Set(ByVal Value As Integer)
            If Value <> _TabType Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabType", Value, _TabType, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabType = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from the IDTabItem key. FromPropertyBag reads it through RawValue.ToInt32
    ''' instead of Value.
    ''' </summary>
    <Description(""), XmlAttribute("TabItemID")> _
    Public Property TabItemID() As Integer
        Get
            Return _TabItemID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _TabItemID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "TabItemID", Value, _TabItemID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _TabItemID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The string fields tIcon, tIconOn, tImage and tImageOn use the same string comparison as
    ''' Title. In both bag builders each is described by a PropertyRoleSpec with a trailing True
    ''' argument rather than a plain PropertySpec.
    ''' </summary>
    <XmlAttribute("tIcon"), Description("")> _
    Public Property tIcon() As String
        Get
            Return _tIcon
        End Get
        Set(ByVal Value As String)
            If Value <> _tIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tIcon", Value, _tIcon, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tIcon = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("tIconOn")> _
    Public Property tIconOn() As String
        Get
            Return _tIconOn
        End Get
        Set(ByVal Value As String)
            If Value <> _tIconOn Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tIconOn", Value, _tIconOn, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tIconOn = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("tImage"), Description("")> _
    Public Property tImage() As String
        Get
            Return _tImage
        End Get
        Set(ByVal Value As String)
            If Value <> _tImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tImage", Value, _tImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("tImageOn")> _
    Public Property tImageOn() As String
        Get
            Return _tImageOn
        End Get
        Set(ByVal Value As String)
            If Value <> _tImageOn Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tImageOn", Value, _tImageOn, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tImageOn = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string with no format checks in this class. Any value, including an empty one, passes
    ''' Validate.
    ''' </summary>
    <XmlAttribute("tURL"), Description("")> _
    Public Property tURL() As String
        Get
            Return _tURL
        End Get
        Set(ByVal Value As String)
            If Value <> _tURL Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tURL", Value, _tURL, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tURL = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as one string. This class neither splits nor checks it, so its format is left to the
    ''' code that reads the property.
    ''' </summary>
    <XmlAttribute("AuthorizedRoles"), Description("")> _
    Public Property AuthorizedRoles() As String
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

    ''' <summary>
    ''' Boolean comparison, so only a switch between True and False counts as a change. In the
    ''' DataSet it maps to a System.Boolean column, and in the bags to a PropertySpec typed Boolean.
    ''' </summary>
    <Description(""), XmlAttribute("tInternal")> _
    Public Property tInternal() As Boolean
        Get
            Return _tInternal
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _tInternal Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tInternal", Value, _tInternal, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tInternal = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' tTabID, tElementsID and tPortalID are integers. When FromPropertyBag loads them it uses
    ''' RawValue.ToInt32, as it does for TabID and TabItemID.
    ''' </summary>
    <XmlAttribute("tTabID"), Description("")> _
    Public Property tTabID() As Integer
        Get
            Return _tTabID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tTabID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tTabID", Value, _tTabID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tTabID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("tElementsID")> _
    Public Property tElementsID() As Integer
        Get
            Return _tElementsID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tElementsID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tElementsID", Value, _tElementsID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tElementsID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("tPortalID"), Description("")> _
    Public Property tPortalID() As Integer
        Get
            Return _tPortalID
        End Get
        Set(ByVal Value As Integer)
            If Value <> _tPortalID Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "tPortalID", Value, _tPortalID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _tPortalID = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free-form string kept as given. Like the other strings it starts as "" and not as Nothing.
    ''' </summary>
    <XmlAttribute("AppendVars"), Description("")> _
    Public Property AppendVars() As String
        Get
            Return _AppendVars
        End Get
        Set(ByVal Value As String)
            If Value <> _AppendVars Then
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
    ''' Integer field that no logic in this class reads beyond copying it between forms.
    ''' </summary>
    <Description(""), XmlAttribute("Release")> _
    Public Property Release() As Integer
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

    ''' <summary>
    ''' DateTime inequality compares exact ticks, so two times that differ only by a millisecond
    ''' still count as a change and mark the object dirty. ToDateTime returns this value.
    ''' </summary>
    <Description("The last time the record was updated"), XmlAttribute("LastUpdated")> _
    Public Property LastUpdated() As DateTime
        Get
            Return _LastUpdated
        End Get
        Set(ByVal Value As DateTime)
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

    ''' <summary>
    ''' Held as an Integer, not a Boolean, in the field, the DataSet column and the bag spec. Code
    ''' that reads it must compare numbers, and ToBoolean does not look at it.
    ''' </summary>
    <Description(""), XmlAttribute("RequireLogin")> _
    Public Property RequireLogin() As Integer
        Get
            Return _RequireLogin
        End Get
        Set(ByVal Value As Integer)
            If Value <> _RequireLogin Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "RequireLogin", Value, _RequireLogin, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _RequireLogin = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' ItemCssOff and ItemCssOn are paired strings and follow the same string comparison rules as
    ''' Title.
    ''' </summary>
    <XmlAttribute("ItemCssOff"), Description("")> _
    Public Property ItemCssOff() As String
        Get
            Return _ItemCssOff
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemCssOff Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemCssOff", Value, _ItemCssOff, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemCssOff = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ItemCssOn"), Description("")> _
    Public Property ItemCssOn() As String
        Get
            Return _ItemCssOn
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemCssOn Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemCssOn", Value, _ItemCssOn, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemCssOn = Value
                    Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last field in every mapping list. A new field added after it must also be added to the
    ''' constructor, Fill, CreateDataset, both ToDataSet branches, FromDataSet, every bag method and
    ''' LoadProperties.
    ''' </summary>
    <XmlAttribute("urlTarget"), Description("")> _
    Public Property urlTarget() As String
        Get
            Return _urlTarget
        End Get
        Set(ByVal Value As String)
            If Value <> _urlTarget Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "urlTarget", Value, _urlTarget, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _urlTarget = Value
                    Validate()
                End If
            End If
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Works in two modes. With no array, it produces a table holding one row built from this
    ''' instance. With an array, it produces one row per element, for example three rows for three
    ''' items, and an empty table for a zero-length array. IDTabItem is the primary key, so two
    ''' elements with the same ID make Rows.Add throw; the error is handled and Nothing is returned.
    ''' A Nothing element also throws and is handled the same way.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objTabItem() As TabItem = Nothing) As DataSet

        Try
            Dim ds As DataSet
            ' CreateDataset replaces ds with a new DataSet that has the schema. If it fails,
            ' control skips straight to Return Nothing at the end.
            If CreateDataset(ds) Then
                Dim obj As TabItem
                Dim dr1, dr2 As DataRow
                ' Single-row mode reads the backing fields. Array mode reads the public
                ' properties, where obj.ID returns the same key as IDTabItem.
                If objTabItem Is Nothing Then
                    dr1 = ds.Tables("TabItem").NewRow
                    dr1("IDTabItem") = _IDTabItem
                    dr1("TabID") = _TabID
                    dr1("Title") = _Title
                    dr1("Sort") = _Sort
                    dr1("TabType") = _TabType
                    dr1("TabItemID") = _TabItemID
                    dr1("tIcon") = _tIcon
                    dr1("tIconOn") = _tIconOn
                    dr1("tImage") = _tImage
                    dr1("tImageOn") = _tImageOn
                    dr1("tURL") = _tURL
                    dr1("AuthorizedRoles") = _AuthorizedRoles
                    dr1("tInternal") = _tInternal
                    dr1("tTabID") = _tTabID
                    dr1("tElementsID") = _tElementsID
                    dr1("tPortalID") = _tPortalID
                    dr1("AppendVars") = _AppendVars
                    dr1("Release") = _Release
                    dr1("LastUpdated") = _LastUpdated
                    dr1("RequireLogin") = _RequireLogin
                    dr1("ItemCssOff") = _ItemCssOff
                    dr1("ItemCssOn") = _ItemCssOn
                    dr1("urlTarget") = _urlTarget
                    ' Adding the row is where the primary key is enforced, so a duplicate ID fails
                    ' here and not when the values are assigned.
                    ds.Tables("TabItem").Rows.Add(dr1)
                Else
                    For Each obj In objTabItem
                        dr2 = ds.Tables("TabItem").NewRow
                        dr2("IDTabItem") = obj.ID
                        dr2("TabID") = obj.TabID
                        dr2("Title") = obj.Title
                        dr2("Sort") = obj.Sort
                        dr2("TabType") = obj.TabType
                        dr2("TabItemID") = obj.TabItemID
                        dr2("tIcon") = obj.tIcon
                        dr2("tIconOn") = obj.tIconOn
                        dr2("tImage") = obj.tImage
                        dr2("tImageOn") = obj.tImageOn
                        dr2("tURL") = obj.tURL
                        dr2("AuthorizedRoles") = obj.AuthorizedRoles
                        dr2("tInternal") = obj.tInternal
                        dr2("tTabID") = obj.tTabID
                        dr2("tElementsID") = obj.tElementsID
                        dr2("tPortalID") = obj.tPortalID
                        dr2("AppendVars") = obj.AppendVars
                        dr2("Release") = obj.Release
                        dr2("LastUpdated") = obj.LastUpdated
                        dr2("RequireLogin") = obj.RequireLogin
                        dr2("ItemCssOff") = obj.ItemCssOff
                        dr2("ItemCssOn") = obj.ItemCssOn
                        dr2("urlTarget") = obj.urlTarget
                        ds.Tables("TabItem").Rows.Add(dr2)
                    Next
                End If
                Return ds
            End If
        Catch ex As Exception
            ' Shared error handling: with ThrowErrors set the exception goes to RaiseError,
            ' otherwise ExceptionManager publishes it. If RaiseError returns, execution continues
            ' to the fallback result below.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try
        ' Reached when CreateDataset returned False or an exception was handled.
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the table at TableIndex, which defaults to the first one. With no array, the first row
    ''' loads into this instance. With an array, the caller's array is replaced by one new TabItem
    ''' per row. It returns True only when at least one row was loaded without error.
    ''' </summary>
    Public Function FromDataSet(ByRef dsTabItem As DataSet, Optional ByRef objTabItem() As TabItem = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean
        ' A missing DataSet returns False at once, leaving both this instance and the caller's
        ' array untouched.
        If dsTabItem Is Nothing Then Return False
        Dim ReturnValue As Boolean = True
        Try
            ' An out-of-range TableIndex throws here, so it goes through the Catch and the method
            ' returns False.
            Dim dv As New DataView(dsTabItem.Tables(TableIndex))
            If dv.Count > 0 Then
                Dim x As Integer = 0
                If objTabItem Is Nothing Then
                    ' Only the first row of the view is read; any further rows are ignored in this
                    ' mode. The values are converted implicitly from Object and written straight
                    ' to the fields, so there is no notification, dirty flag or Validate. A DBNull
                    ' cell makes its conversion throw, and fields assigned before that column keep
                    ' their new values.
                    With dv.Item(0)
                        _IDTabItem = .Item("IDTabItem")
                        _TabID = .Item("TabID")
                        _Title = .Item("Title")
                        _Sort = .Item("Sort")
                        _TabType = .Item("TabType")
                        _TabItemID = .Item("TabItemID")
                        _tIcon = .Item("tIcon")
                        _tIconOn = .Item("tIconOn")
                        _tImage = .Item("tImage")
                        _tImageOn = .Item("tImageOn")
                        _tURL = .Item("tURL")
                        _AuthorizedRoles = .Item("AuthorizedRoles")
                        _tInternal = .Item("tInternal")
                        _tTabID = .Item("tTabID")
                        _tElementsID = .Item("tElementsID")
                        _tPortalID = .Item("tPortalID")
                        _AppendVars = .Item("AppendVars")
                        _Release = .Item("Release")
                        _LastUpdated = .Item("LastUpdated")
                        _RequireLogin = .Item("RequireLogin")
                        _ItemCssOff = .Item("ItemCssOff")
                        _ItemCssOn = .Item("ItemCssOn")
                        _urlTarget = .Item("urlTarget")
                    End With
                Else
                    Dim dr As DataRowView
                    ' ReDim gives the ByRef array a fresh size of dv.Count elements, discarding
                    ' what it held before. Four rows, for example, give indexes 0 to 3.
                    ReDim objTabItem(dv.Count - 1)
                    For Each dr In dv
                        ' Each row becomes a new TabItem loaded through Fill, so Validate runs but
                        ' no PropertyChange notification is sent.
                        objTabItem(x) = New TabItem
                        objTabItem(x).Fill(dr("IDTabItem"), dr("TabID"), dr("Title"), dr("Sort"), dr("TabType"), dr("TabItemID"), dr("tIcon"), dr("tIconOn"), dr("tImage"), dr("tImageOn"), dr("tURL"), dr("AuthorizedRoles"), dr("tInternal"), dr("tTabID"), dr("tElementsID"), dr("tPortalID"), dr("AppendVars"), dr("Release"), dr("LastUpdated"), dr("RequireLogin"), dr("ItemCssOff"), dr("ItemCssOn"), dr("urlTarget"))
                        x += 1
                    Next
                End If
            Else
                ' An empty table sets the caller's array to Nothing and returns False. In
                ' single-object mode the fields are left as they were.
                objTabItem = Nothing
                ReturnValue = False
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' If a row fails partway through array mode, the array keeps the items already built,
            ' and its later slots stay Nothing.
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Replaces whatever the ByRef argument held with a new DataSet containing one table, TabItem,
    ''' with 23 typed columns. The column names here are the exact keys used by ToDataSet,
    ''' FromDataSet and the DataSet-based bag methods, so all of them must agree.
    ''' </summary>
    Public Function CreateDataset(ByRef dsTabItem As DataSet) As Boolean
        Dim ReturnValue As Boolean = True
        Try
            dsTabItem = New DataSet
            Dim dt As DataTable = dsTabItem.Tables.Add("TabItem")
            ' The column is kept in a variable so it can become the primary key after all columns
            ' are added.
            Dim idCol As DataColumn = dt.Columns.Add("IDTabItem", Type.GetType("System.Int32"))
            dt.Columns.Add("TabID", Type.GetType("System.Int32"))
            dt.Columns.Add("Title", Type.GetType("System.String"))
            dt.Columns.Add("Sort", Type.GetType("System.Int32"))
            dt.Columns.Add("TabType", Type.GetType("System.Int32"))
            dt.Columns.Add("TabItemID", Type.GetType("System.Int32"))
            dt.Columns.Add("tIcon", Type.GetType("System.String"))
            dt.Columns.Add("tIconOn", Type.GetType("System.String"))
            dt.Columns.Add("tImage", Type.GetType("System.String"))
            dt.Columns.Add("tImageOn", Type.GetType("System.String"))
            dt.Columns.Add("tURL", Type.GetType("System.String"))
            dt.Columns.Add("AuthorizedRoles", Type.GetType("System.String"))
            dt.Columns.Add("tInternal", Type.GetType("System.Boolean"))
            dt.Columns.Add("tTabID", Type.GetType("System.Int32"))
            dt.Columns.Add("tElementsID", Type.GetType("System.Int32"))
            dt.Columns.Add("tPortalID", Type.GetType("System.Int32"))
            dt.Columns.Add("AppendVars", Type.GetType("System.String"))
            dt.Columns.Add("Release", Type.GetType("System.Int32"))
            dt.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            dt.Columns.Add("RequireLogin", Type.GetType("System.Int32"))
            dt.Columns.Add("ItemCssOff", Type.GetType("System.String"))
            dt.Columns.Add("ItemCssOn", Type.GetType("System.String"))
            dt.Columns.Add("urlTarget", Type.GetType("System.String"))
            ' Makes IDTabItem unique in the table: adding a second row with ID 3 when one already
            ' exists raises a ConstraintException.
            dt.PrimaryKey = New DataColumn() {idCol}
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Builds the schema with CreatePropertyBag, then sets initial values from this instance or,
    ''' when one is passed, from objTabItem. The object argument is passed ByRef but is never
    ''' reassigned.
    ''' </summary>
    Public Function ToPropertyBag( _
        Optional ByRef objTabItem As TabItem = Nothing, _
        Optional ByVal DefaultProperty As String = Nothing, _
        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try
            Dim pb As beldaVan.Core.Support.PropertyBag
            ' CreatePropertyBag sets pb through ByRef and returns the same bag, or Nothing when it
            ' fails, so this single test covers both results.
            If CreatePropertyBag(pb, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            If objTabItem Is Nothing Then
                pb.Properties("IDTabItem").InitializeValues(_IDTabItem)
                pb.Properties("TabID").InitializeValues(_TabID)
                pb.Properties("Title").InitializeValues(_Title)
                pb.Properties("Sort").InitializeValues(_Sort)
                pb.Properties("TabType").InitializeValues(_TabType)
                pb.Properties("TabItemID").InitializeValues(_TabItemID)
                pb.Properties("tIcon").InitializeValues(_tIcon)
                pb.Properties("tIconOn").InitializeValues(_tIconOn)
                pb.Properties("tImage").InitializeValues(_tImage)
                pb.Properties("tImageOn").InitializeValues(_tImageOn)
                pb.Properties("tURL").InitializeValues(_tURL)
                pb.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                pb.Properties("tInternal").InitializeValues(_tInternal)
                pb.Properties("tTabID").InitializeValues(_tTabID)
                pb.Properties("tElementsID").InitializeValues(_tElementsID)
                pb.Properties("tPortalID").InitializeValues(_tPortalID)
                pb.Properties("AppendVars").InitializeValues(_AppendVars)
                pb.Properties("Release").InitializeValues(_Release)
                pb.Properties("LastUpdated").InitializeValues(_LastUpdated)
                pb.Properties("RequireLogin").InitializeValues(_RequireLogin)
                pb.Properties("ItemCssOff").InitializeValues(_ItemCssOff)
                pb.Properties("ItemCssOn").InitializeValues(_ItemCssOn)
                pb.Properties("urlTarget").InitializeValues(_urlTarget)
            Else
                ' Reads the other object's public properties rather than its fields. The values
                ' are the same, since no getter in this class transforms its field.
                pb.Properties("IDTabItem").InitializeValues(objTabItem.IDTabItem)
                pb.Properties("TabID").InitializeValues(objTabItem.TabID)
                pb.Properties("Title").InitializeValues(objTabItem.Title)
                pb.Properties("Sort").InitializeValues(objTabItem.Sort)
                pb.Properties("TabType").InitializeValues(objTabItem.TabType)
                pb.Properties("TabItemID").InitializeValues(objTabItem.TabItemID)
                pb.Properties("tIcon").InitializeValues(objTabItem.tIcon)
                pb.Properties("tIconOn").InitializeValues(objTabItem.tIconOn)
                pb.Properties("tImage").InitializeValues(objTabItem.tImage)
                pb.Properties("tImageOn").InitializeValues(objTabItem.tImageOn)
                pb.Properties("tURL").InitializeValues(objTabItem.tURL)
                pb.Properties("AuthorizedRoles").InitializeValues(objTabItem.AuthorizedRoles)
                pb.Properties("tInternal").InitializeValues(objTabItem.tInternal)
                pb.Properties("tTabID").InitializeValues(objTabItem.tTabID)
                pb.Properties("tElementsID").InitializeValues(objTabItem.tElementsID)
                pb.Properties("tPortalID").InitializeValues(objTabItem.tPortalID)
                pb.Properties("AppendVars").InitializeValues(objTabItem.AppendVars)
                pb.Properties("Release").InitializeValues(objTabItem.Release)
                pb.Properties("LastUpdated").InitializeValues(objTabItem.LastUpdated)
                pb.Properties("RequireLogin").InitializeValues(objTabItem.RequireLogin)
                pb.Properties("ItemCssOff").InitializeValues(objTabItem.ItemCssOff)
                pb.Properties("ItemCssOn").InitializeValues(objTabItem.ItemCssOn)
                pb.Properties("urlTarget").InitializeValues(objTabItem.urlTarget)
            End If
            Return pb

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Assigning to the function name sets the return value, and the function then ends
            ' after End Try, so a failure yields Nothing.
            ToPropertyBag = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a new bag from the row at RowIndex in the table at TableIndex. With three rows,
    ''' RowIndex 0 to 2 give a filled bag. RowIndex 3 gives a bag that has every spec but no values
    ''' set. A negative RowIndex passes the count test but makes Item throw, so the result is
    ''' Nothing.
    ''' </summary>
    Public Function ToPropertyBag( _
        ByRef dsTabItem As DataSet, _
        Optional ByVal RowIndex As Integer = 0, _
        Optional ByVal TableIndex As Integer = 0, _
        Optional ByVal DefaultProperty As String = Nothing, _
        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' With no DataSet, returns a blank bag from CreatePropertyBag whose default property is
        ' IDTabItem and which has no display property and no values.
        If dsTabItem Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
        Dim ReturnValue As Boolean = True
        Dim pb As beldaVan.Core.Support.PropertyBag
        Try
            If CreatePropertyBag(pb, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsTabItem.Tables(TableIndex))
            If dv.Count > RowIndex Then
                ' Passes each cell to InitializeValues as the row holds it, without the type
                ' conversions FromDataSet performs.
                With dv.Item(RowIndex)
                    pb.Properties("IDTabItem").InitializeValues(.Item("IDTabItem"))
                    pb.Properties("TabID").InitializeValues(.Item("TabID"))
                    pb.Properties("Title").InitializeValues(.Item("Title"))
                    pb.Properties("Sort").InitializeValues(.Item("Sort"))
                    pb.Properties("TabType").InitializeValues(.Item("TabType"))
                    pb.Properties("TabItemID").InitializeValues(.Item("TabItemID"))
                    pb.Properties("tIcon").InitializeValues(.Item("tIcon"))
                    pb.Properties("tIconOn").InitializeValues(.Item("tIconOn"))
                    pb.Properties("tImage").InitializeValues(.Item("tImage"))
                    pb.Properties("tImageOn").InitializeValues(.Item("tImageOn"))
                    pb.Properties("tURL").InitializeValues(.Item("tURL"))
                    pb.Properties("AuthorizedRoles").InitializeValues(.Item("AuthorizedRoles"))
                    pb.Properties("tInternal").InitializeValues(.Item("tInternal"))
                    pb.Properties("tTabID").InitializeValues(.Item("tTabID"))
                    pb.Properties("tElementsID").InitializeValues(.Item("tElementsID"))
                    pb.Properties("tPortalID").InitializeValues(.Item("tPortalID"))
                    pb.Properties("AppendVars").InitializeValues(.Item("AppendVars"))
                    pb.Properties("Release").InitializeValues(.Item("Release"))
                    pb.Properties("LastUpdated").InitializeValues(.Item("LastUpdated"))
                    pb.Properties("RequireLogin").InitializeValues(.Item("RequireLogin"))
                    pb.Properties("ItemCssOff").InitializeValues(.Item("ItemCssOff"))
                    pb.Properties("ItemCssOn").InitializeValues(.Item("ItemCssOn"))
                    pb.Properties("urlTarget").InitializeValues(.Item("urlTarget"))
                End With
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure the partly filled bag is dropped, and Nothing is returned.
            pb = Nothing
        End Try
        Return pb
    End Function

    ''' <summary>
    ''' Works the same way as the DataSet overload of ToPropertyBag, but builds its schema with
    ''' CreatePreviewBag and the read-only flag set to True. The no-DataSet path returns a blank bag
    ''' from CreatePropertyBag instead, which gets no IsReadOnly setting here.
    ''' </summary>
    Public Function ToPreviewBag( _
        ByRef dsTabItem As DataSet, _
        Optional ByVal RowIndex As Integer = 0, _
        Optional ByVal TableIndex As Integer = 0, _
        Optional ByVal DefaultProperty As String = Nothing, _
        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        If dsTabItem Is Nothing Then Return CreatePropertyBag(Nothing, Nothing, Nothing)
        Dim ReturnValue As Boolean = True
        Dim pb As beldaVan.Core.Support.PropertyBag
        Try
            ' A failed schema build returns Nothing immediately, without reading the DataSet.
            If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
            Dim dv As New DataView(dsTabItem.Tables(TableIndex))
            ' The same index rule applies: RowIndex must be below the row count for values to be
            ' set.
            If dv.Count > RowIndex Then
                With dv.Item(RowIndex)
                    pb.Properties("IDTabItem").InitializeValues(.Item("IDTabItem"))
                    pb.Properties("TabID").InitializeValues(.Item("TabID"))
                    pb.Properties("Title").InitializeValues(.Item("Title"))
                    pb.Properties("Sort").InitializeValues(.Item("Sort"))
                    pb.Properties("TabType").InitializeValues(.Item("TabType"))
                    pb.Properties("TabItemID").InitializeValues(.Item("TabItemID"))
                    pb.Properties("tIcon").InitializeValues(.Item("tIcon"))
                    pb.Properties("tIconOn").InitializeValues(.Item("tIconOn"))
                    pb.Properties("tImage").InitializeValues(.Item("tImage"))
                    pb.Properties("tImageOn").InitializeValues(.Item("tImageOn"))
                    pb.Properties("tURL").InitializeValues(.Item("tURL"))
                    pb.Properties("AuthorizedRoles").InitializeValues(.Item("AuthorizedRoles"))
                    pb.Properties("tInternal").InitializeValues(.Item("tInternal"))
                    pb.Properties("tTabID").InitializeValues(.Item("tTabID"))
                    pb.Properties("tElementsID").InitializeValues(.Item("tElementsID"))
                    pb.Properties("tPortalID").InitializeValues(.Item("tPortalID"))
                    pb.Properties("AppendVars").InitializeValues(.Item("AppendVars"))
                    pb.Properties("Release").InitializeValues(.Item("Release"))
                    pb.Properties("LastUpdated").InitializeValues(.Item("LastUpdated"))
                    pb.Properties("RequireLogin").InitializeValues(.Item("RequireLogin"))
                    pb.Properties("ItemCssOff").InitializeValues(.Item("ItemCssOff"))
                    pb.Properties("ItemCssOn").InitializeValues(.Item("ItemCssOn"))
                    pb.Properties("urlTarget").InitializeValues(.Item("urlTarget"))
                End With
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            pb = Nothing
        End Try
        Return pb
    End Function

    ''' <summary>
    ''' Builds one read-only preview bag per row and returns them in a Hashtable keyed by the bag
    ''' itself, with display text as the value. For example, rows with IDs 1 and 2 titled Home and
    ''' News, plus an aHash containing ID 2, give Home for the first bag and the value aHash holds
    ''' for ID 2 for the second. Hashtable enumeration order is not row order.
    ''' </summary>
    Public Function ToPreviewBags( _
        ByRef dsTabItem As DataSet, _
        Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, _
        Optional ByVal TableIndex As Integer = 0, _
        Optional ByVal DefaultProperty As String = Nothing, _
        Optional ByVal DisplayProperty As String = Nothing) As Hashtable

        Dim colResults As New Hashtable
        ' A missing DataSet gives an empty Hashtable, not Nothing.
        If dsTabItem Is Nothing Then Return colResults
        Try
            Dim dv As New DataView(dsTabItem.Tables(TableIndex))
            For Each dr As DataRowView In dv
                Dim pb As beldaVan.Core.Support.PropertyBag
                ' If a bag cannot be built, the method returns Nothing and drops the bags made for
                ' earlier rows, so callers must handle both Nothing and an empty table.
                If CreatePreviewBag(pb, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                pb.Properties("IDTabItem").InitializeValues(dr("IDTabItem"))
                pb.Properties("TabID").InitializeValues(dr("TabID"))
                pb.Properties("Title").InitializeValues(dr("Title"))
                pb.Properties("Sort").InitializeValues(dr("Sort"))
                pb.Properties("TabType").InitializeValues(dr("TabType"))
                pb.Properties("TabItemID").InitializeValues(dr("TabItemID"))
                pb.Properties("tIcon").InitializeValues(dr("tIcon"))
                pb.Properties("tIconOn").InitializeValues(dr("tIconOn"))
                pb.Properties("tImage").InitializeValues(dr("tImage"))
                pb.Properties("tImageOn").InitializeValues(dr("tImageOn"))
                pb.Properties("tURL").InitializeValues(dr("tURL"))
                pb.Properties("AuthorizedRoles").InitializeValues(dr("AuthorizedRoles"))
                pb.Properties("tInternal").InitializeValues(dr("tInternal"))
                pb.Properties("tTabID").InitializeValues(dr("tTabID"))
                pb.Properties("tElementsID").InitializeValues(dr("tElementsID"))
                pb.Properties("tPortalID").InitializeValues(dr("tPortalID"))
                pb.Properties("AppendVars").InitializeValues(dr("AppendVars"))
                pb.Properties("Release").InitializeValues(dr("Release"))
                pb.Properties("LastUpdated").InitializeValues(dr("LastUpdated"))
                pb.Properties("RequireLogin").InitializeValues(dr("RequireLogin"))
                pb.Properties("ItemCssOff").InitializeValues(dr("ItemCssOff"))
                pb.Properties("ItemCssOn").InitializeValues(dr("ItemCssOn"))
                pb.Properties("urlTarget").InitializeValues(dr("urlTarget"))
                ' OrElse skips the ContainsKey call when no aHash was given. A row whose ID is
                ' missing from aHash falls back to its Title.
                If aHash Is Nothing OrElse Not aHash.ContainsKey(dr("IDTabItem")) Then
                    colResults.Add(pb, dr("Title"))
                Else
                    colResults.Add(pb, aHash(dr("IDTabItem")).value)
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' An exception replaces any partial results with an empty Hashtable.
            colResults = New Hashtable
        End Try
        Return colResults
    End Function

    ''' <summary>
    ''' Copies bag values either into this instance or into a target object. When CreateIfNothing is
    ''' True and no target is given, a new TabItem is created and handed back to the caller through
    ''' the ByRef argument.
    ''' </summary>
    Public Function FromPropertyBag( _
            ByRef pbTabItem As beldaVan.Core.Support.PropertyBag, _
            Optional ByRef objTabItem As TabItem = Nothing, _
            Optional ByVal CreateIfNothing As Boolean = False) As Boolean
        ' A missing bag returns False without changing anything.
        If pbTabItem Is Nothing Then Return False
        Dim ReturnValue As Boolean = True
        Try
            ' And evaluates both operands, which does no harm here because both are plain reads.
            If CreateIfNothing And objTabItem Is Nothing Then objTabItem = New TabItem
            If objTabItem Is Nothing Then
                ' The load into this instance writes fields directly, so there is no notification,
                ' dirty flag or Validate. Value results are converted implicitly to the field
                ' types.
                _IDTabItem = pbTabItem.Properties("IDTabItem").Value
                ' TabID, TabItemID, tTabID, tElementsID and tPortalID are read through
                ' RawValue.ToInt32. All other fields use Value.
                _TabID = pbTabItem.Properties("TabID").RawValue.ToInt32
                _Title = pbTabItem.Properties("Title").Value
                _Sort = pbTabItem.Properties("Sort").Value
                _TabType = pbTabItem.Properties("TabType").Value
                _TabItemID = pbTabItem.Properties("TabItemID").RawValue.ToInt32
                _tIcon = pbTabItem.Properties("tIcon").Value
                _tIconOn = pbTabItem.Properties("tIconOn").Value
                _tImage = pbTabItem.Properties("tImage").Value
                _tImageOn = pbTabItem.Properties("tImageOn").Value
                _tURL = pbTabItem.Properties("tURL").Value
                _AuthorizedRoles = pbTabItem.Properties("AuthorizedRoles").Value
                _tInternal = pbTabItem.Properties("tInternal").Value
                _tTabID = pbTabItem.Properties("tTabID").RawValue.ToInt32
                _tElementsID = pbTabItem.Properties("tElementsID").RawValue.ToInt32
                _tPortalID = pbTabItem.Properties("tPortalID").RawValue.ToInt32
                _AppendVars = pbTabItem.Properties("AppendVars").Value
                _Release = pbTabItem.Properties("Release").Value
                _LastUpdated = pbTabItem.Properties("LastUpdated").Value
                _RequireLogin = pbTabItem.Properties("RequireLogin").Value
                _ItemCssOff = pbTabItem.Properties("ItemCssOff").Value
                _ItemCssOn = pbTabItem.Properties("ItemCssOn").Value
                _urlTarget = pbTabItem.Properties("urlTarget").Value
            Else
                ' The load into the target goes through its public setters, so only the values
                ' that actually differ send a notification and mark it dirty. A target with TabID
                ' 5 and a bag holding 5 gets no event for TabID. Title changing from A to B gives
                ' one event, which can be cancelled. IDTabItem is routed through ID.
                objTabItem.IDTabItem = pbTabItem.Properties("IDTabItem").Value
                objTabItem.TabID = pbTabItem.Properties("TabID").RawValue.ToInt32
                objTabItem.Title = pbTabItem.Properties("Title").Value
                objTabItem.Sort = pbTabItem.Properties("Sort").Value
                objTabItem.TabType = pbTabItem.Properties("TabType").Value
                objTabItem.TabItemID = pbTabItem.Properties("TabItemID").RawValue.ToInt32
                objTabItem.tIcon = pbTabItem.Properties("tIcon").Value
                objTabItem.tIconOn = pbTabItem.Properties("tIconOn").Value
                objTabItem.tImage = pbTabItem.Properties("tImage").Value
                objTabItem.tImageOn = pbTabItem.Properties("tImageOn").Value
                objTabItem.tURL = pbTabItem.Properties("tURL").Value
                objTabItem.AuthorizedRoles = pbTabItem.Properties("AuthorizedRoles").Value
                objTabItem.tInternal = pbTabItem.Properties("tInternal").Value
                objTabItem.tTabID = pbTabItem.Properties("tTabID").RawValue.ToInt32
                objTabItem.tElementsID = pbTabItem.Properties("tElementsID").RawValue.ToInt32
                objTabItem.tPortalID = pbTabItem.Properties("tPortalID").RawValue.ToInt32
                objTabItem.AppendVars = pbTabItem.Properties("AppendVars").Value
                objTabItem.Release = pbTabItem.Properties("Release").Value
                objTabItem.LastUpdated = pbTabItem.Properties("LastUpdated").Value
                objTabItem.RequireLogin = pbTabItem.Properties("RequireLogin").Value
                objTabItem.ItemCssOff = pbTabItem.Properties("ItemCssOff").Value
                objTabItem.ItemCssOn = pbTabItem.Properties("ItemCssOn").Value
                objTabItem.urlTarget = pbTabItem.Properties("urlTarget").Value
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Values assigned before the failing property keep their new contents, so the target
            ' may be left partly updated.
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Adds one spec per field, in DataSet column order. Each spec takes its title, category and
    ''' description from the Properties entry of the same name, which LoadProperties adds, so every
    ''' name used here must exist there. String fields get a PropertyRoleSpec with a trailing True;
    ''' the others get a PropertySpec with their CLR type.
    ''' </summary>
    Public Function CreatePropertyBag( _
    ByRef pbBag As beldaVan.Core.Support.PropertyBag, _
    Optional ByVal DefaultProperty As String = Nothing, _
    Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim psDesc As beldaVan.Core.Support.PropertySpec
            psDesc = New beldaVan.Core.Support.PropertySpec("IDTabItem", Properties("IDTabItem").Title, GetType(Integer), Properties("IDTabItem").Category, Properties("IDTabItem").Description)
            ' The key is read-only in the bag even though the class's own ID setter allows
            ' changes.
            psDesc.IsReadOnly = True
            ' The display property is passed through even when it is Nothing. The default property
            ' falls back to IDTabItem when none is given.
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDTabItem"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("TabType", Properties("TabType").Title, GetType(Integer), Properties("TabType").Category, Properties("TabType").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("TabItemID", Properties("TabItemID").Title, GetType(Integer), Properties("TabItemID").Category, Properties("TabItemID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tIcon", Properties("tIcon").Title, GetType(String), Properties("tIcon").Category, Properties("tIcon").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tIconOn", Properties("tIconOn").Title, GetType(String), Properties("tIconOn").Category, Properties("tIconOn").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tImage", Properties("tImage").Title, GetType(String), Properties("tImage").Category, Properties("tImage").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tImageOn", Properties("tImageOn").Title, GetType(String), Properties("tImageOn").Category, Properties("tImageOn").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tURL", Properties("tURL").Title, GetType(String), Properties("tURL").Category, Properties("tURL").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tInternal", Properties("tInternal").Title, GetType(Boolean), Properties("tInternal").Category, Properties("tInternal").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tTabID", Properties("tTabID").Title, GetType(Integer), Properties("tTabID").Category, Properties("tTabID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tElementsID", Properties("tElementsID").Title, GetType(Integer), Properties("tElementsID").Category, Properties("tElementsID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tPortalID", Properties("tPortalID").Title, GetType(Integer), Properties("tPortalID").Category, Properties("tPortalID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("ItemCssOff", Properties("ItemCssOff").Title, GetType(String), Properties("ItemCssOff").Category, Properties("ItemCssOff").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("ItemCssOn", Properties("ItemCssOn").Title, GetType(String), Properties("ItemCssOn").Category, Properties("ItemCssOn").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("urlTarget", Properties("urlTarget").Title, GetType(String), Properties("urlTarget").Category, Properties("urlTarget").Description, True)
            pbBag.Properties.Add(psDesc)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' A failure sets the ByRef bag to Nothing as well as the return value, so callers can
            ' test either one.
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

    ''' <summary>
    ''' Builds the same list of specs as CreatePropertyBag and also sets the bag's IsReadOnly flag,
    ''' which defaults to True. The two lists are separate copies, so a field change must be made in
    ''' both.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag
            Dim psDesc As beldaVan.Core.Support.PropertySpec
            psDesc = New beldaVan.Core.Support.PropertySpec("IDTabItem", Properties("IDTabItem").Title, GetType(Integer), Properties("IDTabItem").Category, Properties("IDTabItem").Description)
            psDesc.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDTabItem"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("TabType", Properties("TabType").Title, GetType(Integer), Properties("TabType").Category, Properties("TabType").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("TabItemID", Properties("TabItemID").Title, GetType(Integer), Properties("TabItemID").Category, Properties("TabItemID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tIcon", Properties("tIcon").Title, GetType(String), Properties("tIcon").Category, Properties("tIcon").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tIconOn", Properties("tIconOn").Title, GetType(String), Properties("tIconOn").Category, Properties("tIconOn").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tImage", Properties("tImage").Title, GetType(String), Properties("tImage").Category, Properties("tImage").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tImageOn", Properties("tImageOn").Title, GetType(String), Properties("tImageOn").Category, Properties("tImageOn").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("tURL", Properties("tURL").Title, GetType(String), Properties("tURL").Category, Properties("tURL").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tInternal", Properties("tInternal").Title, GetType(Boolean), Properties("tInternal").Category, Properties("tInternal").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tTabID", Properties("tTabID").Title, GetType(Integer), Properties("tTabID").Category, Properties("tTabID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tElementsID", Properties("tElementsID").Title, GetType(Integer), Properties("tElementsID").Category, Properties("tElementsID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("tPortalID", Properties("tPortalID").Title, GetType(Integer), Properties("tPortalID").Category, Properties("tPortalID").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("ItemCssOff", Properties("ItemCssOff").Title, GetType(String), Properties("ItemCssOff").Category, Properties("ItemCssOff").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("ItemCssOn", Properties("ItemCssOn").Title, GetType(String), Properties("ItemCssOn").Category, Properties("ItemCssOn").Description, True)
            pbBag.Properties.Add(psDesc)
            psDesc = New beldaVan.Core.Support.PropertyRoleSpec("urlTarget", Properties("urlTarget").Title, GetType(String), Properties("urlTarget").Category, Properties("urlTarget").Description, True)
            pbBag.Properties.Add(psDesc)
            ' The flag is set only after every spec has been added, and is skipped if an earlier
            ' step throws.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            pbBag = Nothing
        End Try
        Return pbBag
    End Function

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Registers a PropertyDefinition for each field under its field name. Both bag builders look
    ''' these names up for each spec's title, category and description, so a field missing here
    ''' cannot be added to a bag.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        Properties.Add("IDTabItem", New beldaVan.Core.Support.PropertyDefinition("IDTabItem"))
        Properties.Add("TabID", New beldaVan.Core.Support.PropertyDefinition("TabID"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("Sort", New beldaVan.Core.Support.PropertyDefinition("Sort"))
        Properties.Add("TabType", New beldaVan.Core.Support.PropertyDefinition("TabType"))
        Properties.Add("TabItemID", New beldaVan.Core.Support.PropertyDefinition("TabItemID"))
        Properties.Add("tIcon", New beldaVan.Core.Support.PropertyDefinition("tIcon"))
        Properties.Add("tIconOn", New beldaVan.Core.Support.PropertyDefinition("tIconOn"))
        Properties.Add("tImage", New beldaVan.Core.Support.PropertyDefinition("tImage"))
        Properties.Add("tImageOn", New beldaVan.Core.Support.PropertyDefinition("tImageOn"))
        Properties.Add("tURL", New beldaVan.Core.Support.PropertyDefinition("tURL"))
        Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles"))
        Properties.Add("tInternal", New beldaVan.Core.Support.PropertyDefinition("tInternal"))
        Properties.Add("tTabID", New beldaVan.Core.Support.PropertyDefinition("tTabID"))
        Properties.Add("tElementsID", New beldaVan.Core.Support.PropertyDefinition("tElementsID"))
        Properties.Add("tPortalID", New beldaVan.Core.Support.PropertyDefinition("tPortalID"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("RequireLogin", New beldaVan.Core.Support.PropertyDefinition("RequireLogin"))
        Properties.Add("ItemCssOff", New beldaVan.Core.Support.PropertyDefinition("ItemCssOff"))
        Properties.Add("ItemCssOn", New beldaVan.Core.Support.PropertyDefinition("ItemCssOn"))
        Properties.Add("urlTarget", New beldaVan.Core.Support.PropertyDefinition("urlTarget"))
    End Sub

#End Region

#Region "IConvertible"

    ''' <summary>
    ''' Reports Object, so Convert treats the item as a general object and calls the members below
    ''' to convert it.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' True only for a positive key: ID 7 gives True, while 0 or -1 give False.
    ''' </summary>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        If _IDTabItem > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Convert.ToByte accepts only 0 to 255. ID 300 throws an OverflowException, which is not
    ''' caught here.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
        Return Convert.ToByte(_IDTabItem)
    End Function

    ''' <summary>
    ''' Turns the key into the character with that code, so 65 gives A. Values outside 0 to 65535
    ''' throw an OverflowException.
    ''' </summary>
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar
        Return Convert.ToChar(_IDTabItem)
    End Function

    ''' <summary>
    ''' The only conversion based on LastUpdated instead of the key. The provider is ignored.
    ''' </summary>
    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
        Return _LastUpdated
    End Function

    ''' <summary>
    ''' Decimal and Double both hold every Int32 key exactly, so these conversions never lose
    ''' digits.
    ''' </summary>
    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        Return Convert.ToDecimal(_IDTabItem)
    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
        Return Convert.ToDouble(_IDTabItem)
    End Function

    ''' <summary>
    ''' The range is -32768 to 32767. ID 40000 throws an OverflowException.
    ''' </summary>
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements IConvertible.ToInt16
        Return Convert.ToInt16(_IDTabItem)
    End Function

    ''' <summary>
    ''' Returns the key as it is, with no range check needed.
    ''' </summary>
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements IConvertible.ToInt32
        Return _IDTabItem
    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements IConvertible.ToInt64
        Return Convert.ToInt64(_IDTabItem)
    End Function

    ''' <summary>
    ''' The range is -128 to 127, so any larger key throws.
    ''' </summary>
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
        Return Convert.ToSByte(_IDTabItem)
    End Function

    ''' <summary>
    ''' Single holds integers exactly only up to 16,777,216, so ID 16,777,217 comes back as
    ''' 16,777,216.
    ''' </summary>
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
        Return Convert.ToSingle(_IDTabItem)
    End Function

    ''' <summary>
    ''' Ignores the provider and gives the same digits as ToString().
    ''' </summary>
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(_IDTabItem)
    End Function

    ''' <summary>
    ''' Converts the key with Convert.ChangeType and no provider. String gives "42" for ID 42.
    ''' DateTime throws an InvalidCastException, unlike ToDateTime, which returns LastUpdated.
    ''' </summary>
    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
        Return Convert.ChangeType(_IDTabItem, conversionType)
    End Function

    ''' <summary>
    ''' Unsigned conversions reject negative keys with an OverflowException. UInt16 also rejects
    ''' keys above 65535.
    ''' </summary>
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements IConvertible.ToUInt16
        Return Convert.ToUInt16(_IDTabItem)
    End Function

    ''' <summary>
    ''' Any non-negative Int32 key fits, and a negative one throws.
    ''' </summary>
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements IConvertible.ToUInt32
        Return Convert.ToUInt32(_IDTabItem)
    End Function

    ''' <summary>
    ''' Every non-negative key fits in UInt64. A negative key throws.
    ''' </summary>
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements IConvertible.ToUInt64
        Return Convert.ToUInt64(_IDTabItem)
    End Function

#End Region

End Class
End Namespace
