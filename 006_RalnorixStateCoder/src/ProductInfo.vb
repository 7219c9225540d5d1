''' <summary>
''' Holds process-wide product settings as shared fields. None has an initializer here, so each
''' stays at its default until other code assigns it.
''' </summary>
Friend Class ProductInfo

    Friend Shared ProductGuid As System.Guid
    Friend Shared ProductVersion As String
    Friend Shared ProductName As String
    Friend Shared SerialNumberPattern As String
    Friend Shared EmbeddedCodePattern As String
    Friend Shared ProductKey As Byte()
    Friend Shared AlphaPrefix As String
    Friend Shared BetaAssemblies As String()
    Friend Shared SystemAssemblyPattern As String
    Friend Shared ExpirationDate As Date

End Class
