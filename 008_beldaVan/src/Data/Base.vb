' Holds the connection string and logging mode that data-access classes inherit, plus shared
' helpers that run a SqlCommand so its connection gets closed. Derived classes open the command's
' connection first, then pass the command to ExecuteReaderOrClose or ExecuteNonQueryAndClose.
' Exceptions they catch go through RaiseError or another reporter, depending on ThrowErrors.
Imports beldaVan.Core
Imports PriteLix
Imports PriteLix.Support
Imports PriteLix.DB.CSO
Imports PriteLix.Media

Namespace Data
    Public MustInherit Class Base

#Region " ErrorHandling "
        ''' <summary>
        ''' Raised only through RaiseError with the failing object and its exception, so a
        ''' subscriber can receive errors that derived methods catch.
        ''' </summary>
        Public Event ErrorMessage As ErrorMessageEventHandler
        Protected Sub RaiseError(ByVal sender As Object, ByVal ex As System.Exception)
            RaiseEvent ErrorMessage(sender, ex)
        End Sub
        ''' <summary>
        ''' Derived methods check this when they catch an exception: True sends it to ErrorMessage,
        ''' False leaves it to their other reporting path. The default is False.
        ''' </summary>
        Protected _ThrowErrors As Boolean = False
#End Region

        ''' <summary>
        ''' Set only by a constructor, so an instance keeps one connection string for its whole
        ''' life.
        ''' </summary>
        Private _Connection As String = ""
        Private _Logging As LogType = LogType.None

        ''' <summary>
        ''' With this overload Logging stays LogType.None.
        ''' </summary>
        Public Sub New(ByVal mConnection As String)
            _Connection = mConnection
        End Sub
        Public Sub New(ByVal mConnection As String, ByVal mLogging As LogType)
            _Connection = mConnection
            _Logging = mLogging
        End Sub

        Public ReadOnly Property ConnectionString() As String
            Get
                Return _Connection
            End Get
        End Property

        ''' <summary>
        ''' The connection string under the name the data classes of the widgets read it by.
        ''' </summary>
        Protected ReadOnly Property mConnection() As String
            Get
                Return _Connection
            End Get
        End Property

        Public ReadOnly Property Logging() As LogType
            Get
                Return _Logging
            End Get
        End Property

        Public Shared ReadOnly Property objUtils() As PriteLix.Support.DBConvertNulls
            Get
                Return _Utils
            End Get
        End Property
        ''' <summary>
        ''' Shared fields, so every instance and derived class sees the same helper objects.
        ''' </summary>
        Private Shared _Utils As PriteLix.Support.DBConvertNulls
        Public Shared ReadOnly Property Utilities() As beldaVan.Core.Support.Utilities
            Get
                Return _Utilities
            End Get
        End Property
        Private Shared _Utilities As beldaVan.Core.Support.Utilities
        ''' <summary>
        ''' Runs the command's reader with CloseConnection, so closing the reader closes the
        ''' connection, and closes the command's connection itself when ExecuteReader throws.
        ''' </summary>
        Protected Friend Shared Function ExecuteReaderOrClose(ByVal command As SqlClient.SqlCommand) As SqlClient.SqlDataReader
            Try
                Return command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                ' The caller opens the connection before this call. It is closed here because a
                ' failed ExecuteReader returns no reader that could close it, and the bare Throw
                ' rethrows the original exception.
                command.Connection.Close()
                Throw
            End Try
        End Function
        ''' <summary>
        ''' Runs the command and closes its connection afterwards, also when the command throws.
        ''' </summary>
        Protected Friend Shared Sub ExecuteNonQueryAndClose(ByVal command As SqlClient.SqlCommand)
            Try
                command.ExecuteNonQuery()
            Finally
                command.Connection.Close()
            End Try
        End Sub
        Public Property ThrowErrors() As Boolean
            Get
                Return _ThrowErrors
            End Get
            Set(ByVal Value As Boolean)
                _ThrowErrors = Value
            End Set
        End Property
    End Class
End Namespace
