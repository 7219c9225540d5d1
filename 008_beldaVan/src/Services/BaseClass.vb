Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Exception
Imports System.Web
Imports System.Security
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports beldaVan.Core.Support

Imports beldaVan.Core


Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens
Imports Microsoft.Web.Services2.Security.X509

Namespace Services

''' <summary>
''' Base for the web services. Web methods call Authenticater first to require a signed WSE 2 SOAP
''' request. The shared helpers pick signing and encrypting tokens out of a SOAP context and load
''' X.509 certificates from the certificate stores by key identifier.
''' </summary>
Public Class BaseClass
    Inherits WebService

    ''' <summary>
    ''' Base64 key identifiers that RetrieveTokenFromStore decodes. GetClientToken searches for the
    ''' client one, and GetServerToken searches for the server one.
    ''' </summary>
    Public Shared ClientBase64KeyId As String = "gBfo0147lM6cKnTbbMSuMVvmFY4=" 'current user "My" store
    Public Shared ServerBase64KeyId As String = "bBwPfItvKp3b6TNDq+14qs58VJQ=" 'local machine "My" store

    Public Shared ClientBase64KeyIdUseRFC3280 As String = "tyOZ9U6iyFdA0PwC6qgRfePd57s=" 'current user "My" store
    Public Shared ServerBase64KeyIdUseRFC3280 As String = "M9WWSXczVFt2otJ3adPjfmbUxU8=" 'local machine "My" store

    ''' <summary>
    ''' Either returns True or throws. It raises a SoapException when there is no WSE request
    ''' context, an ApplicationException from VerifyMessageParts when a required part is missing,
    ''' and a SecurityFault when no suitable signature exists. The null check must come first
    ''' because VerifyMessageParts dereferences the context.
    ''' </summary>
    Protected Function Authenticater() As Boolean

        'check for a soap context (i.e. kicks out dirty clients by default)
        If (RequestSoapContext.Current Is Nothing) Then
            Throw New System.Web.Services.Protocols.SoapException( _
                "We don't work with dirty clients - please use SOAP with a valid login.", _
                SoapException.ClientFaultCode)
        End If

        'Check SOAP context for required parts
        VerifyMessageParts(RequestSoapContext.Current)

        ' GetSigningToken returns the token of the first signature that passes CheckSignature.
        ' CType throws InvalidCastException if that token is not a UsernameToken, for example when
        ' an X.509 certificate made the signature.
        Dim signingToken As UsernameToken = CType(GetSigningToken(RequestSoapContext.Current), UsernameToken)
        ' A token whose password was sent as plain text is rejected, so only signatures whose
        ' UsernameToken uses another password option get through.
        If signingToken Is Nothing OrElse (signingToken.PasswordOption = PasswordOption.SendPlainText) Then
            Throw New SecurityFault("The security token could not be authenticated or authorized", SecurityFault.FailedAuthenticationCode)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Builds a one-table DataSet that holds only the reader's current row, so the caller must
    ''' already have positioned the reader with Read. Columns come from the schema rows in order,
    ''' named from ColumnName and typed from DataType. When there is no schema, as for a non-query,
    ''' the table has a single RowsAffected column holding reader.RecordsAffected.
    ''' </summary>
    Public Function convertCurrentReaderToDataSet(ByRef reader As SqlDataReader) As DataSet

        Dim ds As DataSet = New DataSet()
        Dim dt As DataTable = New DataTable()
        Dim i As Integer

        Dim keys As New Core.Support.KeyedList

        Try

            Dim schematable As DataTable = reader.GetSchemaTable()

            If Not schematable Is Nothing Then

                For i = 0 To schematable.Rows.Count - 1

                    Dim myrow As DataRow = schematable.Rows(i)

                    Dim c As String = CType(myrow("ColumnName"), String)
                    ' A repeated column name is qualified with its base table, or with "Unknown"
                    ' when BaseTableName is DBNull. For example, two "ID" columns where the second
                    ' comes from Customers become "ID" and "Customers.ID". The qualified name is
                    ' also recorded in keys.
                    If keys.ContainsKey(c) Then
                        Dim t As String
                        If myrow("BaseTableName") Is DBNull.Value Then
                            t = "Unknown"
                        Else
                            t = CType(myrow("BaseTableName"), String)
                        End If
                        keys.Add(t & "." & c, Nothing)
                        c = t & "." & c
                    Else
                        keys.Add(c, Nothing)
                    End If
                    Dim myDataColumn As DataColumn = New DataColumn(c, CType(myrow("DataType"), Type))

                    dt.Columns.Add(myDataColumn)

                Next
                ds.Tables.Add(dt)
                Dim myDataRow As DataRow = dt.NewRow()

                ' Values are copied by ordinal, which matches the column order taken from the
                ' schema rows.
                For i = 0 To reader.FieldCount - 1

                    myDataRow(i) = reader.GetValue(i)

                Next
                dt.Rows.Add(myDataRow)
            Else
                ' create a data table like the one resultant above
                Dim RowsAffected As DataColumn = New DataColumn("RowsAffected")
                dt.Columns.Add(RowsAffected)
                ds.Tables.Add(dt)
                Dim myDataRow As DataRow = dt.NewRow()
                myDataRow(0) = reader.RecordsAffected
                dt.Rows.Add(myDataRow)
            End If

        Catch ex As Exception

            ' Any failure, such as a column add that throws or a reader with no current row,
            ' discards the partly built table and falls back to the RowsAffected shape.
            ds = New DataSet()
            dt = New DataTable()

            Dim RowsAffected As DataColumn = New DataColumn("RowsAffected")
            dt.Columns.Add(RowsAffected)
            ds.Tables.Add(dt)
            Dim myDataRow As DataRow = dt.NewRow()
            myDataRow(0) = reader.RecordsAffected
            dt.Rows.Add(myDataRow)

        End Try

        Return ds

    End Function

    Protected Sub ConfigureProxy(ByVal protocol As System.Web.Services.Protocols.HttpWebClientProtocol, Optional ByVal remoteHost As String = "")

        If Not remoteHost Is Nothing AndAlso remoteHost.Length > 0 Then
            Dim remoteuri As New Uri(remoteHost)
            Dim protUri As New Uri(protocol.Url)
            Dim newUri As New Uri(remoteuri, protUri.AbsolutePath)
            If TypeOf protocol Is Microsoft.Web.Services2.WebServicesClientProtocol Then
                CType(protocol, Microsoft.Web.Services2.WebServicesClientProtocol).Url = newUri.AbsoluteUri
            Else
                protocol.Url = newUri.AbsoluteUri
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks in order for the body, wsa:To, wsa:Action, wsa:MessageID and wsu:Timestamp, and
    ''' throws ApplicationException at the first part that is missing. Callers use it only for these
    ''' exceptions.
    ''' </summary>
    Public Shared Function VerifyMessageParts(ByVal context As Microsoft.Web.Services2.SoapContext)

        If (context.Envelope.Body Is Nothing) Then
            Throw New ApplicationException("The message must contain a soap:Body element")
        End If

        If (context.Addressing.To Is Nothing OrElse context.Addressing.To.TargetElement Is Nothing) Then
            Throw New ApplicationException("The message must contain a wsa:To header")
        End If

        If (context.Addressing.Action Is Nothing OrElse context.Addressing.Action.TargetElement Is Nothing) Then
            Throw New ApplicationException("The message must contain a wsa:Action header")
        End If

        If (context.Addressing.MessageID Is Nothing OrElse context.Addressing.MessageID.TargetElement Is Nothing) Then
            Throw New ApplicationException("The message must contain a wsa:To header")
        End If

        If (context.Security.Timestamp Is Nothing) Then
            Throw New ApplicationException("The message must contain a wsu:Timestamp header")
        End If


    End Function

    ''' <summary>
    ''' Authenticater throws instead of returning False, so an unauthenticated call ends in a fault
    ''' rather than reaching the Context.Items lookup.
    ''' </summary>
    <WebMethod(Description:="Acknowledges connection and returns PortalID connected to")> _
    Public Function Ping() As Integer
        If Authenticater() Then
            Return Context.Items("System.PortalID")
        End If
    End Function

    ''' <summary>
    ''' Like Ping, this reads a value from Context.Items only after Authenticater succeeds.
    ''' </summary>
    <WebMethod(Description:="Returns current root directory")> _
    Public Function RootDirectory() As String
        If Authenticater() Then
            Return Context.Items("System.CurrentRoot")
        End If
    End Function

    ''' <summary>
    ''' Walks the security elements in order and returns the signing token of the first
    ''' MessageSignature that covers every part CheckSignature requires. Returns Nothing when no
    ''' signature qualifies.
    ''' </summary>
    Public Shared Function GetSigningToken(ByVal context As SoapContext) As SecurityToken

        Dim element As ISecurityElement
        For Each element In context.Security.Elements
            If TypeOf element Is MessageSignature Then
                Dim sig As MessageSignature = CType(element, MessageSignature)
                If (CheckSignature(context, sig) = True) Then
                    Return sig.SigningToken
                End If
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Builds the set of parts the signature must cover. The body, wsa:Action and wsa:To are always
    ''' included, and the timestamp and each optional addressing header are added when the message
    ''' carries them.
    ''' </summary>
    Public Shared Function CheckSignature(ByVal context As Microsoft.Web.Services2.SoapContext, ByVal signature As Microsoft.Web.Services2.Security.MessageSignature) As Boolean

        Dim sigOptions As SignatureOptions = signature.SignatureOptions

        Dim requiredOptions As SignatureOptions = SignatureOptions.IncludeSoapBody


        If (Not context.Security Is Nothing _
         AndAlso Not context.Security.Timestamp Is Nothing) Then

            requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeTimestamp, SignatureOptions)
        End If

        'required are wsa:Action and wsa:To
        requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingAction, _
            SignatureOptions)
        requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingTo, _
            SignatureOptions)

        'optional wsa:FaultTo, wsa:From, wsa:MessageID, wsa:RelatesTo, wsa:ReplyTo

        If (Not context.Addressing.FaultTo Is Nothing _
            AndAlso Not context.Addressing.FaultTo.TargetElement Is Nothing) Then
            requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingFaultTo, SignatureOptions)
        End If

        If (Not context.Addressing.From Is Nothing _
            AndAlso Not context.Addressing.From.TargetElement Is Nothing) Then
            requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingFrom, SignatureOptions)
        End If

        If (Not context.Addressing.MessageID Is Nothing _
            AndAlso Not context.Addressing.MessageID.TargetElement Is Nothing) Then
            requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingMessageId, SignatureOptions)
        End If

        If (Not context.Addressing.RelatesTo Is Nothing _
            AndAlso Not context.Addressing.RelatesTo.TargetElement Is Nothing) Then
            requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingRelatesTo, SignatureOptions)
        End If

        If (Not context.Addressing.ReplyTo Is Nothing _
            AndAlso Not context.Addressing.ReplyTo.TargetElement Is Nothing) Then
            requiredOptions = CType(requiredOptions Or SignatureOptions.IncludeAddressingReplyTo, SignatureOptions)
        End If

        ' ANDing with the signature's flags and comparing the result to requiredOptions tests that
        ' every required bit is signed, and extra signed parts are ignored. For example, if a
        ' MessageID is present but not signed, its bit is absent and the result is False.
        Dim actualOptions As SignatureOptions = CType(requiredOptions And sigOptions, SignatureOptions)

        Return (actualOptions = requiredOptions)

    End Function

    ''' <summary>
    ''' Returns the token of an EncryptedData element whose target is the SOAP body. The loop
    ''' doesn't stop early, so the last such element wins, and Nothing means the body was not
    ''' encrypted.
    ''' </summary>
    Public Shared Function GetEncryptingToken(ByVal context As Microsoft.Web.Services2.SoapContext) As Microsoft.Web.Services2.Security.Tokens.SecurityToken

        Dim token As SecurityToken = Nothing

        Dim element As ISecurityElement
        For Each element In context.Security.Elements
            If TypeOf element Is EncryptedData Then

                Dim encrypted As EncryptedData = CType(element, EncryptedData)

                Dim target As XmlElement = encrypted.TargetElement
                If SoapEnvelope.IsSoapBody(target) Then
                    token = encrypted.SecurityToken
                End If

            End If
        Next

        Return token

    End Function

    Public Shared Function GetClientToken(ByVal selectFromList As Boolean) As X509SecurityToken

        Dim token As X509SecurityToken = Nothing

        ' Get store containing client's certificates
        Dim store As X509CertificateStore = X509CertificateStore.CurrentUserStore("My")

        ' When selectFromList is True nothing is searched and Nothing is returned. Otherwise the
        ' current user's "My" store is searched for ClientBase64KeyId.
        If selectFromList Then
        Else
            ' Look for the cert that the server trusts
            token = RetrieveTokenFromStore(store, ClientBase64KeyId)
        End If

        Return token

    End Function

    ''' <summary>
    ''' Finds the certificate matching ServerBase64KeyId. A client looks in its "AddressBook" store
    ''' first and falls back to "My", while the server looks in the local machine "My" store. With
    ''' selectFromList True, no lookup happens and Nothing is returned.
    ''' </summary>
    Public Shared Function GetServerToken(ByVal selectFromList As Boolean, ByVal isClient As Boolean) As X509SecurityToken

        Dim token As X509SecurityToken = Nothing

        ' Get store containing client's certificates
        Dim store As X509CertificateStore
        If isClient Then
            store = X509CertificateStore.CurrentUserStore("AddressBook")
        Else
            store = X509CertificateStore.LocalMachineStore("My")
        End If

        If selectFromList Then
            If (token Is Nothing) Then
                If isClient Then
                    store = X509CertificateStore.CurrentUserStore("My")
                Else
                End If
            End If

        Else
            ' Look for the cert that the server uses
            token = RetrieveTokenFromStore(store, ServerBase64KeyId)

            If (token Is Nothing) Then
                If isClient Then
                    ' also look in "My"
                    store = X509CertificateStore.CurrentUserStore("My")
                    token = RetrieveTokenFromStore(store, ServerBase64KeyId)
                Else
                End If

            End If
        End If

        Return token

    End Function

    ''' <summary>
    ''' Opens the store for reading and decodes the Base64 identifier. It wraps the first matching
    ''' certificate in a token, and returns Nothing if the store won't open or nothing matches.
    ''' </summary>
    Private Shared Function RetrieveTokenFromStore(ByVal store As X509CertificateStore, ByVal keyIdentifier As String) As X509SecurityToken

        Dim token As X509SecurityToken = Nothing

        Try
            If (store.OpenRead()) Then
                Dim certs As X509CertificateCollection = store.FindCertificateByKeyIdentifier( _
                    Convert.FromBase64String(keyIdentifier))
                If (certs.Count > 0) Then
                    token = New X509SecurityToken(certs(0))
                End If
            End If
        Finally
            ' The Finally block closes the store even when the lookup throws, but the exception
            ' still propagates to the caller.
            If Not store Is Nothing Then
                store.Close()
            End If
        End Try

        Return token

    End Function

End Class

End Namespace
