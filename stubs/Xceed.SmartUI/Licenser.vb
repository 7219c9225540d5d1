' Stand-in for Xceed SmartUI: Licenser, where callers set the product key.
''' <summary>Holds the key callers set; nothing here checks it.</summary>
Public NotInheritable Class Licenser
    Private Sub New()
    End Sub

    Public Shared Property LicenseKey() As String = ""
End Class
