Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' An item of a section that statistics leave out.
    ''' </summary>
    <Serializable(), XmlRoot("SectionIgnore")> _
    Public Class SectionIgnore
        Inherits Base

        Private _IDSectionIgnore As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        Private _CreatedDate As Date = #1/1/1970#
        Private _SectionID As Integer = 0
        Private _itemID As Integer = 0
        Private _Release As Integer = 0
        Private _LastUpdated As Date = #1/1/1970#

        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        Public Sub New()
            MyBase.New("SectionIgnore")
            Validate()
        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("SectionIgnore")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns the fields directly, so no change events are raised.
        ''' </summary>
        Public Sub New(ByVal IDSectionIgnore As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal SectionID As Integer, ByVal itemID As Integer, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("SectionIgnore")
            _IDSectionIgnore = IDSectionIgnore
            _CreatedByUsersID = CreatedByUsersID
            _CreatedDate = CreatedDate
            _SectionID = SectionID
            _itemID = itemID
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType Then Return False
            Return CType(obj, SectionIgnore).IDSectionIgnore = IDSectionIgnore
        End Function

        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDSectionIgnore
            End Get
            Set(ByVal Value As Integer)
                IDSectionIgnore = Value
            End Set
        End Property

        <XmlAttribute("IDSectionIgnore")> Public Property IDSectionIgnore() As Integer
            Get
                Return _IDSectionIgnore
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IDSectionIgnore Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IDSectionIgnore", Value, _IDSectionIgnore, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDSectionIgnore = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedByUsersID")> Public Property CreatedByUsersID() As Integer
            Get
                Return _CreatedByUsersID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _CreatedByUsersID Then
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

        <XmlAttribute("CreatedDate")> Public Property CreatedDate() As Date
            Get
                Return _CreatedDate
            End Get
            Set(ByVal Value As Date)
                If Value <> _CreatedDate Then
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

        <XmlAttribute("SectionID")> Public Property SectionID() As Integer
            Get
                Return _SectionID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SectionID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SectionID", Value, _SectionID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SectionID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("itemID")> Public Property itemID() As Integer
            Get
                Return _itemID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _itemID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "itemID", Value, _itemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _itemID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Release")> Public Property Release() As Integer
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

        <XmlAttribute("LastUpdated")> Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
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

    End Class

End Namespace
