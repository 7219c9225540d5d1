' Configures an EeekSoft.Web popup window (PopupWin1) from one stored popup bar record. Init calls
' SetObjects, which fetches shared helper objects (dropdowns, utilities, data hub) from the portal
' settings or creates and registers them. A caller then invokes LoadPopup with a popup bar ID; it
' reads the record from cache or the hub and passes the first row to the row overload. That
' overload checks roles and per-user eligibility, then copies size, link, text, timing and colours
' onto PopupWin1. Page_Load hides the control unless LoadPopup with a positive ID ran earlier in
' the same request, so callers must load it before this control's Load event.
Imports EeekSoft.Web

Namespace BrivaVan.Control
    Partial Public Class PopupControl
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' Set only by LoadPopup(Integer) when given a positive ID. It is a plain field, not view
        ''' state, so it starts False on every request, postbacks included.
        ''' </summary>
        Private HasLoaded As Boolean
        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objHub As BrivaVan.Data.Hub
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Read once when the control is constructed, so the PortalSettings item must already be in
        ''' HttpContext.Items by then.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)

        ''' <summary>
        ''' Lets SetObjects run its body once per instance, although Init and both LoadPopup
        ''' overloads all call it.
        ''' </summary>
        Private _IsLoaded As Boolean = False

        Public Property IDPopupBar() As Integer
            Get
                ' The key is prefixed with UniqueID so several instances on one page keep separate
                ' values. Before any set, the missing entry converts to 0.
                Return CType(ViewState(Me.UniqueID & "_IDPopupBar"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_IDPopupBar") = Value
            End Set
        End Property

#Region "Web Form Designer Generated Code"

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        ''' <summary>
        ''' SetObjects runs here so objPageUtils exists before Page_Load uses it.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            SetObjects()
        End Sub

#End Region

        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True
                ' Each helper follows the same pattern: ReadObject tries to fill the field from a
                ' shared store under a fixed key. On a miss, a new instance is built from the
                ' request's connection string, registered with SetObject, and the returned object
                ' is cast back. Other code reading the same keys therefore gets the same
                ' instances.
                If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                    objControlUtils = CType(_portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Context.Items("connectionString")), Context, Context.Request), 0), beldaVan.Support.DropDowns)
                End If
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                    objPageUtils = CType(_portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Context.Items("connectionString")), Context, Context.Request, Context.Application, Context.Server), 0), beldaVan.Support.Utilities)
                End If
                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                    objHub = CType(_portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Context.Items("connectionString"))), 0), BrivaVan.Data.Hub)
                End If
                ' Creates the popup window in code if the declared control was not instantiated,
                ' so later property assignments have a target.
                If PopupWin1 Is Nothing Then PopupWin1 = New PopupWin

            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            If Not Page.IsPostBack Then
                ' Runs only on the first GET, not on postbacks.
                objPageUtils.ScanExistingImages(Controls)
            End If

            ' Hides both the popup and this control when no LoadPopup call with a positive ID has
            ' happened yet in this request.
            If Not HasLoaded Then
                PopupWin1.Visible = False
                Me.Visible = False
            End If

        End Sub

        ''' <summary>
        ''' Returns False when the ID is zero or negative, when no DataSet comes back, or when its
        ''' first table has no rows. For example, ID 7 uses the cache key "PopupBar:7".
        ''' </summary>
        Public Function LoadPopup(ByVal PopupBarID As Integer) As Boolean
            Dim blnReturn As Boolean = False
            SetObjects()
            IDPopupBar = PopupBarID
            If IDPopupBar > 0 Then
                Dim dsPopupBar As DataSet
                ' Set before any data is fetched, so once a positive ID is given, Page_Load no
                ' longer hides the control even if no row is found.
                HasLoaded = True
                If Not objPageUtils.ReadCache("PopupBar:" & PopupBarID, dsPopupBar, -1) Then
                    dsPopupBar = objHub.PopupBar.GetSinglePopupBarDS(PopupBarID)
                    ' A failed store is otherwise ignored; the freshly loaded DataSet is still
                    ' used for this request.
                    If Not objPageUtils.StoreCache("PopupBar:" & PopupBarID, dsPopupBar, -1, 0, False, Nothing) Then
                        'risk of max records in cache table
                    End If
                End If
                If Not dsPopupBar Is Nothing Then
                    If dsPopupBar.Tables.Count > 0 Then
                        Dim dvPopupBar As New DataView(dsPopupBar.Tables(0))
                        If dvPopupBar.Count > 0 Then
                            ' Only the first row of the first table is applied.
                            blnReturn = LoadPopup(dvPopupBar(0))
                        End If
                    End If
                End If
            End If
            Return blnReturn
        End Function

        ''' <summary>
        ''' Uses the IDPopupBar property for the per-user check, so a direct caller must set it
        ''' first. Returns True when settings are applied, and also when the user is filtered out.
        ''' It falls through with False when the role check fails or an exception is caught.
        ''' </summary>
        Public Function LoadPopup(ByRef srPopup As DataRowView) As Boolean
            Try
                SetObjects()
                If beldaVan.Security.UserProfile.IsInRoles(CStr(srPopup("AuthorizedRoles"))) Then
                    Dim strVars As String
                    ' Users in the authorized roles can still be excluded per user and customer.
                    ' In that case both the popup and the control are hidden, and the call still
                    ' reports success.
                    If Not objHub.PopupBar.IsPopupBar(IDPopupBar, _portalSettings.CurrentUser.UserID, _portalSettings.CurrentUser.CustomerID) Then
                        PopupWin1.Visible = False
                        Me.Visible = False
                        Return True
                        ''Only if user should see the popupbar
                    End If

                    PopupWin1.ActionType = CType(srPopup("popupAction"), PopupAction)
                    PopupWin1.DockMode = CType(srPopup("IsDocking"), PopupDocking)
                    PopupWin1.DragDrop = CBool(srPopup("IsDragable"))
                    ' Size and offsets only override the popup's defaults when the stored value is
                    ' positive. A pHeight of 0 keeps the current height, while 250 sets a
                    ' 250-pixel Unit.
                    If srPopup("pHeight") > 0 Then PopupWin1.Height = New System.Web.UI.WebControls.Unit(CInt(srPopup("pHeight")))
                    If srPopup("pWidth") > 0 Then PopupWin1.Width = New System.Web.UI.WebControls.Unit(CInt(srPopup("pWidth")))
                    If srPopup("pOffsetX") > 0 Then PopupWin1.OffsetX = CType(srPopup("pOffsetX"), Integer)
                    If srPopup("pOffsetY") > 0 Then PopupWin1.OffsetY = CType(srPopup("pOffsetY"), Integer)
                    ' The variable string built here is appended to either kind of link below.
                    strVars = objPageUtils.BuildVars(CType(srPopup("AppendVars"), String), False)
                    ' For external popups, the stored URL plus variables is used only when the URL
                    ' is non-empty. For internal ones, the link is built from the type, item,
                    ' element, tab and portal IDs.
                    If Not srPopup("popInternal") Then
                        If srPopup("popURL") <> "" Then
                            PopupWin1.Link = objPageUtils.AppendVariables(CType(srPopup("popURL"), String), strVars, False)
                        End If
                    Else
                        PopupWin1.Link = objPageUtils.BuildLink(CBool(srPopup("popInternal")), CType(srPopup("popType"), Integer), CType(srPopup("popItemID"), Integer), CType(srPopup("popElementsID"), Integer), CType(srPopup("popTabID"), Integer), CStr(srPopup("popURL")), CType(srPopup("popPortalID"), Integer), strVars, False)
                    End If
                    If srPopup("urlTarget") <> "" Then
                        PopupWin1.LinkTarget = CType(srPopup("urlTarget"), String)
                    End If
                    PopupWin1.Message = CType(srPopup("Message"), String)
                    ' WindowMessage is copied only for action type 1; other action types rely on
                    ' Message alone.
                    If PopupWin1.ActionType = CType(1, PopupAction) Then PopupWin1.Text = CType(srPopup("WindowMessage"), String)
                    PopupWin1.Title = CType(srPopup("Title"), String)
                    PopupWin1.ShowLink = CType(srPopup("ShowTitle"), Boolean)
                    PopupWin1.WindowScroll = CType(srPopup("WindowScroll"), Boolean)
                    PopupWin1.WindowSize = New Drawing.Size(CType(srPopup("WindowSizeX"), Integer), CType(srPopup("WindowSizeY"), Integer))
                    ' AutoShow is always on, so display timing comes from DelayedShow and
                    ' DelayedHide.
                    PopupWin1.AutoShow = True
                    PopupWin1.ShowAfter = CType(srPopup("DelayedShow"), Integer)
                    PopupWin1.HideAfter = CType(srPopup("DelayedHide"), Integer)
                    PopupWin1.ColorStyle = CType(srPopup("popupStyle"), PopupColorStyle)
                    ' Style 4 takes its colours from the portal CSS class named in popupCSS. Each
                    ' attribute is applied only if the class defines it; attributes are checked
                    ' with mixed-case names and read with lowercase ones.
                    If srPopup("popupStyle") = 4 Then
                        If _portalSettings.CSS.Classes.ContainsClass(CStr(srPopup("popupCSS"))) Then
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("BackColor") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("backcolor").Value, PopupWin1.BackColor)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("BackgroundImage") Then
                                PopupWin1.BackgroundImage = objPageUtils.BuildImagePath(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("backgroundimage").Value, False, beldaVan.Core.Support.NothingTypes.None, False, "")
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("BodyDark") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("bodydark").Value, PopupWin1.BodyDark)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("BodyLight") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("bodylight").Value, PopupWin1.BodyLight)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("BodyText") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("bodytext").Value, PopupWin1.BodyText)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("DarkShadow") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("darkshadow").Value, PopupWin1.DarkShadow)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("HeaderDark") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("headerdark").Value, PopupWin1.HeaderDark)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("HeaderLight") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("headerlight").Value, PopupWin1.HeaderLight)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("HeaderText") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("headertext").Value, PopupWin1.HeaderText)
                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("LightShadow") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("lightshadow").Value, PopupWin1.LightShadow)

                            End If
                            If _portalSettings.CSS.Classes(CStr(srPopup("popupCSS"))).ContainsAttribute("Shadow") Then
                                beldaVan.Core.Support.Utilities.SetWebColor(_portalSettings.CSS.Classes(CStr(srPopup("popupCSS")))("shadow").Value, PopupWin1.Shadow)

                            End If

                        Else
                            ' If the named class does not exist, the colour style falls back to
                            ' value 0 instead of keeping style 4.
                            PopupWin1.ColorStyle = CType(0, PopupColorStyle)
                        End If
                    End If
                    Return True
                End If

            Catch ex As Exception
                ' Errors are published with request context rather than rethrown, and the function
                ' then returns its default False.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function
    End Class
End Namespace
