Imports beldaVan.Core.Support

Namespace beldaVan.Connector

    ''' <summary>
    ''' Gives one access point to every module client. Each client is built on its first read from
    ''' this object's Settings and then reused, so all clients built here share the same Settings.
    ''' </summary>
    Public Class Hub
        Inherits BaseClass


#Region "Internal Classes"

        Public Property Config() As Config
            Get
                ' Assigning Nothing makes the next read build a fresh client from the current
                ' Settings. Assigning an instance replaces the one built here, so a substitute can
                ' be injected before first use.
                If _Config Is Nothing Then
                    _Config = New Config(Settings)
                End If
                Return _Config
            End Get
            Set(ByVal Value As Config)
                _Config = Value
            End Set
        End Property
        Private _Config As Config
        Public Property Elements() As Elements
            Get
                If _Elements Is Nothing Then
                    _Elements = New Elements(Settings)
                End If
                Return _Elements
            End Get
            Set(ByVal Value As Elements)
                _Elements = Value
            End Set
        End Property
        Private _Elements As Elements
        Public Property GlobalTypes() As GlobalTypes
            Get
                If _GlobalTypes Is Nothing Then
                    _GlobalTypes = New GlobalTypes(Settings)
                End If
                Return _GlobalTypes
            End Get
            Set(ByVal Value As GlobalTypes)
                _GlobalTypes = Value
            End Set
        End Property
        Private _GlobalTypes As GlobalTypes
        Public Property Modules() As Modules
            Get
                If _Modules Is Nothing Then
                    _Modules = New Modules(Settings)
                End If
                Return _Modules
            End Get
            Set(ByVal Value As Modules)
                _Modules = Value
            End Set
        End Property
        Private _Modules As Modules
        Public Property Portal() As Portal
            Get
                If _Portal Is Nothing Then
                    _Portal = New Portal(Settings)
                End If
                Return _Portal
            End Get
            Set(ByVal Value As Portal)
                _Portal = Value
            End Set
        End Property
        Private _Portal As Portal
        Public Property Reviewer() As Reviewer
            Get
                If _Reviewer Is Nothing Then
                    _Reviewer = New Reviewer(Settings)
                End If
                Return _Reviewer
            End Get
            Set(ByVal Value As Reviewer)
                _Reviewer = Value
            End Set
        End Property
        Private _Reviewer As Reviewer
        Public Property Stats() As Stats
            Get
                If _Stats Is Nothing Then
                    _Stats = New Stats(Settings)
                End If
                Return _Stats
            End Get
            Set(ByVal Value As Stats)
                _Stats = Value
            End Set
        End Property
        Private _Stats As Stats
        Public Property Users() As Users
            Get
                If _Users Is Nothing Then
                    _Users = New Users(Settings)
                End If
                Return _Users
            End Get
            Set(ByVal Value As Users)
                _Users = Value
            End Set
        End Property
        Private _Users As Users

#End Region


#Region "Utilities"

        Public Property Utilities() As Utilities
            Get
                If _Utilities Is Nothing Then
                    ' Utilities is the one client built without Settings, so changes to Settings
                    ' never reach it.
                    _Utilities = New Utilities
                End If
                Return _Utilities
            End Get
            Set(ByVal Value As Utilities)
                _Utilities = Value
            End Set
        End Property
        Private _Utilities As Utilities

#End Region

    End Class
End Namespace
