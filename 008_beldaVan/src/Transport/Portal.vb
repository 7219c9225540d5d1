' Represents one portal record as a change-tracked object and moves its 23 values between four
' forms: its own fields, a one-table DataSet, editable PropertyBags, and a Hashtable of read-only
' preview bags. Each public setter reports the change through PropertyChange, marks the object
' dirty and revalidates. Fill, the single-record branch of FromDataSet and the field branch of
' FromPropertyBag write the fields directly and skip that tracking. The column names in
' CreateDataset, the keys registered in LoadProperties and the spec names in the bag builders are
' the same strings, and every conversion looks values up by them, so a field must be renamed in
' all of them together. Identity, equality, ToString and every IConvertible conversion except
' GetTypeCode depend only on the integer IDPortal.
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Runtime.InteropServices

Namespace Transport

    ''' <summary>
    ''' Serializable and XmlRoot "Portal" let the object be serialized by the runtime formatter or
    ''' by XmlSerializer. With XmlSerializer, each public property that carries XmlAttribute becomes
    ''' an attribute on one Portal element. ID is excluded, so the key appears only once, as
    ''' IDPortal. Implementing IConvertible lets Convert and other conversion code treat a Portal as
    ''' its integer key.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlRootAttribute("Portal")> Public Class Portal
        Inherits Base
        Implements IConvertible

        'db Manipulation Functions *********************************
#Region "Validate"
        ''' <summary>
        ''' Validation here accepts any combination of values, because _Valid is set True
        ''' unconditionally. The constructors, Fill and each successful setter all end by calling
        ''' Validate, so a rule added here runs on all of those paths. The single-record branch of
        ''' FromDataSet and the field branch of FromPropertyBag do not call it.
        ''' </summary>
        Overrides Sub Validate()
            _Valid = True
        End Sub
#End Region

        ''' <summary>
        ''' Builds an empty portal in which every field keeps its declared default: ID 0, empty
        ''' strings, zero integers and False flags. No cache is attached. The base receives
        ''' "Portal", the same string used as the XML root and as the DataSet table name.
        ''' </summary>
        Sub New()
            MyBase.New("Portal")
            Validate()
        End Sub

        'Constructor *******************************************
        Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Portal")
            ' Works like the parameterless constructor but also stores the caller's CacheManager
            ' in Cache. The ByRef parameter is only read here, so the caller's variable is not
            ' reassigned.
            Cache = aCache
            Validate()
        End Sub
#Region " Sub New of a set of values "
        ''' <summary>
        ''' Builds a fully populated portal in one step, taking the 23 values in the same order as
        ''' Fill and as the DataSet columns. Fields are written directly, so PropertyChange is not
        ''' raised and _IsDirty is not touched. No cache is attached on this path.
        ''' </summary>
        Sub New(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String)
            MyBase.New("Portal")

            _IDPortal = IDPortal
            _PortalAlias = PortalAlias
            _PortalName = PortalName
            _AlwaysShowEditButton = AlwaysShowEditButton
            _MainURL = MainURL
            _PortalShort = PortalShort
            _DefaultPortal = DefaultPortal
            _Description = Description
            _Terms = Terms
            _Release = Release
            _IsProtect = IsProtect
            _AuthorizedViewRoles = AuthorizedViewRoles
            _SkinsID = SkinsID
            _FacesID = FacesID
            _IsSkinable = IsSkinable
            _IsFacable = IsFacable
            _LanguageID = LanguageID
            _FaceGroupsID = FaceGroupsID
            _ptGUID = ptGUID
            _pMajor = pMajor
            _pMinor = pMinor
            _pRev = pRev
            _iconPortal = iconPortal

            ' Runs once, after every field is assigned, so any future rule sees the complete
            ' record rather than a half-filled one.
            Validate()

        End Sub
#End Region

#Region " Fill subroutine "
        ''' <summary>
        ''' Reloads an existing instance with a full set of values, as FromDataSet does for each row
        ''' in array mode. Like the value constructor, it bypasses the property setters. That means
        ''' no PropertyChange notification, no change to _IsDirty and no per-field Validate, only
        ''' one Validate at the end. Use the setters instead when the change must be tracked.
        ''' </summary>
        Public Sub Fill(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String)

            _IDPortal = IDPortal
            _PortalAlias = PortalAlias
            _PortalName = PortalName
            _AlwaysShowEditButton = AlwaysShowEditButton
            _MainURL = MainURL
            _PortalShort = PortalShort
            _DefaultPortal = DefaultPortal
            _Description = Description
            _Terms = Terms
            _Release = Release
            _IsProtect = IsProtect
            _AuthorizedViewRoles = AuthorizedViewRoles
            _SkinsID = SkinsID
            _FacesID = FacesID
            _IsSkinable = IsSkinable
            _IsFacable = IsFacable
            _LanguageID = LanguageID
            _FaceGroupsID = FaceGroupsID
            _ptGUID = ptGUID
            _pMajor = pMajor
            _pMinor = pMinor
            _pRev = pRev
            _iconPortal = iconPortal

            Validate()

        End Sub
#End Region

        ''' <summary>
        ''' Returns the key as text; for example, IDPortal 12 gives "12". It Shadows rather than
        ''' Overrides, so code that calls ToString through a Base or Object reference gets the
        ''' inherited implementation, not this one.
        ''' </summary>
        Public Shadows Function ToString() As String
            Return _IDPortal.ToString
        End Function

        ''' <summary>
        ''' Two portals are equal when they have exactly the same runtime type and the same
        ''' IDPortal; every other field is ignored. A portal with ID 5 that has been edited in
        ''' memory therefore still equals another portal with ID 5. Nothing and objects of other
        ''' types compare unequal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' The GetType comparison is exact, so an instance of a class derived from Portal never
            ' equals a plain Portal, even with the same ID. OrElse short-circuits, so obj.GetType
            ' is never called on Nothing.
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            Else
                Return CType(obj, Portal).IDPortal = IDPortal
            End If

        End Function

#Region " Properties "

#Region " Class-level declarations "
        '-- Class-level declared variables to hold values for properties.
        Dim _IDPortal As Integer = 0      ' local copy
        ''' <summary>
        ''' Backing fields hold the record between conversions. Strings start as empty text and
        ''' integers at zero, so an unloaded portal has IDPortal 0, which ToBoolean reports as
        ''' False. The single-object branches of the DataSet and bag methods read and write these
        ''' fields directly, bypassing the setters.
        ''' </summary>
        Dim _PortalAlias As String = ""
        Dim _PortalName As String = ""
        Dim _AlwaysShowEditButton As Boolean
        Dim _MainURL As String = ""
        Dim _PortalShort As String = ""
        Dim _DefaultPortal As Boolean
        Dim _Description As String = ""
        Dim _Terms As String = ""
        Dim _Release As Integer = 0
        Dim _IsProtect As Integer = 0
        Dim _AuthorizedViewRoles As String = ""
        Dim _SkinsID As Integer = 0
        Dim _FacesID As Integer = 0
        Dim _IsSkinable As Integer = 0
        Dim _IsFacable As Integer = 0
        Dim _LanguageID As Integer = 0
        Dim _FaceGroupsID As Integer = 0
        Dim _ptGUID As String = ""
        Dim _pMajor As Integer = 0
        Dim _pMinor As Integer = 0
        Dim _pRev As Integer = 0
        Dim _iconPortal As String = ""
#End Region

#Region " ID "
        ''' <summary>
        ''' ID is overridden to map onto _IDPortal. Browsable False hides it from property grids and
        ''' XmlIgnore keeps it out of XML, so the key is shown and serialized only through IDPortal.
        ''' This setter is the single change path for the key, because the IDPortal setter forwards
        ''' here.
        ''' </summary>
        <System.ComponentModel.BrowsableAttribute(False), System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Overrides Property ID() As Integer
            Get
                Return _IDPortal
            End Get
            Set(ByVal Value As Integer)
                ' Assigning the current value does nothing: no notification, no dirty flag and no
                ' revalidation. For example, setting ID to 7 when it is already 7 returns
                ' immediately.
                If Value <> _IDPortal Then
                    Dim Cancel As Boolean = False
                    ' Passes the new value before the old one and reports the change under
                    ' "IDPortal", so listeners see that name whether the caller used ID or
                    ' IDPortal. Cancel starts False and is checked after the call. If it comes
                    ' back True, the field, the dirty flag and validation are all left untouched.
                    PropertyChange(Me, "IDPortal", Value, _IDPortal, Cancel)
                    If Not Cancel Then
                        ' The dirty flag is raised before the field changes and Validate runs
                        ' last, so validation always sees the new value.
                        _IsDirty = True
                        _IDPortal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property
