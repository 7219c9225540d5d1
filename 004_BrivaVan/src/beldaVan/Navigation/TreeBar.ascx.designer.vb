Namespace beldaVan.Navigation
    '''<Summary>
    '''Control TreeBar
    '''</Summary>
    Partial Public Class TreeBar

        '''<Summary>
        '''treeCss control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents treeCss As Global.System.Web.UI.HtmlControls.HtmlTableCell

        '''<Summary>
        '''TreeContainer control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents TreeContainer As Global.System.Web.UI.HtmlControls.HtmlTable

        '''<Summary>
        '''tblContainer control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents tblContainer As Global.System.Web.UI.HtmlControls.HtmlTable

        '''<Summary>
        '''TreeNav control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents TreeNav As Global.beldaVan.Control.TreeControl

        '''<Summary>
        '''lblTitle control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lblTitle As Global.System.Web.UI.WebControls.Label

        '''<Summary>
        '''ccFilter control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents ccFilter As Global.System.Web.UI.WebControls.DropDownList

        '''<Summary>
        '''rowTitle control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rowTitle As Global.System.Web.UI.HtmlControls.HtmlTableRow

        '''<Summary>
        '''pnlTitle control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents pnlTitle As Global.System.Web.UI.HtmlControls.HtmlTableRow

        '''<Summary>
        '''pnlFilter control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents pnlFilter As Global.System.Web.UI.HtmlControls.HtmlTableRow

        '''<Summary>
        '''rowFilter control.
        '''</Summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rowFilter As Global.System.Web.UI.HtmlControls.HtmlTableRow
    End Class
End Namespace
