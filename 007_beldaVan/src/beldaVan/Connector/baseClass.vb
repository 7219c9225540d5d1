' Connects a client to the beldaVan back end, either through WSE-secured web services or directly
' to a LAN database, and keeps the session settings that result. AuthenticateUser fills the shared
' AppSettings. For web services it finishes the service address, takes the portal ID from a ping,
' and then loads the user and roles. For LAN it logs in and picks a portal. SetProxy and GetProxy
' build service proxies from those settings, so the settings must be in place before they run and
' before Cache is first read. Data requests from the cache are re-raised as this class's events,
' and the ReadRow overloads turn DataSet tables into views or rows for the callers.
Imports beldaVan.Core
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports System.IO
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens

Namespace beldaVan.Connector
Public Class BaseClass

    ''' <summary>
    ''' ReadRecord and ReadDataSet re-raise the cache manager's ReadSingleDS and ReadDS, so handlers
    ''' of this class's events answer the cache's requests. exError is passed by reference, so an
    ''' error a handler sets flows back to the cache's raise.
    ''' </summary>
    Public Event ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As System.Exception)
    Public Event ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As System.Exception, ByVal Parameters As beldaVan.Cache.funcParameters)
    ''' <summary>
    ''' Raised only on LAN login when more than one portal is found. IDPortal arrives holding the
    ''' first portal's ID, and a handler may overwrite it to select another.
    ''' </summary>
    Public Event ChoosePortals(ByRef dsPortals As DataView, ByRef IDPortal As Integer)
    Public Property Settings() As AppSettings
        Get
            Return _Settings
        End Get

        Set(ByVal Value As AppSettings)
            _Settings = Value
        End Set

    End Property
    Private WithEvents _connectorCache As beldaVan.Cache.CacheManager
    Private Sub _connectorCache_ReadSingleDS(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As System.Exception) Handles _connectorCache.ReadSingleDS
        RaiseEvent ReadRecord(ID, Table, expInfo, exError)
    End Sub
    Private Sub _connectorCache_ReadDS(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As Cache.expParamters, ByRef exError As System.Exception, ByVal Parameters As Cache.funcParameters) Handles _connectorCache.ReadDS
        RaiseEvent ReadDataSet(FunctionName, Table, expInfo, exError, Parameters)
    End Sub
    Public Property Cache() As beldaVan.Cache.CacheManager
        Get
            ' _Settings must be assigned first, by Settings or AuthenticateUser, because the
            ' creation below reads its IDPortal.
            If _connectorCache Is Nothing Then
                ' Created on first read with the IDPortal of that moment. A later change of
                ' IDPortal does not reach an existing manager. The settings go in as "settings",
                ' where the transport objects given this cache read theirs.
                Me._connectorCache = New beldaVan.Cache.CacheManager(_Settings.IDPortal, Microsoft.Practices.EnterpriseLibrary.Caching.CacheFactory.GetCacheManager)
                Me._connectorCache.Add("settings", _Settings)
            End If

            Return _connectorCache
        End Get
        Set(ByVal Value As beldaVan.Cache.CacheManager)
            _connectorCache = Value
        End Set
    End Property

    ''' <summary>
    ''' Drops one cached record, given by its key Table:ID (the key ReadRecord stores it under).
    ''' </summary>
    Protected Sub PurgeItem(ByVal ID As Integer, ByVal Key As String)
        If Cache.Contains(Key) Then
            Cache.Remove(Key.ToLower)
        End If
    End Sub
    ''' <summary>
    ''' Drops every data set cached for the table, so the next read loads it again.
    ''' </summary>
    Protected Sub PurgeList(ByVal Table As String)
        Cache.RemoveTable(Table)
    End Sub

    ''' <summary>
    ''' Reads one object graph written by BinaryFormatter from the file at path. The file must
    ''' exist, since FileMode.Open does not create it.
    ''' </summary>
    Private Function LoadBinaryData(ByVal path As String) As Object
        Dim fileStream As New FileStream(path, FileMode.Open)

        Dim Reader As BinaryFormatter = New BinaryFormatter()

        Dim data As Object = Reader.Deserialize(fileStream)

        fileStream.Close()

        Return data
    End Function

    Public Class Exceptions
        ''' <summary>
        ''' Publishes the exception through the Exception Management block's configured publishers
        ''' and returns its full text, which TestWebServiceConnection wraps into an
        ''' ApplicationException.
        ''' </summary>
        Public Shared Function HandleError(ByVal ex As Exception) As String
            ExceptionManager.Publish(ex)

            Return ex.ToString
        End Function
    End Class


    ''' <summary>
    ''' Session state shared by every method here. SetProxy reads the location, server, port, email
    ''' and password from it, and AuthenticateUser writes WSLocation, WSServer, IDPortal, IDUsers,
    ''' FullName and Roles into it.
    ''' </summary>
    Private _Settings As AppSettings

    ''' <summary>
    ''' Returns True only when the user row is found and the roles step is reached. Any other
    ''' TypeOfConnection, a failed LAN login, a missing user row or an exception on the web service
    ''' path falls through to the default False.
    ''' </summary>
    Public Function AuthenticateUser(ByRef curSettings As AppSettings) As Boolean
        _Settings = curSettings
        Select Case _Settings.TypeOfConnection
            Case "WS"
                Dim obj As New UsersWS.UsersWse()

                _Settings.WSLocation = _Settings.WSLocation.Replace("\", "/")
                If _Settings.WSLocation.ToLower.StartsWith("http://") Then
                    _Settings.WSServer = _Settings.WSLocation.Substring(7)
                ElseIf _Settings.WSLocation.ToLower.StartsWith("https://") Then
                    _Settings.WSServer = _Settings.WSLocation.Substring(8)
                ElseIf _Settings.WSLocation.ToLower.StartsWith("//") Then
                    _Settings.WSServer = _Settings.WSLocation.Substring(2)
                Else
                    _Settings.WSServer = _Settings.WSLocation
                End If
                _Settings.WSServer = _Settings.WSServer.TrimEnd("/"c)
                ' The trailing slash is dropped first, and the port is placed right after the host.
                If _Settings.WSLocation.EndsWith("/") Then
                    _Settings.WSLocation = _Settings.WSLocation.TrimEnd("/"c)
                End If

                Dim hostLength As Integer = _Settings.WSServer.IndexOf("/")
                If hostLength < 0 Then
                    hostLength = _Settings.WSServer.Length
                End If
                If _Settings.WSServer.Substring(0, hostLength).IndexOf(":") < 0 _
                    AndAlso Not (_Settings.WSPort = 80 And _Settings.WSLocation.ToLower.StartsWith("http://")) _
                    AndAlso Not (_Settings.WSPort = 443 And _Settings.WSLocation.ToLower.StartsWith("https://")) Then
                    _Settings.WSLocation = _Settings.WSLocation.Insert(_Settings.WSLocation.Length - _Settings.WSServer.Length + hostLength, ":" & _Settings.WSPort)
                End If


                ' Service paths such as "services/users.asmx" are appended directly, so the
                ' location must end in a slash.
                If Not _Settings.WSLocation.EndsWith("/") Then
                    _Settings.WSLocation &= "/"
                End If

                ' Ping goes through GetProxy and SetProxy, so the address must be finished before
                ' this call. An unreachable service leaves IDPortal at -1.
                _Settings.IDPortal = Me.Ping

                SetProxy(obj, "services/users.asmx")

                Try
                    Dim dsUsers As DataSet = obj.GetSingleUserByEmailDS(_Settings.EmailAddress)

                    Dim dr As DataRowView

                    ' The row overload of ReadRow gives False when the first table has no rows, so
                    ' an unknown email ends the login with False.
                    If ReadRow(dsUsers, dr) = False Then
                        Return False
                    End If

                    _Settings.IDUsers = CInt(dr("IDUsers"))
                    _Settings.FullName = CStr(dr("FullName"))

                    dsUsers = obj.GetRolesByEmailDS(_Settings.EmailAddress, _Settings.IDPortal)
                    Dim dv As DataView
                    ' The view overload of ReadRow is True whenever the table exists, even if it
                    ' is empty. So "ALL" is set only when no table came back, and an empty role
                    ' table leaves Roles as it was.
                    If ReadRow(dsUsers, dv) Then
                        For Each dr In dv
                            ' Each code is put in front, so starting from an empty Roles, rows A
                            ' then B give "B;A;".
                            _Settings.Roles = dr("RoleCode") & ";" & _Settings.Roles
                        Next
                    Else
                        _Settings.Roles = "ALL"
                    End If


                    Return True
                Catch ex As Exception

                End Try

            Case "LAN"
                Dim users As UsersDB = New UsersDB(_Settings.LANLocation)

                ' Any status other than loginOK skips the whole block and ends with the default
                ' False.
                Dim status As UserLoginStatus = users.LoginEncoded(_Settings.EmailAddress, _Settings.Password)

                If status = UserLoginStatus.loginOK Then

                    Dim dsUsers As DataSet = users.GetSingleUserByEmailDS(_Settings.EmailAddress)

                    Dim dr As DataRowView

                    If ReadRow(dsUsers, dr) = False Then
                        Return False
                    End If

                    _Settings.IDUsers = CInt(dr("IDUsers"))
                    _Settings.FullName = CStr(dr("FullName"))

                    'Set IDPortal
                    Dim raDB As New PortalDB(_Settings.LANLocation)
                    Dim dv As DataView
                    Dim DS As DataSet

                    DS = raDB.GetPortalDS(False)
                    If ReadRow(DS, dv) Then
                        ' The first portal is the default, and the event below may replace it.
                        ' With no portal table, IDPortal becomes -1 before roles are read for it.
                        _Settings.IDPortal = CInt(dv(0)("IDPortal"))
                        If dv.Count > 1 Then
                            RaiseEvent ChoosePortals(dv, _Settings.IDPortal)
                        End If
                    Else
                        _Settings.IDPortal = -1
                    End If

                    ' Roles are read for the portal chosen above, so this step must stay after the
                    ' portal step.
                    dsUsers = users.GetRolesByEmailDS(_Settings.EmailAddress, _Settings.IDPortal)
                    If ReadRow(dsUsers, dv) Then
                        For Each dr In dv
                            _Settings.Roles = dr("RoleCode") & ";" & _Settings.Roles
                        Next
                    Else
                        _Settings.Roles = "ALL"
                    End If

                    Return True

                Else

                End If

        End Select

    End Function
    ''' <summary>
    ''' Hashes the UTF-8 bytes of the password with MD5 and returns the 16 hash bytes decoded back
    ''' through UTF-8 as a string.
    ''' </summary>
    Public Shared Function PreparePassword(ByVal thePassword As String) As String
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()

        Dim utf As New UTF8Encoding()
        Dim encrypt As Byte() = md5.ComputeHash(utf.GetBytes(thePassword))

        Return utf.GetString(encrypt)
    End Function
    ''' <summary>
    ''' Returns the value the config service's Ping reports, which AuthenticateUser uses as the
    ''' portal ID, or -1 when the call throws for any reason.
    ''' </summary>
    Public Function Ping() As Integer


        Dim theConfig As ConfigWS.ConfigWse = Me.GetProxy

        Try
            Return theConfig.Ping
        Catch ex As Exception
            Return -1
        End Try


    End Function
    Public Function GetProxy() As ConfigWS.ConfigWse
        Dim theConfig As New ConfigWS.ConfigWse()

        ' SetProxy's result is not checked, so a proxy is returned even when its set-up threw
        ' partway.
        If Me.SetProxy(theConfig, "services/config.asmx") = False Then

        End If

        Return theConfig
    End Function
    Public Function TestWebServiceConnection(ByVal WSServer As String) As Boolean
        Dim theConfig As ConfigWS.ConfigWse = Me.GetProxy()

        Try
            ' Unlike Ping, a failure here is published and rethrown as an ApplicationException
            ' carrying the exception text. Success returns True.
            theConfig.Ping()
        Catch ex As Exception
            Throw New ApplicationException(BaseClass.Exceptions.HandleError(ex))
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Points the proxy at WSLocation plus the relative URL and attaches a WS-Security username
    ''' token named server:port~email, with the password sent hashed. It signs the message with that
    ''' token and limits its timestamp to 60 seconds. Any exception gives False.
    ''' </summary>
    Public Function SetProxy(ByRef proxy As Microsoft.Web.Services2.WebServicesClientProtocol, Optional ByVal URL As String = "services/users.asmx") As Boolean
        Try
            proxy.Url = _Settings.WSLocation & URL

            Dim token As UsernameToken = New UsernameToken(_Settings.WSServer & ":" & _Settings.WSPort & "~" & _Settings.EmailAddress, _Settings.Password, PasswordOption.SendHashed)
            proxy.RequestSoapContext.Security.Tokens.Add(token)
            proxy.RequestSoapContext.Security.Elements.Add(New MessageSignature(token))
            proxy.RequestSoapContext.Security.Timestamp.TtlInSeconds = 60

            Return True
        Catch ex As Exception

        End Try

    End Function

    Public Function TestSQLServerConnection(ByVal ServerName As String, Optional ByVal SQLSocket As Integer = 1433) As Boolean
        Try
            ' Any "\instance" part is dropped so only the host name is resolved, and only the
            ' first resolved address is tried.
            Dim strHostName As String() = Split(ServerName, "\")
            'Get information on the server host
            Dim myHostInfo As New System.Net.IPHostEntry()
            myHostInfo = System.Net.Dns.Resolve(strHostName(0))

            'Get remote server 'single' ip address (it is expected there is only 1)
            Dim remoteIPaddress As System.Net.IPAddress = myHostInfo.AddressList(0)

            'Create TCP Client connection
            Dim myTCPclient As New System.Net.Sockets.TcpClient()
            Try
                ' A completed TCP connect to the port counts as reachable. The client is closed in
                ' Finally whether or not the connect throws, and a failed resolve or connect
                ' yields False.
                myTCPclient.Connect(remoteIPaddress, SQLSocket)
            Finally
                myTCPclient.Close()
            End Try

            'No Firewall problem
            Return True
        Catch ex As Exception
            'SQL Conn may be configured, but Firewall issue
            Return False
        End Try

    End Function
    Public Function TestSQLConn(ByVal conString) As Boolean
        Try
            Dim myConnection As New SqlClient.SqlConnection( _
              CStr(conString))
            ' Opening and closing the connection proves that the string, server and login all
            ' work. Any exception, including one from a malformed string, gives False.
            myConnection.Open()
            myConnection.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This overload takes a table name, and a missing name gives False. The view covers all rows,
    ''' or only those matching Filter when one is given; a Nothing Filter counts as none.
    ''' </summary>
    Public Function ReadRow(ByRef aDS As DataSet, ByRef aDV As DataView, ByVal TableIndex As String, Optional ByVal Filter As String = "") As Boolean
        Try
            If Not aDS Is Nothing Then
                If Not aDS.Tables(TableIndex) Is Nothing Then
                    aDV = New DataView(aDS.Tables(TableIndex))
                    If Filter Is Nothing Then
                        Filter = ""
                    End If
                    If Filter.Length > 0 Then
                        aDV.RowFilter = Filter
                    End If
                    Return True
                End If
            End If
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Works like the name overload but by position; an index past the last table throws inside the
    ''' Try and yields False. True means only that the table exists, not that it has rows.
    ''' </summary>
    Public Function ReadRow(ByRef aDS As DataSet, ByRef aDV As DataView, Optional ByVal TableIndex As Integer = 0, Optional ByVal Filter As String = "") As Boolean
        Try
            If Not aDS Is Nothing Then
                If Not aDS.Tables(TableIndex) Is Nothing Then
                    aDV = New DataView(aDS.Tables(TableIndex))
                    If Filter Is Nothing Then
                        Filter = ""
                    End If
                    If Filter.Length > 0 Then
                        aDV.RowFilter = Filter
                    End If
                    Return True
                End If
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Gives the row at RowIndex of the table's default view. It returns False when the data set is
    ''' Nothing, the table is missing, or the table has no more than RowIndex rows, e.g. an empty
    ''' table with RowIndex 0.
    ''' </summary>
    Public Function ReadRow(ByRef aDS As DataSet, ByRef aDR As DataRowView, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0) As Boolean
        Try
            If Not aDS Is Nothing Then
                If Not aDS.Tables(TableIndex) Is Nothing Then
                    Dim dv As New DataView(aDS.Tables(TableIndex))
                    If dv.Count > RowIndex Then
                        aDR = dv(RowIndex)
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Function


End Class
End Namespace
