' Four expiration kinds, numbered 0 to 3 in declaration order.
Namespace beldaVan.Connector

#Region " Enumarations "

    Public Enum ExpirationType
        AbsoluteTime
        FileDependency
        SlidingTime
        ExtendedFormat
    End Enum

#End Region

End Namespace
