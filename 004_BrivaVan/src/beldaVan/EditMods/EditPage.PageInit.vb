Imports beldaVan.Common
Imports beldaVan.Components
Imports beldaVan.Common.XmlUtils

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls


Namespace beldaVan.EditMods
   Partial Public Class EditPage
      Inherits PortalModuleControl

#Region "Properties"

      'WebControls Training
      'http://www.123aspx.com/redir.aspx?res=31

      '=================================================================================================

      '--
      '--
      '--
      '--
      '--


      ' <summary>
      ' Event that occurs each time the page is initialized. 
      ' Initialize the settings for every page in the Edit Session.
      ' </summary>

      Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
         'CODEGEN: This method call is required by the Web Form Designer
         'Do not modify it using the code editor.
         InitializeComponent()
         '------------------------------------------------------------------------------
         If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then : objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Me.Context.Items("connectionString"), Context, Request), 0) : End If '2.0.634.2942
         ' This follows the same read-or-create step as the line above. When ReadObject finds
         ' nothing under the key, a new object is built and stored, and the field takes whatever
         ' SetObject returns rather than the object built here. Utilities also needs Application
         ' and Server, besides Context and Request.
         If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then : objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Context, Request, Application, Server), 0) : End If '2.0.634.2942
         ' The key and the type given to ReadObject must stay in step with what SetObject stores
         ' under that key. All three objects read the connection string from Context.Items, so it
         ' must already be set before Init runs, or Nothing is passed to each constructor.
         If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then : objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0) : End If '2.0.634.2942
      End Sub

#End Region

   End Class
End Namespace
