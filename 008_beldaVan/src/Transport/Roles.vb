Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' A security role of a portal.
    ''' </summary>
    <Serializable(), XmlRoot("Roles")> _
    Public Class Roles
        Inherits Base

        Private _IDRoles As Integer = 0
        Private _RoleCode As String = ""
        Private _RoleName As String = ""
        Private _PortalID As Integer = 0
        Private _Description As String = ""
        Private _BlockAccess As Integer = 0
        Private _Release As Integer = 0
        Private _LastUpdated As Date = #1/1/1970#
        Private _IgnoreStats As Integer = 0
        Private _IsPublic As Integer = 0
        Private _RequestText As String = ""
        Private _AuthorizedRoles As String = ""

        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        Public Sub New()
            MyBase.New("Roles")
            Validate()
        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Roles")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns the fields directly, so no change events are raised.
        ''' </summary>
        Public Sub New(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String)
            MyBase.New("Roles")
            _IDRoles = IDRoles
            _RoleCode = RoleCode
            _RoleName = RoleName
            _PortalID = PortalID
            _Description = Description
            _BlockAccess = BlockAccess
            _Release = Release
            _LastUpdated = LastUpdated
            _IgnoreStats = IgnoreStats
            _IsPublic = IsPublic
            _RequestText = RequestText
            _AuthorizedRoles = AuthorizedRoles
            Validate()
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType Then Return False
            Return CType(obj, Roles).IDRoles = IDRoles
        End Function

        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDRoles
            End Get
            Set(ByVal Value As Integer)
                IDRoles = Value
            End Set
        End Property

        <XmlAttribute("IDRoles")> Public Property IDRoles() As Integer
            Get
                Return _IDRoles
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IDRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IDRoles", Value, _IDRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("RoleCode")> Public Property RoleCode() As String
            Get
                Return _RoleCode
            End Get
            Set(ByVal Value As String)
                If Value <> _RoleCode Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "RoleCode", Value, _RoleCode, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _RoleCode = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("RoleName")> Public Property RoleName() As String
            Get
                Return _RoleName
            End Get
            Set(ByVal Value As String)
                If Value <> _RoleName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "RoleName", Value, _RoleName, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _RoleName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalID")> Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PortalID Then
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

        <XmlAttribute("Description")> Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                If Value <> _Description Then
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

        <XmlAttribute("BlockAccess")> Public Property BlockAccess() As Integer
            Get
                Return _BlockAccess
            End Get
            Set(ByVal Value As Integer)
                If Value <> _BlockAccess Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "BlockAccess", Value, _BlockAccess, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _BlockAccess = Value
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

        <XmlAttribute("IgnoreStats")> Public Property IgnoreStats() As Integer
            Get
                Return _IgnoreStats
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IgnoreStats Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IgnoreStats", Value, _IgnoreStats, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IgnoreStats = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IsPublic")> Public Property IsPublic() As Integer
            Get
                Return _IsPublic
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IsPublic Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IsPublic", Value, _IsPublic, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IsPublic = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("RequestText")> Public Property RequestText() As String
            Get
                Return _RequestText
            End Get
            Set(ByVal Value As String)
                If Value <> _RequestText Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "RequestText", Value, _RequestText, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _RequestText = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AuthorizedRoles")> Public Property AuthorizedRoles() As String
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

    End Class

End Namespace
