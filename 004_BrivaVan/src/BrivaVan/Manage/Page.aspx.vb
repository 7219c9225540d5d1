' Declares the server controls and helper fields of a portal module control, and keeps its paging
' state across postbacks. ASP.NET binds the protected control fields by name to the matching
' elements in the markup. PageIndex, PageCount and IDElements read and write ViewState under keys
' prefixed with this control's UniqueID, so several instances on one page keep separate values.
' The helper objects are declared here but not created.
Imports beldaVan
Imports beldaVan.Support
Imports PriteLix.Support

Namespace BrivaVan.Manage

Partial Class Page
    Inherits beldaVan.PortalModuleControl

    ''' <summary>
    ''' WithEvents lets handlers in this partial class attach to these controls' events through
    ''' Handles clauses. Each field must carry the same name as the ID of its control in the markup,
    ''' or it stays Nothing.
    ''' </summary>
    Protected WithEvents syncMenuFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncStatusAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncStatusFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncPanelAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncPanelFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncFaceAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncSkinFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncSkinAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncCLeftFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncTitleAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncCLeftAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncCCenterFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncTitleFace As System.Web.UI.WebControls.Button
    Protected WithEvents pColVRight As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColARight As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pColVCenter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents syncCCenterAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncCRightFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncCRightAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncSHeaderFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncSHeaderAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncSLeftFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncSLeftAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncSCenterFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncSCenterAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncSRightFace As System.Web.UI.WebControls.Button
    Protected WithEvents prevItem As System.Web.UI.WebControls.ImageButton
    Protected WithEvents syncSRightAll As System.Web.UI.WebControls.Button
    Protected WithEvents nextItem As System.Web.UI.WebControls.ImageButton
    Protected WithEvents syncSFooterFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncSFooterAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncCFooterFace As System.Web.UI.WebControls.Button
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents syncCFooterAll As System.Web.UI.WebControls.Button
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents gPanel As beldaVan.Control.PagePanel
    Protected WithEvents syncCHeaderFace As System.Web.UI.WebControls.Button
    Protected WithEvents syncCHeaderAll As System.Web.UI.WebControls.Button
    Protected WithEvents syncPopupFace As System.Web.UI.WebControls.Button
    Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
    Protected WithEvents curSort As System.Web.UI.WebControls.Label
    Protected WithEvents syncPopupAll As System.Web.UI.WebControls.Button
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents editPopupBar As System.Web.UI.WebControls.Button
    Protected WithEvents tblList As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents noPage As System.Web.UI.WebControls.Label
    Protected WithEvents addPage As System.Web.UI.WebControls.ImageButton
    Protected WithEvents imgPListing As System.Web.UI.WebControls.Image
    Protected WithEvents mMultiEdit As beldaVan.Control.MultiEditControl
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
    Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
    Protected WithEvents showPanel As System.Web.UI.WebControls.HyperLink
    Protected WithEvents syncMenuAll As System.Web.UI.WebControls.Button
    Protected WithEvents editTitleBar As System.Web.UI.WebControls.Button
    Protected WithEvents editPanelBar As System.Web.UI.WebControls.Button
    Protected WithEvents imgPanel As System.Web.UI.WebControls.Image
    Protected WithEvents editStatusBar As System.Web.UI.WebControls.Button
    Protected WithEvents editMenuBar As System.Web.UI.WebControls.Button
    Protected WithEvents editFaceBar As System.Web.UI.WebControls.Button
    Protected WithEvents editSkinBar As System.Web.UI.WebControls.Button
    Protected WithEvents pAutoKeyword As System.Web.UI.WebControls.DropDownList

    ''' <summary>
    ''' An ordinary instance field, not backed by ViewState, so it starts at 0 on every request
    ''' because each request builds a new instance.
    ''' </summary>
    Private ResultCount As Integer
    ''' <summary>
    ''' Created anew with each instance, so its entries last only for the current request; nothing
    ''' here saves them between postbacks.
    ''' </summary>
    Private idHash As New Hashtable

    Private objUtils As PriteLix.Support.DBConvertNulls
    ''' <summary>
    ''' Field initializers run right after MyBase.New, so this holds this same instance, typed as
    ''' its base class.
    ''' </summary>
    Private portalModule As PortalModuleControl = Me
    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As BrivaVan.Data.Hub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Only calls the base constructor; the field initializers, such as idHash and portalModule,
    ''' run immediately after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    ''' <summary>
    ''' Stored in ViewState so the value survives postbacks. Until something is stored, the getter
    ''' returns 0, because ViewState gives Nothing for a missing key and CType(Nothing, Integer)
    ''' yields 0.
    ''' </summary>
    Public Property PageIndex() As Integer
        Get
            Return CType(ViewState(Me.UniqueID & "_PageIndex"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ' The key joins UniqueID with a suffix: a control whose UniqueID is gPage stores this
            ' value under gPage_PageIndex, which keeps it apart from other instances.
            ViewState(Me.UniqueID & "_PageIndex") = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same ViewState pattern as PageIndex, with its own _PageCount suffix, and reads as 0
    ''' until it is first assigned.
    ''' </summary>
    Public Property PageCount() As Integer
        Get
            Return CType(ViewState(Me.UniqueID & "_PageCount"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_PageCount") = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same ViewState pattern again under the _IDElements suffix, so its value also
    ''' persists per instance across postbacks and defaults to 0.
    ''' </summary>
    Public Property IDElements() As Integer
        Get
            Return CType(ViewState(Me.UniqueID & "_IDElements"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDElements") = Value
        End Set
    End Property

#Region " Page Variables "

    ''' <summary>
    ''' Unlike the properties above, this flag is not kept in ViewState, so it is False again at the
    ''' start of every request, including postbacks.
    ''' </summary>
    Private _IsLoaded As Boolean = False

#End Region

End Class

End Namespace
