' Stand-in for Xheo.Licensing (ExtendedLicenseProvider, ExtendedLicense), written from its callers: no licence is installed,
' so the provider grants none and LicenseManager.Validate throws LicenseException for every class that names it.
Imports System.ComponentModel

Namespace Global.Xheo.Licensing

    ''' <summary>The licence a provider would grant. This stand-in never grants one, so no instance is made.</summary>
    Public Class ExtendedLicense
        Inherits License

        Private ReadOnly _key As String
        Private ReadOnly _serial As String
        Private ReadOnly _user As String

        Friend Sub New(ByVal key As String, ByVal serial As String, ByVal user As String)
            _key = key
            _serial = serial
            _user = user
        End Sub

        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property AbsoluteSerialNumber() As String
            Get
                Return _serial
            End Get
        End Property

        Public ReadOnly Property AbsoluteUser() As String
            Get
                Return _user
            End Get
        End Property

        Public Overrides Sub Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Looks for a licence of the requested type; there is none on this machine, so every request is refused:
    ''' with exceptions allowed (LicenseManager.Validate) it throws LicenseException, otherwise (IsValid) it returns Nothing.
    ''' </summary>
    Public Class ExtendedLicenseProvider
        Inherits LicenseProvider

        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            If allowExceptions Then
                Throw New LicenseException(type, instance, "No valid licence is installed for " & type.FullName & ".")
            End If
            Return Nothing
        End Function
    End Class

End Namespace
