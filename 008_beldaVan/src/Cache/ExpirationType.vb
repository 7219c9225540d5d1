Namespace Cache

    ''' <summary>
    ''' Which expiration of an expParamters is used; NotSet adds the item without one.
    ''' </summary>
    Public Enum ExpirationType
        NotSet
        AbsoluteTime
        FileDependency
        SlidingTime
        ExtendedFormat
        Absolute
        CM
    End Enum

End Namespace
