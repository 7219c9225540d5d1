Namespace beldaVan.Forms

#Region " Enumarations "

    Public Enum AppState
        Disable = 0
        DisableOperation = 1
        ''' <summary>
        ''' -1 and 0 are the Integer values of VB True and False.
        ''' </summary>
        Enable = -1
    End Enum

#End Region

End Namespace
