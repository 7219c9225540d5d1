Option Strict On
Option Explicit On


Namespace beldaVan.Control
    Partial Public Class SectionTableControl

        '''<summary>
        '''sectionGrid control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents sectionGrid As Global.System.Web.UI.WebControls.DataGrid
    End Class
End Namespace
