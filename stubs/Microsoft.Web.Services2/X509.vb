' Stand-in for Microsoft.Web.Services2.Security.X509 (WSE 2.0: X509CertificateStore, X509CertificateCollection),
' written from its callers: a plain wrapper over the machine's certificate stores (System.Security.Cryptography.X509Certificates).
Imports System.Collections.ObjectModel
Imports System.Security.Cryptography.X509Certificates

Namespace Global.Microsoft.Web.Services2.Security.X509

    Public Class X509CertificateCollection
        Inherits Collection(Of X509Certificate2)
    End Class

    Public Class X509CertificateStore
        Private ReadOnly _store As X509Store

        Private Sub New(ByVal name As String, ByVal location As StoreLocation)
            _store = New X509Store(name, location)
        End Sub

        Public Shared Function CurrentUserStore(ByVal storeName As String) As X509CertificateStore
            Return New X509CertificateStore(storeName, StoreLocation.CurrentUser)
        End Function

        Public Shared Function LocalMachineStore(ByVal storeName As String) As X509CertificateStore
            Return New X509CertificateStore(storeName, StoreLocation.LocalMachine)
        End Function

        ''' <summary>Opens the store for reading; False when it cannot be opened.</summary>
        Public Function OpenRead() As Boolean
            Try
                _store.Open(OpenFlags.ReadOnly Or OpenFlags.OpenExistingOnly)
                Return True
            Catch ex As System.Security.Cryptography.CryptographicException
                Return False
            End Try
        End Function

        ''' <summary>The certificates whose subject key identifier is the given one.</summary>
        Public Function FindCertificateByKeyIdentifier(ByVal keyIdentifier As Byte()) As X509CertificateCollection
            Dim wanted As String = BitConverter.ToString(keyIdentifier).Replace("-", "")
            Dim found As New X509CertificateCollection
            For Each cert As X509Certificate2 In _store.Certificates.Find(X509FindType.FindBySubjectKeyIdentifier, wanted, False)
                found.Add(cert)
            Next
            Return found
        End Function

        Public Sub Close()
            _store.Close()
        End Sub
    End Class

End Namespace
