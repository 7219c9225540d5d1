' Declares a class that holds a protected ExtendedLicense field, which starts as Nothing.
Imports Xheo.Licensing

Namespace Dummy
    Public Class Dummy
        Protected _license As ExtendedLicense = Nothing
    End Class
End Namespace
