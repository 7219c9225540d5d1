' Relays the two cache events raised by BaseClass to the eight module clients in a fixed order,
' and offers a separate Utilities object alongside them. Building a Hub creates no client up
' front. Because the handlers read all eight client properties, the first event creates every
' client.
Imports beldaVan.Core.Support

Namespace beldaVan.Connector

    ''' <summary>
    ''' Gives one access point to every module client. Each client is built on its first read from
    ''' this object's Settings and then reused, so all clients built here share the same Settings.
    ''' They also share this object's Cache: a data set missing from it is loaded by the client
    ''' whose table it is (ReadDataSet/ReadRecord below) and stored there.
    ''' </summary>
    Public Class Hub
        Inherits BaseClass


#Region "Internal Classes"

        ''' <summary>
        ''' The setter stores any value, including Nothing, and does not set its Cache. After
        ''' Nothing is set, the next read builds a new client from the current Settings and Cache.
        ''' Each client property below follows the same pattern.
        ''' </summary>
        Public Property Config() As Config
            Get
                If _Config Is Nothing Then
                    _Config = New Config(Settings)
                    ' Cache is copied onto the client only at creation, so assigning a different
                    ' Cache to this Hub later does not reach clients already built.
                    _Config.Cache = Cache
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
                    _Elements.Cache = Cache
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
                    _GlobalTypes.Cache = Cache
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
                    _Modules.Cache = Cache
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
                    _Portal.Cache = Cache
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
                    _Reviewer.Cache = Cache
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
                    _Stats.Cache = Cache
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
                    _Users.Cache = Cache
                End If
                Return _Users
            End Get
            Set(ByVal Value As Users)
                _Users = Value
            End Set
        End Property
        Private _Users As Users

#End Region


#Region "Cache"

        ''' <summary>
        ''' Each client's loader knows only its own tables and ignores the others.
        ''' </summary>
        Private Sub Hub_ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As System.Exception, ByVal Parameters As beldaVan.Cache.funcParameters) Handles MyBase.ReadDataSet
            ' Each client is asked in this order with the same arguments, and exError is passed by
            ' reference to each. If one client throws, for example GlobalTypes rethrowing a failed
            ' read as ApplicationException, the clients after it are not asked.
            Config.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            Elements.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            GlobalTypes.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            Modules.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            Portal.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            Reviewer.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            Stats.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
            Users.ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
        End Sub

        ''' <summary>
        ''' Uses the same fixed order and the same stop-on-exception behaviour as the data-set
        ''' handler, handing each client the ID and table.
        ''' </summary>
        Private Sub Hub_ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As System.Exception) Handles MyBase.ReadRecord
            Config.ReadRecord(ID, Table, expInfo, exError)
            Elements.ReadRecord(ID, Table, expInfo, exError)
            GlobalTypes.ReadRecord(ID, Table, expInfo, exError)
            Modules.ReadRecord(ID, Table, expInfo, exError)
            Portal.ReadRecord(ID, Table, expInfo, exError)
            Reviewer.ReadRecord(ID, Table, expInfo, exError)
            Stats.ReadRecord(ID, Table, expInfo, exError)
            Users.ReadRecord(ID, Table, expInfo, exError)
        End Sub

#End Region

#Region "Utilities"

        ''' <summary>
        ''' Unlike the clients above, Utilities is built without Settings, gets no Cache and takes
        ''' no part in the cache handlers.
        ''' </summary>
        Public Property Utilities() As Utilities
            Get
                If _Utilities Is Nothing Then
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
