Namespace BrivaVan.Navigation


    Partial Public Class ToolBarTab

        '''<summary>
        '''ASPnetMenu1 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents ASPnetMenu1 As ALSARO.WebControls.Navigation.ASPnetMenu

        '''<summary>
        '''ASPnetMenu2 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents ASPnetMenu2 As ALSARO.WebControls.Navigation.ASPnetMenu

    End Class

End Namespace
