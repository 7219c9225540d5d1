''' <summary>
''' Exception whose message comes from using the enum value as an index into a shared table of ten
''' messages. Each enum value must equal the position of its message in that table. A value outside
''' 0 to 9 makes the constructor throw an index error before the base exception is built.
''' ExceptionType returns the value that was passed in.
''' </summary>
<DoNotObfuscate()> Public Class RalnorixLicenseException
    Inherits System.ApplicationException

    Private Shared messages() As String = New String() _
        {"Invalid installation code entered", "Unable to access registry during install", _
         "Attempt to reinstall product with new installation code", _
         "Invalid runtime certificate - contents do not validate", _
         "Invalid embedded certificate - contents do not validate", _
         "Invalid distribution certificate - contents do not validate", _
         "License violation detected: Installation code used on multiple computers", _
         "Product is not installed", _
         "License violiation detected: Embedded code used on multiple components", _
         "Invalid embedded certificate code entered"}
    
    Private m_ExceptionType As RalnorixLicenseExceptionType

    Public Sub New(ByVal exceptionType As RalnorixLicenseExceptionType)
        MyBase.New(messages(exceptionType))
        m_ExceptionType = exceptionType
    End Sub

    Public ReadOnly Property ExceptionType() As RalnorixLicenseExceptionType
        Get
            Return m_ExceptionType
        End Get
    End Property

End Class
