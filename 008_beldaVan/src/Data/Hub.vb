' Gives callers one shared entry point to the data-access objects for configuration, elements,
' global types, modules, portal, reviewers, search, statistics, users and workflow. Every property
' getter builds its object from the stored connection string on first read and caches it, so later
' reads on the same Hub return that same instance. The setters overwrite the cached instance,
' which lets a caller supply its own object before or after the first read.
Imports beldaVan.Objects.Interfaces

Namespace Data
    Public Class Hub
        ''' <summary>
        ''' The connection string handed to each data-access object at the moment a getter creates
        ''' it. Changing it later only affects objects not yet cached.
        ''' </summary>
        Protected mConnection As String

        ''' <summary>
        ''' Each backing field stays Nothing until its getter first runs or a caller assigns it.
        ''' </summary>
        Private _Config As ConfigDB

        Private _Element As ElementsDB

        Private _GlobalType As GlobalTypesDB

        Private _Modules As ModulesDB

        Private _Portal As PortalDB

        Private _Reviewer As ReviewerDB

        Private _Search As SearchDB

        Private _Stat As StatsDB

        Private _User As UsersDB

        Private _WorkFlow As WorkFlowDB

        ''' <summary>
        ''' Only stores the string. No data-access object is created here, so the string is first
        ''' used on the first property read.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            Me.mConnection = theConnection
        End Sub


        '''<summary>
        '''Returns Database specific to ConfigDB
        '''</summary>
        '''<value>Returns ConfigDB interface</value>
        Public Property Config() As ConfigDB
            Get
                ' Lazy creation: the first read builds the object and later reads reuse it. Two
                ' Hubs built from the same string still hold separate instances.
                If _Config Is Nothing Then
                    _Config = New ConfigDB(mConnection)
                End If

                Return _Config
            End Get
            Set(ByVal Value As ConfigDB)
                ' Assigning before the first read means the getter never builds its own object.
                ' Assigning Nothing makes the next read build a fresh one from mConnection.
                _Config = Value
            End Set
        End Property



        Public Property Element() As ElementsDB
            Get
                If _Element Is Nothing Then
                    ' Same lazy pattern as Config. Every property below repeats it with its own
                    ' field and type.
                    _Element = New ElementsDB(mConnection)
                End If

                Return _Element
            End Get
            Set(ByVal Value As ElementsDB)
                _Element = Value
            End Set
        End Property

        Public Property GlobalType() As GlobalTypesDB
            Get
                If _GlobalType Is Nothing Then
                    _GlobalType = New GlobalTypesDB(mConnection)
                End If

                Return _GlobalType
            End Get
            Set(ByVal Value As GlobalTypesDB)
                _GlobalType = Value
            End Set
        End Property


        Public Property Modules() As ModulesDB
            Get
                If _Modules Is Nothing Then
                    _Modules = New ModulesDB(mConnection)
                End If

                Return _Modules
            End Get
            Set(ByVal Value As ModulesDB)
                _Modules = Value
            End Set
        End Property


        Public Property Portal() As PortalDB
            Get
                If _Portal Is Nothing Then
                    _Portal = New PortalDB(mConnection)
                End If

                Return _Portal
            End Get
            Set(ByVal Value As PortalDB)
                _Portal = Value
            End Set
        End Property

        Public Property Reviewer() As ReviewerDB
            Get
                If _Reviewer Is Nothing Then
                    _Reviewer = New ReviewerDB(mConnection)
                End If

                Return _Reviewer
            End Get
            Set(ByVal Value As ReviewerDB)
                _Reviewer = Value
            End Set
        End Property

        Public Property Search() As SearchDB
            Get
                If _Search Is Nothing Then
                    _Search = New SearchDB(mConnection)
                End If

                Return _Search
            End Get
            Set(ByVal Value As SearchDB)
                _Search = Value
            End Set
        End Property

        Public Property Stat() As StatsDB
            Get
                If _Stat Is Nothing Then
                    ' For example, if mConnection changed after the first Stat read, this cached
                    ' StatsDB still holds the old string until Stat is set to Nothing.
                    _Stat = New StatsDB(mConnection)
                End If

                Return _Stat
            End Get
            Set(ByVal Value As StatsDB)
                _Stat = Value
            End Set
        End Property


        '''<summary>
        '''Returns Database specific to UsersDB
        '''</summary>
        '''<value>Returns UsersDB interface</value>
        Public Property User() As UsersDB
            Get
                If _User Is Nothing Then
                    _User = New UsersDB(mConnection)
                End If

                Return _User
            End Get
            Set(ByVal Value As UsersDB)
                _User = Value
            End Set
        End Property

        Public Property WorkFlow() As WorkFlowDB
            Get
                If _WorkFlow Is Nothing Then
                    ' The last property follows the same rule: it is built on first read and
                    ' replaced only through its setter.
                    _WorkFlow = New WorkFlowDB(mConnection)
                End If

                Return _WorkFlow
            End Get
            Set(ByVal Value As WorkFlowDB)
                _WorkFlow = Value
            End Set
        End Property

    End Class
End Namespace
