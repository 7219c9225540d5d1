Namespace BrivaVan.EditMods
Partial Public Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

End Class
End Namespace
