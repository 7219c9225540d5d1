' Declares the server-control fields and per-request working state for a user control that derives
' from PortalModuleControl. ASP.NET fills each Protected WithEvents field with the markup control
' whose ID matches its name. The private fields take their starting values from their initializers
' each time the constructor runs. A new instance is built for every request, so those private
' values are recreated on each postback rather than carried over. The only executable code is the
' constructor and an empty InitializeComponent.
Imports System.Web.UI.WebControls
Imports PriteLix.Support
Imports beldaVan.Core.Support
Imports beldaVan.Core.Util
Imports beldaVan.Support
Imports System.Data.SqlClient
Imports System.EnterpriseServices.CompensatingResourceManager
Imports System.Configuration.ConfigurationSettings
Imports Infragistics.WebUI.WebDataInput
Imports beldaVan.Control
Imports System.Web
Imports System.Xml.XPath
Imports System.Web.UI.HtmlControls
Imports beldaVan.Data
Imports Infragistics.WebUI.UltraWebNavigator
Imports System.Web.UI
Imports BrivaVan.Data.Elements
Imports BrivaVan.Data

Namespace beldaVan.EditMods
Partial Public Class EditConfig
    Inherits PortalModuleControl

    ''' <summary>
    ''' Each field name must equal the ID of a control in the matching markup. If one side is
    ''' renamed without the other, the field stays Nothing. Any Handles clause tied to it then stops
    ''' firing, because WithEvents attaches handlers only when the field is assigned.
    ''' </summary>
    Protected WithEvents SectionsDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents cfFocus As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cfPortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lstTypes As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents btnGenerate As System.Web.UI.WebControls.Button
    Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cPanelSrc As System.Web.UI.WebControls.TextBox
    Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cPrintSrc As System.Web.UI.WebControls.TextBox
    Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cXMLSrc As System.Web.UI.WebControls.TextBox
    Protected WithEvents cReleaseVal As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cImageField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cCacheData As System.Web.UI.WebControls.TextBox
    Protected WithEvents cAuthField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cTreeField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cListField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cDateField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cSearchField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents cRecordStats As System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' GlobalControl, ImageControl, SectionControl and MessageControl come from this portal's own
    ''' libraries, so they bind by ID just like the standard WebControls around them.
    ''' </summary>
    Protected WithEvents cGlobalType As beldaVan.Support.GlobalControl
    Protected WithEvents cDefaultIcon As beldaVan.Support.ImageControl
    Protected WithEvents rowGlobalType As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents cName As System.Web.UI.WebControls.TextBox
    Protected WithEvents rowValue As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents cCode As System.Web.UI.WebControls.TextBox
    Protected WithEvents cEnum As System.Web.UI.WebControls.TextBox
    Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cConfigTablesID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnAddMod As System.Web.UI.WebControls.Button
    Protected WithEvents cConfigLink As System.Web.UI.WebControls.TextBox
    Protected WithEvents cEditLink As System.Web.UI.WebControls.TextBox
    Protected WithEvents cIDField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cTitleField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cDescField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cFromField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cOrderBy As System.Web.UI.WebControls.TextBox
    Protected WithEvents cPortalField As System.Web.UI.WebControls.TextBox
    Protected WithEvents cUseCTabIndex As System.Web.UI.WebControls.CheckBox
    Protected WithEvents readDir As System.Web.UI.WebControls.Button
    Protected WithEvents rowSection As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents cUseCTabID As System.Web.UI.WebControls.CheckBox
    Protected WithEvents cUseStartDir As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents cDescription As System.Web.UI.WebControls.TextBox
    Protected WithEvents cfQPGUID As System.Web.UI.WebControls.Label
    Protected WithEvents cfMajor As System.Web.UI.WebControls.Label
    Protected WithEvents cfMinor As System.Web.UI.WebControls.Label
    Protected WithEvents cfRev As System.Web.UI.WebControls.Label
    Protected WithEvents sSelectType As beldaVan.Support.SectionControl
    Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
    Protected WithEvents showPage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents curSort As System.Web.UI.WebControls.Label
    Protected WithEvents curSectionsID As System.Web.UI.WebControls.Label
    Protected WithEvents curConfigName3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents SectionsList As System.Web.UI.WebControls.ListBox
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    Protected WithEvents cRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents SectionsEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SectionsAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SectionsReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updateSections As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelSections As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditSectionsPane As System.Web.UI.WebControls.Panel
    Protected WithEvents PagesCreateBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents rowConfigSection As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Dropdownlist1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cfDescription As System.Web.UI.WebControls.TextBox
    Protected WithEvents rowName As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowMaster As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cfMaster As System.Web.UI.WebControls.DropDownList
    Protected WithEvents artFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents msgDeleteWarning As beldaVan.Control.MessageControl
    Protected WithEvents cfOK As System.Web.UI.WebControls.Button
    Protected WithEvents sGlobalType As beldaVan.Support.GlobalControl
    Protected WithEvents rowSRelease As System.Web.UI.HtmlControls.HtmlTableRow
    ''' <summary>
    ''' The tab strip is a third-party Infragistics control, which is why the Infragistics WebUI
    ''' namespaces are imported above.
    ''' </summary>
    Protected WithEvents tabSection As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents rowPRelease As System.Web.UI.HtmlControls.HtmlTableRow

#Region "Page Scope "
    ''' <summary>
    ''' These strings start as "" rather than Nothing, and they go back to "" on every request
    ''' because the instance is rebuilt.
    ''' </summary>
    Private autoConfigName As String = ""
    Private autoName As String = ""
    Private autoSectionName As String = ""
    ''' <summary>
    ''' These IDs start at -1, while ResultCount and itemId default to 0. Code that reads an ID here
    ''' before assigning it gets -1, so checks for "not yet set" must compare against -1, not 0.
    ''' </summary>
    Private autoSettingID As Integer = -1
    Private autoPageID As Integer = -1
    Private autoSectionID As Integer = -1
    Private autoPortalID As Integer = -1
    ''' <summary>
    ''' As a Private Const, this value is fixed when the code is compiled and cannot be assigned at
    ''' run time.
    ''' </summary>
    Private Const ConfigItem As Integer = 1
    Private ResultCount As Integer

    ''' <summary>
    ''' Three separate KeyedList instances are created for every control instance. Each one starts
    ''' empty on every request, so anything collected in them does not persist across postbacks.
    ''' </summary>
    Private UniqueCode As New Core.Support.KeyedList
    Private UniqueVal As New Core.Support.KeyedList
    Private UniqueName As New Core.Support.KeyedList
    Private itemId As Integer = 0
    ''' <summary>
    ''' The helper references below have no initializer, so they are Nothing until assigned. Calling
    ''' a member on one before it is set throws a NullReferenceException.
    ''' </summary>
    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As beldaVan.Data.Hub
    ''' <summary>
    ''' Visual Basic runs field initializers inside the constructor right after MyBase.New returns.
    ''' So this field holds the current instance, typed as the base PortalModuleControl.
    ''' </summary>
    Private portalModule As PortalModuleControl = Me
    ''' <summary>
    ''' This list is created in code and is not added to any Controls collection here. Unless it is
    ''' added later, it is neither rendered nor tracked in view state.
    ''' </summary>
    Private modList As New DropDownList

#End Region

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' MyBase.New runs first, and only then do the field initializers above execute. Code in the
    ''' base constructor therefore sees these fields at their type defaults (Nothing, 0), not at
    ''' values such as -1 or "".
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' This field is declared as Object and never assigned here, so it stays Nothing.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object

#End Region

End Class
End Namespace
