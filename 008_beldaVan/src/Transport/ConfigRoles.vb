Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' A role that a configuration defines.
    ''' </summary>
    <Serializable(), XmlRoot("ConfigRoles")> _
    Public Class ConfigRoles
        Inherits Base

        Private _IDConfigRoles As Integer = 0
        Private _ConfigID As Integer = 0
        Private _RoleCode As String = ""
        Private _RoleName As String = ""
        Private _Description As String = ""
        Private _Release As Integer = 0
        Private _LastUpdated As Date = #1/1/1970#

        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        Public Sub New()
            MyBase.New("ConfigRoles")
            Validate()
        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("ConfigRoles")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns the fields directly, so no change events are raised.
        ''' </summary>
        Public Sub New(ByVal IDConfigRoles As Integer, ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer, ByVal LastUpdated As Date)
            MyBase.New("ConfigRoles")
            _IDConfigRoles = IDConfigRoles
            _ConfigID = ConfigID
            _RoleCode = RoleCode
            _RoleName = RoleName
            _Description = Description
            _Release = Release
            _LastUpdated = LastUpdated
            Validate()
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType Then Return False
            Return CType(obj, ConfigRoles).IDConfigRoles = IDConfigRoles
        End Function

        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDConfigRoles
            End Get
            Set(ByVal Value As Integer)
                IDConfigRoles = Value
            End Set
        End Property

        <XmlAttribute("IDConfigRoles")> Public Property IDConfigRoles() As Integer
            Get
                Return _IDConfigRoles
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IDConfigRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IDConfigRoles", Value, _IDConfigRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDConfigRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ConfigID")> Public Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ConfigID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ConfigID", Value, _ConfigID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ConfigID = Value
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
