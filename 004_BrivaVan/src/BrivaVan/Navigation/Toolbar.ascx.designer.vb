Namespace BrivaVan.Navigation
    Partial Public Class ToolBar

        '''<summary>
        '''tblLine control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents tblLine As Global.System.Web.UI.HtmlControls.HtmlTable

        '''<summary>
        '''ASPnetMenu1 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents ASPnetMenu1 As Global.ALSARO.WebControls.Navigation.ASPnetMenu

        '''<summary>
        '''imgSpace control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents imgSpace As Global.System.Web.UI.HtmlControls.HtmlImage
    End Class

    Partial Public Class ToolBarPlus

        '''<summary>
        '''cell1 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents cell1 As Global.System.Web.UI.HtmlControls.HtmlTableCell

        '''<summary>
        '''cell2 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents cell2 As Global.System.Web.UI.HtmlControls.HtmlTableCell

        '''<summary>
        '''cell1CSS control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents cell1CSS As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''cell2CSS control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents cell2CSS As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Level1Tabs control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents Level1Tabs As Global.ALSARO.WebControls.Navigation.ASPnetMenu

        '''<summary>
        '''Level2Tabs control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents Level2Tabs As Global.ALSARO.WebControls.Navigation.ASPnetMenu

        '''<summary>
        '''imgSpace control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents imgSpace As Global.System.Web.UI.HtmlControls.HtmlImage
    End Class
End Namespace
