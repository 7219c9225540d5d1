' Holds the settings for connecting to one hub (connection string, database, server name, title,
' directory, license text and a validity flag) as read/write properties over private fields, where
' only HubDirectory changes the value on the way out.
Namespace Collection
    Public Class HubConnectInfo
        Private _ConnectionString As String
        Private _Database As String
        Private _ServerName As String
        Private _HubTitle As String
        Private _HubDirectory As String
        Private _Valid As Boolean
        Private _License As String
        Property License() As String
            Get
                Return _License
            End Get
            Set(ByVal Value As String)
                _License = Value
            End Set
        End Property
        Property HubDirectory() As String
            Get
                ' Adds a trailing backslash only when reading, so callers can append a file name
                ' directly: "C:\Hub" comes back as "C:\Hub\", while "C:\Hub\" is returned as
                ' stored. HubDirectory must be set before it is read.
                If _HubDirectory.EndsWith("\") Then Return _HubDirectory Else Return _HubDirectory & "\"
            End Get
            Set(ByVal Value As String)
                _HubDirectory = Value
            End Set
        End Property
        Property HubTitle() As String
            Get
                Return _HubTitle
            End Get
            Set(ByVal Value As String)
                _HubTitle = Value
            End Set
        End Property
        Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property
        Property Database() As String
            Get
                Return _Database
            End Get
            Set(ByVal Value As String)
                _Database = Value
            End Set
        End Property
        Property Valid() As Boolean
            Get
                Return _Valid
            End Get
            Set(ByVal Value As Boolean)
                _Valid = Value
            End Set
        End Property
        Property ServerName() As String
            Get
                Return _ServerName
            End Get
            Set(ByVal Value As String)
                _ServerName = Value
            End Set
        End Property

    End Class
End Namespace
