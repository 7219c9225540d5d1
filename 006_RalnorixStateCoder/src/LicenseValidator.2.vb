Partial Friend Class LicenseValidator

#Region "Runtime certificate and install code"

    ''' <summary>
    ''' True when this product's assembly carries a runtime certificate that decodes, whose
    ''' signature validates and that was issued for this computer. Its install code is handed back.
    ''' </summary>
    Private Shared Function ah(ByRef installCode As String) As Boolean
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim resourceName As String = FindRuntimeCertificateResource(asm.GetManifestResourceNames)
        If resourceName = "" Then Return False

        Dim rm As New System.Resources.ResourceManager(resourceName, asm)
        Dim cert As RalnorixRuntimeCertificate
        cert = RalnorixRuntimeCertificate.FromEncodedString(rm.GetString("RuntimeCertificate")) 'Throws if the signature doesn't validate

        'Licensed for another machine
        If cert.S2 <> System.Convert.ToBase64String(HashString(System.Windows.Forms.SystemInformation.ComputerName)) Then Return False

        installCode = cert.S1
        runtimeLicense = cert.S4
        Return True
    End Function

    ''' <summary>
    ''' Install code licensing: the install code of this computer's runtime certificate must be a
    ''' valid serial number. Checked once per AppDomain.
    ''' </summary>
    Private Shared Function ah() As Boolean
        If Not installChecked Then
            installChecked = True
            Dim installCode As String = Nothing
            installCodeValid = ah(installCode) AndAlso IsValidSerialNumber(installCode)
        End If
        Return installCodeValid
    End Function

    Private Shared installCodeValid As Boolean

#End Region

End Class

''' <summary>
''' The licence entry points StateMachineBase.Initialize calls before a machine is built.
''' </summary>
Friend NotInheritable Class b

    ''' <summary>True when the product may run in this AppDomain.</summary>
    Friend Shared Function er() As Boolean
        Return LicenseValidator.IsLicensed()
    End Function

    ''' <summary>True when the unlicensed product is past its expiration date.</summary>
    Friend Shared Function eq() As Boolean
        Return LicenseValidator.IsExpired()
    End Function

    Private Sub New()
    End Sub

End Class
