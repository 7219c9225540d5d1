Namespace beldaVan.Data

    ''' <summary>
    ''' Type codes of a config setting (column cType); the same codes ConfigDB reads into the
    ''' context: 1, 8, 10 and 11 numbers, 2 a date, 6 a Boolean.
    ''' </summary>
    Public Enum cTypes
        eNumeric = 1
        eDate = 2
        eBoolean = 6
        ePercentage = 8
        eCurrency = 10
        eInteger = 11
    End Enum

End Namespace
