' Keeps one shared pool of open SQL connections built from a shared connection string. It
' overrides the pool's create, validate and expire hooks: create opens a new connection, validate
' keeps any connection that is not Closed, and expire closes it. Callers set ConnectionString
' first, then take a connection with borrowPortal and hand it back with returnPortal.
Imports System
Imports System.Data.sqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public NotInheritable Class PortalSingleton
    Inherits ObjectPool
    ''' <summary>
    ''' The private constructor makes this shared Instance the only pool.
    ''' </summary>
    Public Shared Instance As New PortalSingleton()
    Private Shared _connectionString As String = ""

    Private Sub New()
    End Sub

    Public Shared Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
        Set(ByVal Value As String)
            _connectionString = Value
        End Set
    End Property

    'create an instance of the pooled object for this singleton
    Protected Overrides Function create() As Object
        ' No connection is created until ConnectionString is set; an empty string yields Nothing.
        If _connectionString.Length = 0 Then Return Nothing
        Dim mConnection As SqlConnection
        Try
            mConnection = New SqlConnection(_connectionString)
            mConnection.Open()
        Catch ex As Exception
            ' A failure to open is published, not thrown.
            ExceptionManager.Publish(ex)
        End Try
        Return mConnection
    End Function

    'determine if the connection has expired and needs to be recycled
    Protected Overrides Function validate(ByVal o As Object) As Boolean
        Try
            Dim mConnection As SqlConnection = CType(o, SqlConnection)
            ' Open, Connecting and Broken all count as valid here; only Closed fails.
            Return Not mConnection.State.Equals(ConnectionState.Closed)
        Catch
        End Try
    End Function

    'deal with an expired connection
    Protected Overrides Sub expire(ByVal o As Object)
        Try
            Dim mConnection As SqlConnection = CType(o, SqlConnection)
            mConnection.Close()
        Catch
        End Try
    End Sub

    'connection management interface
    Public Function borrowPortal() As SqlConnection
        Try
            Return CType(getObjectFromPool(), SqlConnection)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub returnPortal(ByVal c As SqlConnection)
        returnObjectToPool(c)
    End Sub
End Class
