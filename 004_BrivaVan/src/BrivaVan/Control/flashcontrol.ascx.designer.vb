Namespace BrivaVan.Control
    Partial Public Class FlashControl

        '''<summary>
        '''aFlash control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents aFlash As Global.PriteLix.WebControls.FlashControl
    End Class
End Namespace
