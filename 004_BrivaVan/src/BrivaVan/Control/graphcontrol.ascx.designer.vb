Namespace BrivaVan.Control
    Partial Public Class GraphControl

        '''<summary>
        '''UltraChart1 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents UltraChart1 As Global.Infragistics.WebUI.UltraWebChart.UltraChart
    End Class
End Namespace
