' Hosts a help browser control. On load it points the control at the WebHelp folder beside the
' application and sets the content title. Each link picked in the control is re-raised as
' LaunchHelp, so the owning form can open the page.
Imports Xceed.SmartUI.Controls.TabStrip
Imports PriteLix.Windows.Controls
Imports Xceed.SmartUI.Controls.ToolBar
Imports Xceed.SmartUI.UIStyle

Public Class Help
    Inherits System.Windows.Forms.Form

    Public Event LaunchHelp(ByVal Title As String, ByVal URL As String)

    Friend Sub Clear()
    End Sub

    Private Sub DynaHelp1_URLSelected1(ByVal Title As String, ByVal URL As String) Handles DynaHelp1.URLSelected
        RaiseEvent LaunchHelp(Title, URL)
    End Sub

    Private Sub Help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DynaHelp1.ContentRoot = "beldaVan Online Help"
        DynaHelp1.LoadHelp(AppDomain.CurrentDomain.BaseDirectory & "WebHelp")
    End Sub

End Class
