Imports System.IO
Imports System.Xml


''' <summary>
''' Certificate variant whose signature also covers the two embedded fields, so changing E1 or E2
''' after signing makes the signature check fail.
''' </summary>
<Serializable()> Public Class RalnorixEmbeddedCertificate
    Inherits RalnorixCertificate
    'Used EXCLUSIVELY for the embedded certificate in user assembly

    Public E1 As String             'Embedded calling assembly name (read from calling assembly)
    Public E2 As String             'Embedded serial number signature

    ''' <summary>
    ''' Signing and verifying both call this override, so the order V, S1, S2, E1, E2 must stay the
    ''' same on both sides.
    ''' </summary>
    <Obfuscate()> Protected Friend Overrides Function ContentsToSign() As String
        'Included embedded information
        Return V & S1 & S2 & E1 & E2
    End Function

    ''' <summary>
    ''' Hides the base Boolean check and turns a false result into an InvalidEmbeddedCertificate
    ''' exception.
    ''' </summary>
    Friend Sub ValidateSignature()
        If Not MyBase.ValidateSignature() Then
            Throw (New Ralnorix.StateCoder.RalnorixLicenseException(RalnorixLicenseExceptionType.InvalidEmbeddedCertificate))
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds a certificate from base64-encoded XML and validates it before returning. Bad base64
    ''' or XML throws from the library, and a bad signature throws the license exception.
    ''' </summary>
    Friend Shared Function FromEncodedString(ByVal encoded As String) As RalnorixEmbeddedCertificate
        Dim serializer As System.Xml.Serialization.XmlSerializer
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(RalnorixEmbeddedCertificate))
        Dim stream As MemoryStream
        stream = New MemoryStream(System.Convert.FromBase64String(encoded))
        Dim cert As RalnorixEmbeddedCertificate = serializer.Deserialize(stream)
        stream.Close()
        cert.ValidateSignature()
        Return cert
    End Function


End Class
