Namespace beldaVan

Partial Public Class JavaUpload

End Class
End Namespace
