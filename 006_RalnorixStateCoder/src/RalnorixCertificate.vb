Imports System.IO

<Serializable()> Public Class RalnorixCertificate

    Public V As String       'Version number
    Public S1 As String      'Installation code
    Public S2 As String      'Machine encoded identifier
    Public S3 As Byte()      'Signature of contents (including other information not accessible)
    Public P As String       'Public key

    'Nothing accessible to the product later (post-authentication) is needed here
    'StateCoder only needs the minimum amount of information in the encrypted parts

    'Other types of information:
    '   Check of other component versions
    '   comment or other info embedded (e.g. custom property name and value)

    <Obfuscate()> Protected Friend Sub SetSignature(ByVal rsa As System.Security.Cryptography.RSACryptoServiceProvider)
        'Set the RSA keys and signature
        Dim igen As System.Security.Cryptography.RSAPKCS1SignatureFormatter
        igen = New System.Security.Cryptography.RSAPKCS1SignatureFormatter(rsa)

        P = rsa.ToXmlString(False)
        Dim sha As New System.Security.Cryptography.SHA1CryptoServiceProvider()

        sha.ComputeHash(LicenseValidator.StringToBytes(ContentsToSign()))
        S3 = igen.CreateSignature(sha)
        sha.Clear()

    End Sub


    <Obfuscate()> Protected Friend Function ValidateSignature() As Boolean

        If LicenseValidator.UseSimpleEncryption() AndAlso Not LicenseValidator.IsValidSerialNumber(S1) Then Return False

        Dim pe As New Security.Permissions.SecurityPermission(Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Try
            pe.Assert()


            Dim cspp As New System.Security.Cryptography.CspParameters()
            Dim sha As System.Security.Cryptography.SHA1CryptoServiceProvider
            Dim rsa As System.Security.Cryptography.RSACryptoServiceProvider
            Dim df As System.Security.Cryptography.RSAPKCS1SignatureDeformatter

            'Load key
            Try

                rsa = New System.Security.Cryptography.RSACryptoServiceProvider(512)
            Catch e As Exception

                cspp.Flags = System.Security.Cryptography.CspProviderFlags.UseMachineKeyStore
                rsa = New System.Security.Cryptography.RSACryptoServiceProvider(512, cspp)
            End Try

            rsa.FromXmlString(P)


            df = New System.Security.Cryptography.RSAPKCS1SignatureDeformatter(rsa)

            'Validate signature
            sha = New System.Security.Cryptography.SHA1CryptoServiceProvider

            sha.ComputeHash(LicenseValidator.StringToBytes(ContentsToSign))
            If df.VerifySignature(sha, S3) Then
                ValidateSignature = True
            End If
            sha.Clear()
            rsa.Clear()

        Catch e As Exception
            Throw e
        Finally
            Security.CodeAccessPermission.RevertAssert()
        End Try

    End Function

    <Obfuscate()> Protected Friend Overridable Function ContentsToSign() As String

        Return V & S1 & S2

    End Function

    Friend Function ToEncodedString() As String

        'Return a public signed string representation
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim serializer As System.Xml.Serialization.XmlSerializer
        Dim result As String
        serializer = New System.Xml.Serialization.XmlSerializer((Me.GetType))

        serializer.Serialize(ms, Me)
        ms.Flush()
        result = System.Convert.ToBase64String(ms.ToArray)
        ms.Close()
        Return result

    End Function


End Class
