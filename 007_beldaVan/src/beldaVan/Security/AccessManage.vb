Namespace beldaVan.Security

    ''' <summary>
    ''' How the client reaches its data; AppSettings.Access starts as Connected.
    ''' </summary>
    Public Enum AccessManage
        Connected
    End Enum

End Namespace
