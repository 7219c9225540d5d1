' Supplies an ITemplate that places one preset control into whatever container instantiates it.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI

Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.Shared
Imports PriteLix.SupportModule


Imports BrivaVan.Custom
Imports BrivaVan
Imports System.ComponentModel

Namespace BrivaVan.Control
    Friend Class MyContentTemplate
        Implements ITemplate

        Public IDModules As Integer
        Public IsCompressed As Boolean
        ''' <summary>
        ''' The control that InstantiateIn adds, passed by reference and not cloned, so each
        ''' instantiation uses the same instance.
        ''' </summary>
        Public aControl As System.Web.UI.Control
        Public Page As System.Web.UI.Page

        Public Sub InstantiateIn(ByVal container As System.Web.UI.Control) Implements ITemplate.InstantiateIn
            ' If no control was assigned, the container stays empty instead of failing.
            If Not aControl Is Nothing Then
                container.Controls.Add(aControl)
            End If
        End Sub

    End Class

End Namespace