#End Region

        ''' <summary>
        ''' The serialized and displayed form of the key: it is written as the XML attribute
        ''' IDPortal and used as the DataSet primary key.
        ''' </summary>
        <System.ComponentModel.DescriptionAttribute("The unique id assigned to the record"), System.Xml.Serialization.XmlAttribute("IDPortal")> _
              Public Property IDPortal() As Integer
            Get
                Return _IDPortal
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID so that the comparison, the PropertyChange notification and
                ' dirty tracking all happen in one place.
                ID = Value
            End Set
        End Property

        ''' <summary>
        ''' PortalAlias and the other string properties follow the same guarded sequence as ID:
        ''' compare, notify, then mark dirty, store and revalidate. In the bags it is edited through
        ''' a PropertyTextSpec and appears under General Information with the title Title.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("PortalAlias"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property PortalAlias() As String
            Get
                Return _PortalAlias
            End Get
            Set(ByVal Value As String)
                ' VB string inequality treats Nothing and the empty string as equal. Assigning
                ' Nothing to a property that holds "" is therefore skipped entirely, while
                ' assigning Nothing over "abc" stores Nothing.
                If Value <> _PortalAlias Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PortalAlias", Value, _PortalAlias, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalAlias = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Uses the same change-tracking sequence. PropertyChange receives "PortalName", which is
        ''' also this property's DataSet column name and bag key.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("PortalName"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property PortalName() As String
            Get
                Return _PortalName
            End Get
            Set(ByVal Value As String)
                If Value <> _PortalName Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PortalName", Value, _PortalName, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Boolean setting that the bags expose through a plain PropertySpec of type Boolean. Its
        ''' LoadProperties entry gives it the display title Auto-Signin under Detailed Information.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("AlwaysShowEditButton"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property AlwaysShowEditButton() As Boolean
            Get
                Return _AlwaysShowEditButton
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _AlwaysShowEditButton Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "AlwaysShowEditButton", Value, _AlwaysShowEditButton, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _AlwaysShowEditButton = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as plain text with no format check, since Validate accepts any value, including
        ''' an empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("MainURL"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property MainURL() As String
            Get
                Return _MainURL
            End Get
            Set(ByVal Value As String)
                If Value <> _MainURL Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "MainURL", Value, _MainURL, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _MainURL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A text property registered under General Information with the title Abbrev. It is
        ''' carried unchanged through the DataSet, bag and XML conversions.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("PortalShort"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property PortalShort() As String
            Get
                Return _PortalShort
            End Get
            Set(ByVal Value As String)
                If Value <> _PortalShort Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "PortalShort", Value, _PortalShort, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _PortalShort = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Boolean flag held per instance. Toggling it notifies under "DefaultPortal" and marks
        ''' only this object dirty.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("DefaultPortal"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property DefaultPortal() As Boolean
            Get
                Return _DefaultPortal
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _DefaultPortal Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "DefaultPortal", Value, _DefaultPortal, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _DefaultPortal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text that both bag builders expose through a PropertyHTMLSpec, the only property given
        ''' that spec type. The stored value is the raw string and is not processed here.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Description"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                If Value <> _Description Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Description", Value, _Description, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Description = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Plain text edited through a PropertyTextSpec and grouped under Detailed Information.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Terms"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Terms() As String
            Get
                Return _Terms
            End Get
            Set(ByVal Value As String)
                If Value <> _Terms Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "Terms", Value, _Terms, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _Terms = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An Integer with no range check, so any Int32 value is accepted and stored.
        ''' LoadProperties shows it with the title Status.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Release"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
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

        ''' <summary>
        ''' Kept as an Integer rather than a Boolean, so its DataSet column is Int32 and its bag
        ''' spec is typed Integer. Values other than 0 and 1 are stored as given.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("IsProtect"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property IsProtect() As Integer
            Get
                Return _IsProtect
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsProtect Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "IsProtect", Value, _IsProtect, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IsProtect = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A single string that the bag builders wrap in a PropertyRoleSpec, the only property
        ''' given that spec type. This class neither splits nor checks the roles it holds.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("AuthorizedViewRoles"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property AuthorizedViewRoles() As String
            Get
                Return _AuthorizedViewRoles
            End Get
            Set(ByVal Value As String)
                If Value <> _AuthorizedViewRoles Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "AuthorizedViewRoles", Value, _AuthorizedViewRoles, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _AuthorizedViewRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An Integer value that FromPropertyBag reads from the bag's RawValue via ToInt32 rather
        ''' than from Value. FacesID, LanguageID and FaceGroupsID are read the same way.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("SkinsID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property SkinsID() As Integer
            Get
                Return _SkinsID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SkinsID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "SkinsID", Value, _SkinsID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _SkinsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An Integer setting handled like SkinsID, including the RawValue read in FromPropertyBag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("FacesID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property FacesID() As Integer
            Get
                Return _FacesID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _FacesID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "FacesID", Value, _FacesID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _FacesID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An Integer flag stored as given. Unlike the four ID-style integers, it and IsFacable are
        ''' read from the bag's Value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("IsSkinable"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property IsSkinable() As Integer
            Get
                Return _IsSkinable
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsSkinable Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "IsSkinable", Value, _IsSkinable, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IsSkinable = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as IsSkinable, with the change reported under "IsFacable".
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("IsFacable"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property IsFacable() As Integer
            Get
                Return _IsFacable
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsFacable Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "IsFacable", Value, _IsFacable, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _IsFacable = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An Integer read from RawValue in FromPropertyBag. LoadProperties places it in the
        ''' Version Information category.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("LanguageID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property LanguageID() As Integer
            Get
                Return _LanguageID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LanguageID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "LanguageID", Value, _LanguageID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _LanguageID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The last of the four integers that FromPropertyBag reads through RawValue.ToInt32.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("FaceGroupsID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property FaceGroupsID() As Integer
            Get
                Return _FaceGroupsID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _FaceGroupsID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "FaceGroupsID", Value, _FaceGroupsID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _FaceGroupsID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Held as a plain string rather than a Guid, so no format is enforced and the setter uses
        ''' an ordinary string comparison.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("ptGUID"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property ptGUID() As String
            Get
                Return _ptGUID
            End Get
            Set(ByVal Value As String)
                If Value <> _ptGUID Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "ptGUID", Value, _ptGUID, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _ptGUID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' pMajor, pMinor and pRev are three independent Integers. Nothing here combines or orders
        ''' them, and each one is notified and marked dirty separately.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("pMajor"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property pMajor() As Integer
            Get
                Return _pMajor
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pMajor Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pMajor", Value, _pMajor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pMajor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.Xml.Serialization.XmlAttribute("pMinor"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property pMinor() As Integer
            Get
                Return _pMinor
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pMinor Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pMinor", Value, _pMinor, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pMinor = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.Xml.Serialization.XmlAttribute("pRev"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property pRev() As Integer
            Get
                Return _pRev
            End Get
            Set(ByVal Value As Integer)
                If Value <> _pRev Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "pRev", Value, _pRev, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _pRev = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' iconPortal is the last of the 23 values: the final column in CreateDataset and the final
        ''' spec in both bag builders. A new property should be appended to each of those lists and
        ''' to LoadProperties in the same way.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("iconPortal"), System.ComponentModel.DescriptionAttribute("")> _
        Public Property iconPortal() As String
            Get
                Return _iconPortal
            End Get
            Set(ByVal Value As String)
                If Value <> _iconPortal Then
                    Dim Cancel As Boolean = False
                    PropertyChange(Me, "iconPortal", Value, _iconPortal, Cancel)
                    If Not Cancel Then
                        _IsDirty = True
                        _iconPortal = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region


#Region " ToDataSet "
        ''' <summary>
        ''' Copies either this object or an array of portals into a new one-table DataSet built by
        ''' CreateDataset, one row per portal. With objPortal omitted, the row comes from this
        ''' instance's fields. With an array, the rows come from each element's public getters and
        ''' this instance is ignored. An empty array yields a table with no rows. Returns Nothing
        ''' when the table cannot be built or a row fails.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objPortal As Portal() = Nothing) As DataSet
            ' Copy the properties to the dataset
            Dim objRecord As Portal
            Dim dsPortal As DataSet
            Try
                ' CreateDataset replaces dsPortal through its ByRef parameter. If it reports
                ' False, nothing is added and control falls through to the final Return Nothing.
                If CreateDataset(dsPortal) = True Then
                    If objPortal Is Nothing Then
                        ' NewRow returns a row with the table's 23 typed columns. The row stays
                        ' detached until Rows.Add, so a failure while filling it leaves the table
                        ' empty.
                        Dim drNewRow As DataRow = dsPortal.Tables("Portal").NewRow()
                        drNewRow("IDPortal") = _IDPortal
                        drNewRow("PortalAlias") = _PortalAlias
                        drNewRow("PortalName") = _PortalName
                        drNewRow("AlwaysShowEditButton") = _AlwaysShowEditButton
                        drNewRow("MainURL") = _MainURL
                        drNewRow("PortalShort") = _PortalShort
                        drNewRow("DefaultPortal") = _DefaultPortal
                        drNewRow("Description") = _Description
                        drNewRow("Terms") = _Terms
                        drNewRow("Release") = _Release
                        drNewRow("IsProtect") = _IsProtect
                        drNewRow("AuthorizedViewRoles") = _AuthorizedViewRoles
                        drNewRow("SkinsID") = _SkinsID
                        drNewRow("FacesID") = _FacesID
                        drNewRow("IsSkinable") = _IsSkinable
                        drNewRow("IsFacable") = _IsFacable
                        drNewRow("LanguageID") = _LanguageID
                        drNewRow("FaceGroupsID") = _FaceGroupsID
                        drNewRow("ptGUID") = _ptGUID
                        drNewRow("pMajor") = _pMajor
                        drNewRow("pMinor") = _pMinor
                        drNewRow("pRev") = _pRev
                        drNewRow("iconPortal") = _iconPortal
                        ' IDPortal is the table's primary key, so Rows.Add raises a
                        ' ConstraintException when the key already exists. In the array branch,
                        ' two elements with the same IDPortal make the whole call end in the Catch
                        ' block.
                        dsPortal.Tables("Portal").Rows.Add(drNewRow)
                    Else
                        ' objrecord and objRecord are the same variable, because VB names are
                        ' case-insensitive. Rows are added in array order.
                        For Each objrecord In objPortal
                            Dim drNewRow As DataRow = dsPortal.Tables("Portal").NewRow()
                            ' Reads the key through ID, which returns the same _IDPortal that
                            ' IDPortal returns.
                            drNewRow("IDPortal") = objrecord.ID
                            drNewRow("PortalAlias") = objrecord.PortalAlias
                            drNewRow("PortalName") = objrecord.PortalName
                            drNewRow("AlwaysShowEditButton") = objrecord.AlwaysShowEditButton
                            drNewRow("MainURL") = objrecord.MainURL
                            drNewRow("PortalShort") = objrecord.PortalShort
                            drNewRow("DefaultPortal") = objrecord.DefaultPortal
                            drNewRow("Description") = objrecord.Description
                            drNewRow("Terms") = objrecord.Terms
                            drNewRow("Release") = objrecord.Release
                            drNewRow("IsProtect") = objrecord.IsProtect
                            drNewRow("AuthorizedViewRoles") = objrecord.AuthorizedViewRoles
                            drNewRow("SkinsID") = objrecord.SkinsID
                            drNewRow("FacesID") = objrecord.FacesID
                            drNewRow("IsSkinable") = objrecord.IsSkinable
                            drNewRow("IsFacable") = objrecord.IsFacable
                            drNewRow("LanguageID") = objrecord.LanguageID
                            drNewRow("FaceGroupsID") = objrecord.FaceGroupsID
                            drNewRow("ptGUID") = objrecord.ptGUID
                            drNewRow("pMajor") = objrecord.pMajor
                            drNewRow("pMinor") = objrecord.pMinor
                            drNewRow("pRev") = objrecord.pRev
                            drNewRow("iconPortal") = objrecord.iconPortal
                            dsPortal.Tables("Portal").Rows.Add(drNewRow)
                        Next
                    End If
                    ' Reached only after every row has been added, so a partly built DataSet is
                    ' never returned.
                    Return dsPortal
                End If
            Catch ex As Exception
                ' When ThrowErrors is set, the error goes to RaiseError with this object as
                ' sender. Otherwise it is published through the Exception Management Application
                ' Block's ExceptionManager. In both cases, if RaiseError returns, the method falls
                ' through to its failure result.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Reached when CreateDataset fails or an exception has been handled, so callers must
            ' check the result for Nothing.
            Return Nothing
        End Function
#End Region

#Region " FromDataSet "
        ''' <summary>
        ''' Loads portal data from the DataSet table chosen by TableIndex. With objPortal omitted,
        ''' the first row is copied into this object's fields. With any array argument, even an
        ''' empty one, the array is reallocated to the row count and filled with new Portal objects,
        ''' and this object is left unchanged. Returns True on success, and False for a missing
        ''' DataSet, an empty table or any handled exception.
        ''' </summary>
        Public Function FromDataSet(ByRef dsPortal As DataSet, Optional ByRef objPortal As Portal() = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            ' The result starts True and is lowered only by the empty-table and Catch paths.
            ' Falling off the end returns whatever it holds at that point.
            FromDataSet = True

            ' Checked before the Try, so a missing DataSet returns False without publishing or
            ' raising an error.
            If dsPortal Is Nothing Then Return False

            Try
                ' A default DataView over the table, so rows are visited in table order. An
                ' out-of-range TableIndex raises inside the Try and is handled there.
                Dim dvPortal As DataView = New DataView(dsPortal.Tables(TableIndex))

                ' Copy the properties from the dataset
                If dvPortal.Count > 0 Then
                    Dim RecordCounter As Integer = 0
                    ' Single-record mode ignores every row after the first, so a DataSet holding
                    ' three portals loads only the first one.
                    If objPortal Is Nothing Then
                        Dim drvPortal As DataRowView = dvPortal.Item(0)
                        ' Fields are assigned directly, so unlike the setters this raises no
                        ' PropertyChange, leaves _IsDirty alone and does not call Validate. Each
                        ' column must exist under its exact name.
                        _IDPortal = CType(drvPortal("IDPortal"), Integer)
                        _PortalAlias = CType(drvPortal("PortalAlias"), String)
                        _PortalName = CType(drvPortal("PortalName"), String)
                        _AlwaysShowEditButton = CType(drvPortal("AlwaysShowEditButton"), Boolean)
                        _MainURL = CType(drvPortal("MainURL"), String)
                        _PortalShort = CType(drvPortal("PortalShort"), String)
                        _DefaultPortal = CType(drvPortal("DefaultPortal"), Boolean)
                        _Description = CType(drvPortal("Description"), String)
                        _Terms = CType(drvPortal("Terms"), String)
                        _Release = CType(drvPortal("Release"), Integer)
                        _IsProtect = CType(drvPortal("IsProtect"), Integer)
                        _AuthorizedViewRoles = CType(drvPortal("AuthorizedViewRoles"), String)
                        _SkinsID = CType(drvPortal("SkinsID"), Integer)
                        _FacesID = CType(drvPortal("FacesID"), Integer)
                        _IsSkinable = CType(drvPortal("IsSkinable"), Integer)
                        _IsFacable = CType(drvPortal("IsFacable"), Integer)
                        _LanguageID = CType(drvPortal("LanguageID"), Integer)
                        _FaceGroupsID = CType(drvPortal("FaceGroupsID"), Integer)
                        _ptGUID = CType(drvPortal("ptGUID"), String)
                        _pMajor = CType(drvPortal("pMajor"), Integer)
                        _pMinor = CType(drvPortal("pMinor"), Integer)
                        _pRev = CType(drvPortal("pRev"), Integer)
                        _iconPortal = CType(drvPortal("iconPortal"), String)
                    Else
                        ' ReDim without Preserve discards any objects the caller passed in and
                        ' sizes the array to the row count; for example, 3 rows give indexes 0 to
                        ' 2. ByRef hands the new array back to the caller.
                        ReDim objPortal(dvPortal.Count - 1)
                        Dim drvPortal As DataRowView
                        For Each drvPortal In dvPortal
                            ' Each element is a new Portal with no cache, loaded through Fill so
                            ' that it is validated but not marked dirty.
                            objPortal(RecordCounter) = New Portal
                            objPortal(RecordCounter).Fill(CType(drvPortal("IDPortal"), Integer), CType(drvPortal("PortalAlias"), String), CType(drvPortal("PortalName"), String), CType(drvPortal("AlwaysShowEditButton"), Boolean), CType(drvPortal("MainURL"), String), CType(drvPortal("PortalShort"), String), CType(drvPortal("DefaultPortal"), Boolean), CType(drvPortal("Description"), String), CType(drvPortal("Terms"), String), CType(drvPortal("Release"), Integer), CType(drvPortal("IsProtect"), Integer), CType(drvPortal("AuthorizedViewRoles"), String), CType(drvPortal("SkinsID"), Integer), CType(drvPortal("FacesID"), Integer), CType(drvPortal("IsSkinable"), Integer), CType(drvPortal("IsFacable"), Integer), CType(drvPortal("LanguageID"), Integer), CType(drvPortal("FaceGroupsID"), Integer), CType(drvPortal("ptGUID"), String), CType(drvPortal("pMajor"), Integer), CType(drvPortal("pMinor"), Integer), CType(drvPortal("pRev"), Integer), CType(drvPortal("iconPortal"), String))
                            RecordCounter += 1
                        Next
                    End If
                Else
                    ' An empty table clears the caller's array and reports False. In single mode,
                    ' this object's fields keep their previous values.
                    objPortal = Nothing
                    FromDataSet = False
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Handled errors return False. In array mode, elements created before the failing
                ' row remain in the caller's array.
                FromDataSet = False
            End Try
        End Function

#End Region

#Region " CreateDataset "
        ''' <summary>
        ''' Builds a new DataSet with one table named Portal, holding 23 typed columns keyed on
        ''' IDPortal. The column names match the property names used throughout this class. The
        ''' caller's dsPortal variable is replaced through ByRef. Returns True on success; after an
        ''' exception the result is False and the variable may hold a partly built DataSet.
        ''' </summary>
        Public Function CreateDataset(ByRef dsPortal As DataSet) As Boolean
            CreateDataset = True
            Try
                ' Any DataSet the caller passed in is discarded, not extended.
                dsPortal = New DataSet()
                Dim dtPortal As DataTable = dsPortal.Tables.Add("Portal")

                ' The IDPortal column is kept in PortalColumn so it can become the primary key
                ' once all the columns exist.
                Dim PortalColumn As DataColumn = dtPortal.Columns.Add("IDPortal", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("PortalAlias", Type.GetType("System.String"))
                dtPortal.Columns.Add("PortalName", Type.GetType("System.String"))
                dtPortal.Columns.Add("AlwaysShowEditButton", Type.GetType("System.Boolean"))
                dtPortal.Columns.Add("MainURL", Type.GetType("System.String"))
                dtPortal.Columns.Add("PortalShort", Type.GetType("System.String"))
                dtPortal.Columns.Add("DefaultPortal", Type.GetType("System.Boolean"))
                dtPortal.Columns.Add("Description", Type.GetType("System.String"))
                dtPortal.Columns.Add("Terms", Type.GetType("System.String"))
                dtPortal.Columns.Add("Release", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("IsProtect", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("AuthorizedViewRoles", Type.GetType("System.String"))
                dtPortal.Columns.Add("SkinsID", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("FacesID", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("IsSkinable", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("IsFacable", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("LanguageID", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("FaceGroupsID", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("ptGUID", Type.GetType("System.String"))
                dtPortal.Columns.Add("pMajor", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("pMinor", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("pRev", Type.GetType("System.Int32"))
                dtPortal.Columns.Add("iconPortal", Type.GetType("System.String"))
                ' Making IDPortal the primary key makes the column unique and non-null. This is
                ' what lets Rows.Add reject duplicate IDs in ToDataSet.
                dtPortal.PrimaryKey = New DataColumn() {PortalColumn}
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Returns False explicitly. The True set at entry stays the result on every path
                ' that does not reach this Catch.
                Return False
            End Try
        End Function
#End Region

#Region " ToPropertyBag "
        ''' <summary>
        ''' Builds an editable PropertyBag through CreatePropertyBag and seeds each entry with
        ''' InitializeValues. Values come from this object's fields or, when objPortal is given,
        ''' from that portal's getters. DefaultProperty and DisplayProperty pass straight through to
        ''' CreatePropertyBag. Returns Nothing when the bag cannot be built or any entry fails.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objPortal As Portal = Nothing, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Try
                ' CreatePropertyBag writes the new bag into this function's own return variable
                ' through its ByRef parameter and returns the same object. The Is Nothing test
                ' therefore doubles as the failure check.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                If objPortal Is Nothing Then
                    ' Each key used here must match a spec name added in CreatePropertyBag.
                    ToPropertyBag.Properties("IDPortal").InitializeValues(_IDPortal)
                    ToPropertyBag.Properties("PortalAlias").InitializeValues(_PortalAlias)
                    ToPropertyBag.Properties("PortalName").InitializeValues(_PortalName)
                    ToPropertyBag.Properties("AlwaysShowEditButton").InitializeValues(_AlwaysShowEditButton)
                    ToPropertyBag.Properties("MainURL").InitializeValues(_MainURL)
                    ToPropertyBag.Properties("PortalShort").InitializeValues(_PortalShort)
                    ToPropertyBag.Properties("DefaultPortal").InitializeValues(_DefaultPortal)
                    ToPropertyBag.Properties("Description").InitializeValues(_Description)
                    ToPropertyBag.Properties("Terms").InitializeValues(_Terms)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ToPropertyBag.Properties("IsProtect").InitializeValues(_IsProtect)
                    ToPropertyBag.Properties("AuthorizedViewRoles").InitializeValues(_AuthorizedViewRoles)
                    ToPropertyBag.Properties("SkinsID").InitializeValues(_SkinsID)
                    ToPropertyBag.Properties("FacesID").InitializeValues(_FacesID)
                    ToPropertyBag.Properties("IsSkinable").InitializeValues(_IsSkinable)
                    ToPropertyBag.Properties("IsFacable").InitializeValues(_IsFacable)
                    ToPropertyBag.Properties("LanguageID").InitializeValues(_LanguageID)
                    ToPropertyBag.Properties("FaceGroupsID").InitializeValues(_FaceGroupsID)
                    ToPropertyBag.Properties("ptGUID").InitializeValues(_ptGUID)
                    ToPropertyBag.Properties("pMajor").InitializeValues(_pMajor)
                    ToPropertyBag.Properties("pMinor").InitializeValues(_pMinor)
                    ToPropertyBag.Properties("pRev").InitializeValues(_pRev)
                    ToPropertyBag.Properties("iconPortal").InitializeValues(_iconPortal)
                Else
                    ' objPortal is read only through its public getters, so neither it nor this
                    ' object is modified.
                    ToPropertyBag.Properties("IDPortal").InitializeValues(objPortal.IDPortal)
                    ToPropertyBag.Properties("PortalAlias").InitializeValues(objPortal.PortalAlias)
                    ToPropertyBag.Properties("PortalName").InitializeValues(objPortal.PortalName)
                    ToPropertyBag.Properties("AlwaysShowEditButton").InitializeValues(objPortal.AlwaysShowEditButton)
                    ToPropertyBag.Properties("MainURL").InitializeValues(objPortal.MainURL)
                    ToPropertyBag.Properties("PortalShort").InitializeValues(objPortal.PortalShort)
                    ToPropertyBag.Properties("DefaultPortal").InitializeValues(objPortal.DefaultPortal)
                    ToPropertyBag.Properties("Description").InitializeValues(objPortal.Description)
                    ToPropertyBag.Properties("Terms").InitializeValues(objPortal.Terms)
                    ToPropertyBag.Properties("Release").InitializeValues(objPortal.Release)
                    ToPropertyBag.Properties("IsProtect").InitializeValues(objPortal.IsProtect)
                    ToPropertyBag.Properties("AuthorizedViewRoles").InitializeValues(objPortal.AuthorizedViewRoles)
                    ToPropertyBag.Properties("SkinsID").InitializeValues(objPortal.SkinsID)
                    ToPropertyBag.Properties("FacesID").InitializeValues(objPortal.FacesID)
                    ToPropertyBag.Properties("IsSkinable").InitializeValues(objPortal.IsSkinable)
                    ToPropertyBag.Properties("IsFacable").InitializeValues(objPortal.IsFacable)
                    ToPropertyBag.Properties("LanguageID").InitializeValues(objPortal.LanguageID)
                    ToPropertyBag.Properties("FaceGroupsID").InitializeValues(objPortal.FaceGroupsID)
                    ToPropertyBag.Properties("ptGUID").InitializeValues(objPortal.ptGUID)
                    ToPropertyBag.Properties("pMajor").InitializeValues(objPortal.pMajor)
                    ToPropertyBag.Properties("pMinor").InitializeValues(objPortal.pMinor)
                    ToPropertyBag.Properties("pRev").InitializeValues(objPortal.pRev)
                    ToPropertyBag.Properties("iconPortal").InitializeValues(objPortal.iconPortal)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A bag that fails midway is discarded and Nothing is returned instead of a partly
                ' initialized bag.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds an editable bag from the row at RowIndex in the table at TableIndex. If RowIndex
        ''' is at or past the row count, the bag is returned with its specs but no initialized
        ''' values; RowIndex 5 on a 3-row table is an example.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsPortal As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

            ' With no DataSet, an empty-valued bag is returned at once. It is built without the
            ' caller's DefaultProperty or DisplayProperty, so its default property is IDPortal.
            If dsPortal Is Nothing Then Return CreatePropertyBag(ToPropertyBag)

            Dim drvPortal As DataRowView
            Try
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvPortal As DataView = New DataView(dsPortal.Tables(TableIndex))
                ' Only the upper bound is checked. RowIndex 0 on an empty table skips
                ' initialization and returns the spec-only bag.
                If dvPortal.Count > RowIndex Then
                    drvPortal = dvPortal.Item(RowIndex)
                    ' Values are handed over as the raw column objects, uncast, unlike
                    ' FromDataSet, which converts each one to the field's type.
                    ToPropertyBag.Properties("IDPortal").InitializeValues(drvPortal("IDPortal"))
                    ToPropertyBag.Properties("PortalAlias").InitializeValues(drvPortal("PortalAlias"))
                    ToPropertyBag.Properties("PortalName").InitializeValues(drvPortal("PortalName"))
                    ToPropertyBag.Properties("AlwaysShowEditButton").InitializeValues(drvPortal("AlwaysShowEditButton"))
                    ToPropertyBag.Properties("MainURL").InitializeValues(drvPortal("MainURL"))
                    ToPropertyBag.Properties("PortalShort").InitializeValues(drvPortal("PortalShort"))
                    ToPropertyBag.Properties("DefaultPortal").InitializeValues(drvPortal("DefaultPortal"))
                    ToPropertyBag.Properties("Description").InitializeValues(drvPortal("Description"))
                    ToPropertyBag.Properties("Terms").InitializeValues(drvPortal("Terms"))
                    ToPropertyBag.Properties("Release").InitializeValues(drvPortal("Release"))
                    ToPropertyBag.Properties("IsProtect").InitializeValues(drvPortal("IsProtect"))
                    ToPropertyBag.Properties("AuthorizedViewRoles").InitializeValues(drvPortal("AuthorizedViewRoles"))
                    ToPropertyBag.Properties("SkinsID").InitializeValues(drvPortal("SkinsID"))
                    ToPropertyBag.Properties("FacesID").InitializeValues(drvPortal("FacesID"))
                    ToPropertyBag.Properties("IsSkinable").InitializeValues(drvPortal("IsSkinable"))
                    ToPropertyBag.Properties("IsFacable").InitializeValues(drvPortal("IsFacable"))
                    ToPropertyBag.Properties("LanguageID").InitializeValues(drvPortal("LanguageID"))
                    ToPropertyBag.Properties("FaceGroupsID").InitializeValues(drvPortal("FaceGroupsID"))
                    ToPropertyBag.Properties("ptGUID").InitializeValues(drvPortal("ptGUID"))
                    ToPropertyBag.Properties("pMajor").InitializeValues(drvPortal("pMajor"))
                    ToPropertyBag.Properties("pMinor").InitializeValues(drvPortal("pMinor"))
                    ToPropertyBag.Properties("pRev").InitializeValues(drvPortal("pRev"))
                    ToPropertyBag.Properties("iconPortal").InitializeValues(drvPortal("iconPortal"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function
#End Region

#Region " ToPreviewBag "

        ''' <summary>
        ''' Mirrors the DataSet overload of ToPropertyBag but builds the bag with CreatePreviewBag,
        ''' which marks it read-only. Row selection, the spec-only result for a RowIndex past the
        ''' data, and the Nothing result on error all behave the same way.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsPortal As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag

            ' With no DataSet, the early result comes from CreatePropertyBag rather than
            ' CreatePreviewBag. It is therefore built without CreatePreviewBag's IsReadOnly
            ' setting.
            If dsPortal Is Nothing Then Return CreatePropertyBag(ToPreviewBag)

            Dim drvPortal As DataRowView
            Try
                ' IsReadOnly True is passed explicitly, so every bag built by this method is
                ' read-only regardless of CreatePreviewBag's default.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                Dim dvPortal As DataView = New DataView(dsPortal.Tables(TableIndex))
                If dvPortal.Count > RowIndex Then
                    drvPortal = dvPortal.Item(RowIndex)
                    ToPreviewBag.Properties("IDPortal").InitializeValues(drvPortal("IDPortal"))
                    ToPreviewBag.Properties("PortalAlias").InitializeValues(drvPortal("PortalAlias"))
                    ToPreviewBag.Properties("PortalName").InitializeValues(drvPortal("PortalName"))
                    ToPreviewBag.Properties("AlwaysShowEditButton").InitializeValues(drvPortal("AlwaysShowEditButton"))
                    ToPreviewBag.Properties("MainURL").InitializeValues(drvPortal("MainURL"))
                    ToPreviewBag.Properties("PortalShort").InitializeValues(drvPortal("PortalShort"))
                    ToPreviewBag.Properties("DefaultPortal").InitializeValues(drvPortal("DefaultPortal"))
                    ToPreviewBag.Properties("Description").InitializeValues(drvPortal("Description"))
                    ToPreviewBag.Properties("Terms").InitializeValues(drvPortal("Terms"))
                    ToPreviewBag.Properties("Release").InitializeValues(drvPortal("Release"))
                    ToPreviewBag.Properties("IsProtect").InitializeValues(drvPortal("IsProtect"))
                    ToPreviewBag.Properties("AuthorizedViewRoles").InitializeValues(drvPortal("AuthorizedViewRoles"))
                    ToPreviewBag.Properties("SkinsID").InitializeValues(drvPortal("SkinsID"))
                    ToPreviewBag.Properties("FacesID").InitializeValues(drvPortal("FacesID"))
                    ToPreviewBag.Properties("IsSkinable").InitializeValues(drvPortal("IsSkinable"))
                    ToPreviewBag.Properties("IsFacable").InitializeValues(drvPortal("IsFacable"))
                    ToPreviewBag.Properties("LanguageID").InitializeValues(drvPortal("LanguageID"))
                    ToPreviewBag.Properties("FaceGroupsID").InitializeValues(drvPortal("FaceGroupsID"))
                    ToPreviewBag.Properties("ptGUID").InitializeValues(drvPortal("ptGUID"))
                    ToPreviewBag.Properties("pMajor").InitializeValues(drvPortal("pMajor"))
                    ToPreviewBag.Properties("pMinor").InitializeValues(drvPortal("pMinor"))
                    ToPreviewBag.Properties("pRev").InitializeValues(drvPortal("pRev"))
                    ToPreviewBag.Properties("iconPortal").InitializeValues(drvPortal("iconPortal"))
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

#End Region

#Region " ToPreviewBags "
        ''' <summary>
        ''' Turns every row of the selected table into its own read-only preview bag and collects
        ''' them in a Hashtable, with each bag as a key. If aHash is absent or has no entry for a
        ''' row's ID, the associated value is the row's IDPortal. Otherwise it is the value of
        ''' aHash's entry for that ID. Returns an empty Hashtable for a missing DataSet or a handled
        ''' exception, and Nothing if a bag cannot be built.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsPortal As DataSet, Optional ByVal aHash As SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable

            Dim hshCollection As New Hashtable

            ' A missing DataSet yields an empty Hashtable, not Nothing, and raises no error.
            If dsPortal Is Nothing Then Return hshCollection

            Dim drvPortal As DataRowView
            Dim TheBag As Core.Support.PropertyBag
            Try
                ' Rows are visited in table order, and an empty table returns an empty Hashtable.
                Dim dvPortal As DataView = New DataView(dsPortal.Tables(TableIndex))
                For Each drvPortal In dvPortal
                    ' A fresh bag is created for each row, so no two entries share one. If
                    ' creation fails, the whole call returns Nothing and the bags built so far are
                    ' dropped.
                    If CreatePreviewBag(TheBag, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing
                    TheBag.Properties("IDPortal").InitializeValues(drvPortal("IDPortal"))
                    TheBag.Properties("PortalAlias").InitializeValues(drvPortal("PortalAlias"))
                    TheBag.Properties("PortalName").InitializeValues(drvPortal("PortalName"))
                    TheBag.Properties("AlwaysShowEditButton").InitializeValues(drvPortal("AlwaysShowEditButton"))
                    TheBag.Properties("MainURL").InitializeValues(drvPortal("MainURL"))
                    TheBag.Properties("PortalShort").InitializeValues(drvPortal("PortalShort"))
                    TheBag.Properties("DefaultPortal").InitializeValues(drvPortal("DefaultPortal"))
                    TheBag.Properties("Description").InitializeValues(drvPortal("Description"))
                    TheBag.Properties("Terms").InitializeValues(drvPortal("Terms"))
                    TheBag.Properties("Release").InitializeValues(drvPortal("Release"))
                    TheBag.Properties("IsProtect").InitializeValues(drvPortal("IsProtect"))
                    TheBag.Properties("AuthorizedViewRoles").InitializeValues(drvPortal("AuthorizedViewRoles"))
                    TheBag.Properties("SkinsID").InitializeValues(drvPortal("SkinsID"))
                    TheBag.Properties("FacesID").InitializeValues(drvPortal("FacesID"))
                    TheBag.Properties("IsSkinable").InitializeValues(drvPortal("IsSkinable"))
                    TheBag.Properties("IsFacable").InitializeValues(drvPortal("IsFacable"))
                    TheBag.Properties("LanguageID").InitializeValues(drvPortal("LanguageID"))
                    TheBag.Properties("FaceGroupsID").InitializeValues(drvPortal("FaceGroupsID"))
                    TheBag.Properties("ptGUID").InitializeValues(drvPortal("ptGUID"))
                    TheBag.Properties("pMajor").InitializeValues(drvPortal("pMajor"))
                    TheBag.Properties("pMinor").InitializeValues(drvPortal("pMinor"))
                    TheBag.Properties("pRev").InitializeValues(drvPortal("pRev"))
                    TheBag.Properties("iconPortal").InitializeValues(drvPortal("iconPortal"))
                    ' aHash is keyed by the ID as text: CStr turns a row's IDPortal of 42 into
                    ' "42". When that key exists, the value member of its entry replaces the plain
                    ' ID.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CStr(drvPortal("IDPortal"))) Then
                        hshCollection.Add(TheBag, aHash.Item(CStr(drvPortal("IDPortal"))).value)
                    Else
                        ' The value here is the boxed column value, an Integer. Callers reading
                        ' the entries may therefore get either an Integer or whatever type aHash's
                        ' values hold.
                        hshCollection.Add(TheBag, drvPortal("IDPortal"))
                    End If
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On a handled error, the partly filled Hashtable is replaced with an empty one,
                ' so callers never receive some rows without the others.
                hshCollection = New Hashtable
            End Try

            Return hshCollection

        End Function
#End Region
#Region " FromPropertyBag "
        ''' <summary>
        ''' Copies the 23 values out of a PropertyBag. If objPortal is omitted and CreateIfNothing
        ''' is False, this object's fields are set directly, without PropertyChange, dirty marking
        ''' or Validate. Otherwise the values go through the setters of the given portal, or of one
        ''' created because CreateIfNothing is True, and this object is left alone. On that path
        ''' each changed value is notified, marks the portal dirty and revalidates it. Returns True
        ''' on success, and False for a missing bag or a handled exception.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbPortal As Core.Support.PropertyBag, Optional ByRef objPortal As Portal = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean

            FromPropertyBag = True

            ' A missing bag returns False before the Try, so nothing is published or raised and no
            ' portal is created.
            If pbPortal Is Nothing Then Return False

            Try

                ' With CreateIfNothing True and no portal passed, a new Portal is created and
                ' handed back to the caller through ByRef. Its fields start at their defaults, so
                ' bag values equal to them, such as SkinsID 0 or an empty PortalAlias, hit the
                ' unchanged-value check and do not mark it dirty.
                If CreateIfNothing And objPortal Is Nothing Then objPortal = New Portal
                If objPortal Is Nothing Then
                    ' Each Value is converted with CType to the field's type. A bag entry that
                    ' cannot be converted raises an error, which ends in the Catch with the
                    ' earlier fields already overwritten.
                    _IDPortal = CType(pbPortal.Properties("IDPortal").Value, Integer)
                    _PortalAlias = CType(pbPortal.Properties("PortalAlias").Value, String)
                    _PortalName = CType(pbPortal.Properties("PortalName").Value, String)
                    _AlwaysShowEditButton = CType(pbPortal.Properties("AlwaysShowEditButton").Value, Boolean)
                    _MainURL = CType(pbPortal.Properties("MainURL").Value, String)
                    _PortalShort = CType(pbPortal.Properties("PortalShort").Value, String)
                    _DefaultPortal = CType(pbPortal.Properties("DefaultPortal").Value, Boolean)
                    _Description = CType(pbPortal.Properties("Description").Value, String)
                    _Terms = CType(pbPortal.Properties("Terms").Value, String)
                    _Release = CType(pbPortal.Properties("Release").Value, Integer)
                    _IsProtect = CType(pbPortal.Properties("IsProtect").Value, Integer)
                    _AuthorizedViewRoles = CType(pbPortal.Properties("AuthorizedViewRoles").Value, String)
                    ' SkinsID, FacesID, LanguageID and FaceGroupsID are taken from RawValue
                    ' through ToInt32 instead of Value, in both branches.
                    _SkinsID = CType(pbPortal.Properties("SkinsID").RawValue.ToInt32, Integer)
                    _FacesID = CType(pbPortal.Properties("FacesID").RawValue.ToInt32, Integer)
                    _IsSkinable = CType(pbPortal.Properties("IsSkinable").Value, Integer)
                    _IsFacable = CType(pbPortal.Properties("IsFacable").Value, Integer)
                    _LanguageID = CType(pbPortal.Properties("LanguageID").RawValue.ToInt32, Integer)
                    _FaceGroupsID = CType(pbPortal.Properties("FaceGroupsID").RawValue.ToInt32, Integer)
                    _ptGUID = CType(pbPortal.Properties("ptGUID").Value, String)
                    _pMajor = CType(pbPortal.Properties("pMajor").Value, Integer)
                    _pMinor = CType(pbPortal.Properties("pMinor").Value, Integer)
                    _pRev = CType(pbPortal.Properties("pRev").Value, Integer)
                    _iconPortal = CType(pbPortal.Properties("iconPortal").Value, String)
                Else
                    ' Setting IDPortal through its setter routes to ID, so a key change here is
                    ' reported as "IDPortal" like any other edit.
                    objPortal.IDPortal = CType(pbPortal.Properties("IDPortal").Value, Integer)
                    objPortal.PortalAlias = CType(pbPortal.Properties("PortalAlias").Value, String)
                    objPortal.PortalName = CType(pbPortal.Properties("PortalName").Value, String)
                    objPortal.AlwaysShowEditButton = CType(pbPortal.Properties("AlwaysShowEditButton").Value, Boolean)
                    objPortal.MainURL = CType(pbPortal.Properties("MainURL").Value, String)
                    objPortal.PortalShort = CType(pbPortal.Properties("PortalShort").Value, String)
                    objPortal.DefaultPortal = CType(pbPortal.Properties("DefaultPortal").Value, Boolean)
                    objPortal.Description = CType(pbPortal.Properties("Description").Value, String)
                    objPortal.Terms = CType(pbPortal.Properties("Terms").Value, String)
                    objPortal.Release = CType(pbPortal.Properties("Release").Value, Integer)
                    objPortal.IsProtect = CType(pbPortal.Properties("IsProtect").Value, Integer)
                    objPortal.AuthorizedViewRoles = CType(pbPortal.Properties("AuthorizedViewRoles").Value, String)
                    objPortal.SkinsID = CType(pbPortal.Properties("SkinsID").RawValue.ToInt32, Integer)
                    objPortal.FacesID = CType(pbPortal.Properties("FacesID").RawValue.ToInt32, Integer)
                    objPortal.IsSkinable = CType(pbPortal.Properties("IsSkinable").Value, Integer)
                    objPortal.IsFacable = CType(pbPortal.Properties("IsFacable").Value, Integer)
                    objPortal.LanguageID = CType(pbPortal.Properties("LanguageID").RawValue.ToInt32, Integer)
                    objPortal.FaceGroupsID = CType(pbPortal.Properties("FaceGroupsID").RawValue.ToInt32, Integer)
                    objPortal.ptGUID = CType(pbPortal.Properties("ptGUID").Value, String)
                    objPortal.pMajor = CType(pbPortal.Properties("pMajor").Value, Integer)
                    objPortal.pMinor = CType(pbPortal.Properties("pMinor").Value, Integer)
                    objPortal.pRev = CType(pbPortal.Properties("pRev").Value, Integer)
                    objPortal.iconPortal = CType(pbPortal.Properties("iconPortal").Value, String)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A False result signals a partial copy, because the assignments made before the
                ' failure remain in place.
                FromPropertyBag = False
            End Try
        End Function
#End Region

#Region " CreatePropertyBag "
        ''' <summary>
        ''' Creates the editable PropertyBag layout used by ToPropertyBag: one spec per property, in
        ''' a fixed order. Each spec is labelled with the Title, Category and Description registered
        ''' in LoadProperties. The new bag is stored in the caller's variable through ByRef and also
        ''' returned; on failure both become Nothing.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Try
                pbBag = New Core.Support.PropertyBag()
                Dim psSpec As PropertySpec

                'First add a key for the bag
                psSpec = New PropertySpec("IDPortal", Properties("IDPortal").Title, GetType(Integer), Properties("IDPortal").Category, Properties("IDPortal").Description)
                ' IDPortal is the only spec locked explicitly, so the key can be shown in the bag
                ' but not edited.
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                ' DefaultProperty falls back to "IDPortal" only when it is omitted.
                ' DisplayProperty is copied as given, including Nothing.
                If DefaultProperty Is Nothing Then pbBag.DefaultProperty = "IDPortal" Else pbBag.DefaultProperty = DefaultProperty
                pbBag.Properties.Add(psSpec)

                ' String properties use PropertyTextSpec with a trailing True argument, except
                ' Description and AuthorizedViewRoles, which get their own spec types. Integer and
                ' Boolean properties use a plain PropertySpec.
                psSpec = New PropertyTextSpec("PortalAlias", Properties("PortalAlias").Title, GetType(String), Properties("PortalAlias").Category, Properties("PortalAlias").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("PortalName", Properties("PortalName").Title, GetType(String), Properties("PortalName").Category, Properties("PortalName").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("AlwaysShowEditButton", Properties("AlwaysShowEditButton").Title, GetType(Boolean), Properties("AlwaysShowEditButton").Category, Properties("AlwaysShowEditButton").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("MainURL", Properties("MainURL").Title, GetType(String), Properties("MainURL").Category, Properties("MainURL").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("PortalShort", Properties("PortalShort").Title, GetType(String), Properties("PortalShort").Category, Properties("PortalShort").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("DefaultPortal", Properties("DefaultPortal").Title, GetType(Boolean), Properties("DefaultPortal").Category, Properties("DefaultPortal").Description)

                pbBag.Properties.Add(psSpec)

                ' Description is built as a PropertyHTMLSpec rather than a text spec.
                psSpec = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("Terms", Properties("Terms").Title, GetType(String), Properties("Terms").Category, Properties("Terms").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("IsProtect", Properties("IsProtect").Title, GetType(Integer), Properties("IsProtect").Category, Properties("IsProtect").Description)

                pbBag.Properties.Add(psSpec)

                ' AuthorizedViewRoles is built as a PropertyRoleSpec.
                psSpec = New PropertyRoleSpec("AuthorizedViewRoles", Properties("AuthorizedViewRoles").Title, GetType(String), Properties("AuthorizedViewRoles").Category, Properties("AuthorizedViewRoles").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("SkinsID", Properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties("SkinsID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("FacesID", Properties("FacesID").Title, GetType(Integer), Properties("FacesID").Category, Properties("FacesID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("IsSkinable", Properties("IsSkinable").Title, GetType(Integer), Properties("IsSkinable").Category, Properties("IsSkinable").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("IsFacable", Properties("IsFacable").Title, GetType(Integer), Properties("IsFacable").Category, Properties("IsFacable").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("LanguageID", Properties("LanguageID").Title, GetType(Integer), Properties("LanguageID").Category, Properties("LanguageID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("FaceGroupsID", Properties("FaceGroupsID").Title, GetType(Integer), Properties("FaceGroupsID").Category, Properties("FaceGroupsID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("ptGUID", Properties("ptGUID").Title, GetType(String), Properties("ptGUID").Category, Properties("ptGUID").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("pMajor", Properties("pMajor").Title, GetType(Integer), Properties("pMajor").Category, Properties("pMajor").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("pMinor", Properties("pMinor").Title, GetType(Integer), Properties("pMinor").Category, Properties("pMinor").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("pRev", Properties("pRev").Title, GetType(Integer), Properties("pRev").Category, Properties("pRev").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("iconPortal", Properties("iconPortal").Title, GetType(String), Properties("iconPortal").Category, Properties("iconPortal").Description, True)

                pbBag.Properties.Add(psSpec)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The caller's variable is cleared along with the return value, so a half-built
                ' bag is never left behind.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region

#Region " CreatePreviewBag "
        ''' <summary>
        ''' Builds the same 23 specs in the same order as CreatePropertyBag, then sets the bag's
        ''' IsReadOnly from the argument, which defaults to True. ToPreviewBag and ToPreviewBags use
        ''' it for display-only bags. Because the two builders must stay in step, any change to a
        ''' spec has to be made in both.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            Try
                pbBag = New Core.Support.PropertyBag()
                Dim psSpec As PropertySpec

                'First add a key for the bag
                psSpec = New PropertySpec("IDPortal", Properties("IDPortal").Title, GetType(Integer), Properties("IDPortal").Category, Properties("IDPortal").Description)
                psSpec.IsReadOnly = True
                pbBag.DisplayProperty = DisplayProperty
                If DefaultProperty Is Nothing Then pbBag.DefaultProperty = "IDPortal" Else pbBag.DefaultProperty = DefaultProperty
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("PortalAlias", Properties("PortalAlias").Title, GetType(String), Properties("PortalAlias").Category, Properties("PortalAlias").Description, True)
                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("PortalName", Properties("PortalName").Title, GetType(String), Properties("PortalName").Category, Properties("PortalName").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("AlwaysShowEditButton", Properties("AlwaysShowEditButton").Title, GetType(Boolean), Properties("AlwaysShowEditButton").Category, Properties("AlwaysShowEditButton").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("MainURL", Properties("MainURL").Title, GetType(String), Properties("MainURL").Category, Properties("MainURL").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("PortalShort", Properties("PortalShort").Title, GetType(String), Properties("PortalShort").Category, Properties("PortalShort").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("DefaultPortal", Properties("DefaultPortal").Title, GetType(Boolean), Properties("DefaultPortal").Category, Properties("DefaultPortal").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyHTMLSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties("Description").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("Terms", Properties("Terms").Title, GetType(String), Properties("Terms").Category, Properties("Terms").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("IsProtect", Properties("IsProtect").Title, GetType(Integer), Properties("IsProtect").Category, Properties("IsProtect").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyRoleSpec("AuthorizedViewRoles", Properties("AuthorizedViewRoles").Title, GetType(String), Properties("AuthorizedViewRoles").Category, Properties("AuthorizedViewRoles").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("SkinsID", Properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties("SkinsID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("FacesID", Properties("FacesID").Title, GetType(Integer), Properties("FacesID").Category, Properties("FacesID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("IsSkinable", Properties("IsSkinable").Title, GetType(Integer), Properties("IsSkinable").Category, Properties("IsSkinable").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("IsFacable", Properties("IsFacable").Title, GetType(Integer), Properties("IsFacable").Category, Properties("IsFacable").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("LanguageID", Properties("LanguageID").Title, GetType(Integer), Properties("LanguageID").Category, Properties("LanguageID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("FaceGroupsID", Properties("FaceGroupsID").Title, GetType(Integer), Properties("FaceGroupsID").Category, Properties("FaceGroupsID").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("ptGUID", Properties("ptGUID").Title, GetType(String), Properties("ptGUID").Category, Properties("ptGUID").Description, True)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("pMajor", Properties("pMajor").Title, GetType(Integer), Properties("pMajor").Category, Properties("pMajor").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("pMinor", Properties("pMinor").Title, GetType(Integer), Properties("pMinor").Category, Properties("pMinor").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertySpec("pRev", Properties("pRev").Title, GetType(Integer), Properties("pRev").Category, Properties("pRev").Description)

                pbBag.Properties.Add(psSpec)

                psSpec = New PropertyTextSpec("iconPortal", Properties("iconPortal").Title, GetType(String), Properties("iconPortal").Category, Properties("iconPortal").Description, True)

                pbBag.Properties.Add(psSpec)
                ' Set after all the specs are added, so the read-only state covers the complete
                ' bag. IDPortal's spec is locked on its own in either case.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' As in CreatePropertyBag, a failure clears both the caller's variable and the
                ' result.
                pbBag = Nothing
            End Try
            Return pbBag
        End Function
#End Region

#Region " LoadProperties "
        ''' <summary>
        ''' Registers a PropertyDefinition for each of the 23 properties, giving its name, display
        ''' title, description and category. Both bag builders look up Title, Category and
        ''' Description here by the same names, so every spec name must have an entry.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            ' Categories group the editor rows. IDPortal, Release and IsProtect fall under
            ' Miscellaneous, and LanguageID and the four version fields fall under Version
            ' Information. The skin, face and icon fields fall under Display Information.
            Properties.Add("IDPortal", New Core.Support.PropertyDefinition("IDPortal", "Unique ID", "The unique id assigned to the record", "Miscellaneous"))
            Properties.Add("PortalAlias", New Core.Support.PropertyDefinition("PortalAlias", "Title", "The title of the portal", "General Information"))
            Properties.Add("PortalName", New Core.Support.PropertyDefinition("PortalName", "Name", "The name of the portal", "General Information"))
            Properties.Add("AlwaysShowEditButton", New Core.Support.PropertyDefinition("AlwaysShowEditButton", "Auto-Signin", "The title of the portal", "Detailed Information"))
            Properties.Add("MainURL", New Core.Support.PropertyDefinition("MainURL", "URL", "The main url for the portal", "General Information"))
            Properties.Add("PortalShort", New Core.Support.PropertyDefinition("PortalShort", "Abbrev", "An abbreviation of the portal title", "General Information"))
            Properties.Add("DefaultPortal", New Core.Support.PropertyDefinition("DefaultPortal", "Default", "Whether the portal is the default within the hub", "Detailed Information"))
            Properties.Add("Description", New Core.Support.PropertyDefinition("Description", "Description", "The description of the portal", "General Information"))
            Properties.Add("Terms", New Core.Support.PropertyDefinition("Terms", "Terms", "The terms and conditions for the portal", "Detailed Information"))
            Properties.Add("Release", New Core.Support.PropertyDefinition("Release", "Status", "The current status", "Miscellaneous"))
            Properties.Add("IsProtect", New Core.Support.PropertyDefinition("IsProtect", "Protected", "Whether the portal requires login for browsing access", "Miscellaneous"))
            Properties.Add("AuthorizedViewRoles", New Core.Support.PropertyDefinition("AuthorizedViewRoles", "Authorized View Roles", "The roles permitted to view the portal", "General Information"))
            Properties.Add("SkinsID", New Core.Support.PropertyDefinition("SkinsID", "Default Skin", "The default skin assigned to the portal", "Display Information"))
            Properties.Add("FacesID", New Core.Support.PropertyDefinition("FacesID", "Default Face", "The default face assigned to the portal", "Display Information"))
            Properties.Add("IsSkinable", New Core.Support.PropertyDefinition("IsSkinable", "Is Skinable", "Whether the portal allows the skins to be overridden", "Display Information"))
            Properties.Add("IsFacable", New Core.Support.PropertyDefinition("IsFacable", "Is Face-able", "Whether the portal allows the faces to be overridden", "Display Information"))
            Properties.Add("LanguageID", New Core.Support.PropertyDefinition("LanguageID", "Default Language", "The default language assigned to the portal", "Version Information"))
            Properties.Add("FaceGroupsID", New Core.Support.PropertyDefinition("FaceGroupsID", "Default Face Group", "The default face group assigned to the portal", "Display Information"))
            Properties.Add("ptGUID", New Core.Support.PropertyDefinition("ptGUID", "GUID", "The unique string assigned to the portal", "Version Information"))
            Properties.Add("pMajor", New Core.Support.PropertyDefinition("pMajor", "Major", "The major version for the portal", "Version Information"))
            Properties.Add("pMinor", New Core.Support.PropertyDefinition("pMinor", "Minor", "The minor version for the portal", "Version Information"))
            Properties.Add("pRev", New Core.Support.PropertyDefinition("pRev", "Revision", "The revision for the portal", "Version Information"))
            Properties.Add("iconPortal", New Core.Support.PropertyDefinition("iconPortal", "Icon", "The icon associated to the portal", "Display Information"))
        End Sub
#End Region

#Region " IConvertible Members "

        ''' <summary>
        ''' Reports Object, so code that switches on the type code treats a Portal as a general
        ''' object, while the conversion methods below convert its IDPortal.
        ''' </summary>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return System.TypeCode.Object
        End Function

        ''' <summary>
        ''' Returns True only for a positive key. ID 12 gives True, while 0 (the default for an
        ''' unloaded portal) and negative IDs give False.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDPortal > 0 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Narrowing conversions go through Convert, which raises OverflowException when the ID is
        ''' out of range. Examples are ID 300 for Byte, or a negative ID for any unsigned type.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDPortal)
        End Function

        ''' <summary>
        ''' Convert.ToChar treats the ID as a UTF-16 code unit, so 65 gives 'A'. Values outside 0 to
        ''' 65535 raise OverflowException.
        ''' </summary>
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDPortal)
        End Function

        Function ToDateTime(ByVal provider As System.IFormatProvider) As System.DateTime Implements System.IConvertible.ToDateTime
            Return Convert.ToDateTime(_IDPortal)
        End Function

        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            ' Decimal, Double, Long and Single can hold every Int32, so these widening conversions
            ' accept any key.
            Return Convert.ToDecimal(_IDPortal)
        End Function

        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDPortal)
        End Function

        ''' <summary>
        ''' Accepts IDs from -32768 to 32767; larger or smaller keys raise OverflowException.
        ''' </summary>
        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDPortal)
        End Function

        ''' <summary>
        ''' Returns the field directly, so this conversion cannot fail.
        ''' </summary>
        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDPortal
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDPortal)
        End Function

        ''' <summary>
        ''' SByte accepts only -128 to 127, so IDs above 127 raise OverflowException.
        ''' </summary>
        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDPortal)
        End Function

        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDPortal)
        End Function

        ''' <summary>
        ''' Returns the same text as the parameterless ToString. The provider is ignored, so
        ''' formatting follows Convert's default for Int32.
        ''' </summary>
        Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_IDPortal)
        End Function

        ''' <summary>
        ''' Converts the ID with Convert.ChangeType and ignores the provider. For ID 42,
        ''' GetType(String) gives "42" and GetType(Long) gives 42L; unsupported targets raise
        ''' InvalidCastException.
        ''' </summary>
        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDPortal, conversionType)
        End Function

        ''' <summary>
        ''' Unsigned targets reject negative IDs with OverflowException; a non-negative ID converts
        ''' with its value unchanged.
        ''' </summary>
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDPortal)
        End Function

        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDPortal)
        End Function

        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDPortal)
        End Function
#End Region


    End Class

End Namespace
