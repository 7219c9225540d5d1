Imports System.IO
Imports System.Xml

''' <summary>
''' Certificate variant that carries an extra payload S4. S4 is included in the signed contents, so
''' changing it after signing makes validation fail.
''' </summary>
<Serializable()> Public Class RalnorixRuntimeCertificate
    Inherits RalnorixCertificate
    'Used EXCLUSIVELY for runtime certificate used with Enforce Installation

    Public S4 As String            'Serial number payload

    ''' <summary>
    ''' Converts a false result from the base check into an InvalidRuntimeCertificate exception, so
    ''' FromEncodedString returns only certificates that validate.
    ''' </summary>
    Friend Sub ValidateSignature()
        If Not MyBase.ValidateSignature() Then
            Throw (New Ralnorix.StateCoder.RalnorixLicenseException(RalnorixLicenseExceptionType.InvalidRuntimeCertificate))
        End If
    End Sub

    Friend Shared Function FromEncodedString(ByVal encoded As String) As RalnorixRuntimeCertificate
        Dim serializer As System.Xml.Serialization.XmlSerializer
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(RalnorixRuntimeCertificate))
        Dim stream As MemoryStream
        stream = New MemoryStream(System.Convert.FromBase64String(encoded))
        Dim cert As RalnorixRuntimeCertificate = serializer.Deserialize(stream)
        stream.Close()
        cert.ValidateSignature()
        Return cert
    End Function

    ''' <summary>
    ''' The same concatenation order must be used when signing and verifying. For example, V "1", S1
    ''' "A", S2 "B" and S4 "C" sign the string "1ABC".
    ''' </summary>
    <Obfuscate()> Protected Friend Overrides Function ContentsToSign() As String
        Return V & S1 & S2 & S4
    End Function


End Class
