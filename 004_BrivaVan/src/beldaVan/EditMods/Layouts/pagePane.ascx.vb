' Pane body for one module in the layout editor. SetModule fills the labels, the release dropdown
' and the edit and view links. It also stores the module ID, sort and pane name in ViewState under
' keys prefixed with the control's UniqueID, so they survive postback. Release and Status read the
' chosen release back out, and Load sets both link images through the cached Utilities helper.
Option Explicit On

Imports System.Web
Imports beldaVan.Settings

Namespace beldaVan.EditMods.Layouts
Public Class pagePane
    Inherits PortalModuleControl

#Region "Properties"
    ''' <summary>
    ''' Reading before any set gives 0 here and in Sort, since CInt of Nothing is 0; PaneName gives
    ''' Nothing.
    ''' </summary>
    Public Property IDModule() As Integer
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDModule") = Value
        End Set
        Get
            Return CInt(ViewState(Me.UniqueID & "_IDModule"))
        End Get
    End Property

    Public Property Sort() As Integer
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_Sort") = Value
        End Set
        Get
            Return CInt(ViewState(Me.UniqueID & "_Sort"))
        End Get
    End Property

    Public Property [PaneName]() As String
        Set(ByVal Value As String)
            ViewState(Me.UniqueID & "_PaneName") = Value
        End Set
        Get
            Return CStr(ViewState(Me.UniqueID & "_PaneName"))
        End Get
    End Property

    ''' <summary>
    ''' Reads the dropdown selection through PortalSettings.ReturnInt with 0 as the fallback
    ''' argument. The layout editor's readRelease saves this value.
    ''' </summary>
    Public ReadOnly Property Release() As Integer
        Get
            Return PortalSettings.ReturnInt(modRelease.SelectedValue, 0)
        End Get
    End Property
#End Region

#Region "Web Form Designer Generated Code"

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents paneTitle As System.Web.UI.WebControls.Label
    Protected WithEvents rowPane As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents modType As System.Web.UI.WebControls.Label
    Protected WithEvents modRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents modEdit As System.Web.UI.WebControls.HyperLink
    Protected WithEvents modView As System.Web.UI.WebControls.HyperLink

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region
    Private objControlUtils As Support.DropDowns
    Private objPageUtils As Support.Utilities
    Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        SetObjects()
    End Sub

    Private _IsLoaded As Boolean = False

    ''' <summary>
    ''' Caches the DropDowns and Utilities helpers under the same keys as layoutManager; Page_Load
    ''' needs objPageUtils set here.
    ''' </summary>
    Private Sub SetObjects()
        If Not _IsLoaded Then
            _IsLoaded = True
            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) Then
                objControlUtils = CType(_portalSettings.SetObject("System.Dropdowns", New Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Context.Request), 0), Support.DropDowns)
            End If
            If Not _portalSettings.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
                objPageUtils = CType(_portalSettings.SetObject("System.Utilities", New Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0), Support.Utilities)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the pane for one module. paneVisible defaults to False, which hides rowPane, and the
    ''' dropdown is built with Release selected.
    ''' </summary>
    Public Function SetModule(ByVal ModulesID As Integer, _
                    ByVal namePane As String, _
                    ByVal TypeText As String, _
                    ByVal Release As Integer, _
                    ByVal modSort As Integer, Optional ByVal paneVisible As Boolean = False) As Boolean
        SetObjects()
        rowPane.Visible = paneVisible
        IDModule = ModulesID
        modType.Text = TypeText
        Sort = modSort
        paneTitle.Text = namePane
        Core.Support.DropDowns.ReleaseDropdown(modRelease, Release, False, "Internal Only", "")
        Me.[PaneName] = namePane
        ' IDModule is read back from ViewState here, so it must be assigned above first. Both
        ' links call launchWindowMOD with Context.Items("System.Address") as the base and the
        ' module ID in the query string.
        modEdit.NavigateUrl = "javascript:launchWindowMOD('" & _
                        Context.Items("System.Address") & _
                        "EditModules/EditModule.aspx?ID=" & _
                        IDModule & "','Mod');"
        modView.NavigateUrl = "javascript:launchWindowMOD('" & _
                        Context.Items("System.Address") & _
                        "Teleport/Module.aspx?ID=" & _
                        IDModule & "','Mod');"
    End Function

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetObjects()
        modEdit.ImageUrl = objPageUtils.BuildImagePath("admin/editMod.gif", False, Core.Support.NothingTypes.EmptyString, False, "")
        modView.ImageUrl = objPageUtils.BuildImagePath("admin/viewMod.gif", False, Core.Support.NothingTypes.EmptyString, False, "")
    End Sub

    ''' <summary>
    ''' CInt converts the selection directly, so a non-numeric or empty value raises an exception
    ''' here, unlike Release.
    ''' </summary>
    Public Function Status() As Integer
        Return CInt(modRelease.SelectedValue)
    End Function

End Class
End Namespace
