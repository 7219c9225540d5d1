Namespace BrivaVan
    ''' <summary>
    ''' The preview of one flash item (teleport/Flash.aspx?ID=&lt;IDFlash&gt;, the flash editor's popup link), shown by the
    ''' flash control.
    ''' </summary>
    Public Class FlashView
        Inherits System.Web.UI.Page

        Protected WithEvents aFlash As Control.FlashControl

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If IsNumeric(Request("ID")) Then aFlash.LoadFlash(CInt(Request("ID")))
        End Sub

    End Class
End Namespace
