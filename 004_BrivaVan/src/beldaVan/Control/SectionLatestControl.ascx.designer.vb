Option Strict On
Option Explicit On


Namespace beldaVan.Control
    
    Partial Public Class SectionLatestControl
    End Class
End Namespace
