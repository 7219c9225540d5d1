' Declares the server controls of the EditFaces portal module as Protected WithEvents fields, so
' ASP.NET binds each one to the markup control with the same ID and handlers can attach to it with
' Handles clauses.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports System.Web
Imports beldaVan

Namespace beldaVan.EditMods
Partial Public Class EditFaces
    Inherits beldaVan.PortalModuleControl

    ''' <summary>
    ''' Each field name must match its markup ID exactly and the type must be compatible. A field
    ''' with no matching control stays Nothing at run time, and a Handles clause naming a removed
    ''' field stops compiling.
    ''' </summary>
    Protected WithEvents cancelFaceGroup As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditFaceGroupPane As System.Web.UI.WebControls.Panel
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    Protected WithEvents curSort As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' lblNoRecords_2 is a HyperLink despite its lbl prefix, so it has NavigateUrl as well as Text.
    ''' </summary>
    Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
    ''' <summary>
    ''' EnumGrid is a classic DataGrid, so paging and sorting arrive as PageIndexChanged and
    ''' SortCommand events, not GridView events.
    ''' </summary>
    Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
    Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents ConfigFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
    ''' <summary>
    ''' PageOptions comes from HtmlControls, not WebControls, so the markup needs runat=server and
    ''' it has no WebControl styling properties.
    ''' </summary>
    Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable

    Protected WithEvents curFaceList As System.Web.UI.WebControls.DropDownList

    Protected WithEvents ModulesReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ModulesDefaultPage As System.Web.UI.WebControls.CheckBox

    Protected WithEvents fbPageTop As System.Web.UI.WebControls.TextBox
    Protected WithEvents fbPageOnLoad As System.Web.UI.WebControls.TextBox
    Protected WithEvents fbPageOnRefresh As System.Web.UI.WebControls.TextBox

    Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
    Protected WithEvents titleRelease As System.Web.UI.WebControls.Label
    Protected WithEvents FacePortals As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' With the default single SelectionMode, a ListBox reports a SelectedIndex of -1 when nothing
    ''' is chosen.
    ''' </summary>
    Protected WithEvents FaceBarList As System.Web.UI.WebControls.ListBox

    ''' <summary>
    ''' An ImageButton Click handler takes ImageClickEventArgs, which carries the click coordinates,
    ''' not plain EventArgs.
    ''' </summary>
    Protected WithEvents FaceBarReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FaceBarAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FaceBarEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FaceBarGroupBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents fbTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents fbRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents fbDesktopStart As beldaVan.Control.FileControl
    Protected WithEvents fbMobileStart As beldaVan.Control.FileControl
    Protected WithEvents fbDescription As System.Web.UI.WebControls.TextBox
    Protected WithEvents fbDefaultSkinsID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updateFaceBar As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelFaceBar As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditFaceBarPane As System.Web.UI.WebControls.Panel

    Protected WithEvents curConfigName As System.Web.UI.WebControls.TextBox
    Protected WithEvents ModulesList As System.Web.UI.WebControls.ListBox
    Protected WithEvents ModulesAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ModulesEditBtn As System.Web.UI.WebControls.ImageButton
    ''' <summary>
    ''' editModType is a plain Button, unlike the LinkButtons and ImageButtons above, so it renders
    ''' as a standard submit input.
    ''' </summary>
    Protected WithEvents editModType As System.Web.UI.WebControls.Button

End Class
End Namespace
