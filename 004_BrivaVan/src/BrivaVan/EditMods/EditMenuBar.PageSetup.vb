' Sets up the menu-bar edit page. At Init it obtains three helper objects, and SetListTab later
' binds this class's fields to controls found inside tabList. Each helper is first read from
' portalModule under a fixed key, and is built and stored with SetObject only when that read
' fails. SetListTab calls objPageUtils, so it must run after Page_Init has assigned that field, or
' it fails with a null reference.
Imports BrivaVan.Data
Imports beldaVan.Control
Imports beldaVan.Support

Namespace BrivaVan.EditMods
Partial Public Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "


#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        'Utilities
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
            ' When ReadObject returns False, a new instance is built from the connection string
            ' held in Context.Items. The value SetObject returns becomes the field, so the field
            ' is set on both paths.
            objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
        End If
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
            ' Utilities is built with Application and Server as well as the connection string,
            ' Context and Request that DropDowns gets.
            objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
        End If
        If Not portalModule.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then
            ' Hub needs only the connection string and is stored under its own key, separate from
            ' the two above.
            objHub = portalModule.SetObject("System.Hub", New Hub(Context.Items("connectionString")), 0)
        End If
    End Sub

    Private Sub SetListTab()

        ' This call is made before any lookup below and relies on objPageUtils from Page_Init; the
        ' second argument is passed empty.
        objPageUtils.SetInfragistics(tabList, "")

        ' FindControl searches only tabList's naming container by ID and returns Nothing when no
        ' control has that ID. Renaming a control in the markup without updating its string here
        ' leaves the field Nothing.
        tbPortalID = tabList.FindControl("tbPortalID")
        mbTitle = tabList.FindControl("mbTitle")
        tbRelease = tabList.FindControl("tbRelease")
        tbAppendVars = tabList.FindControl("tbAppendVars")

        ' These lookups are independent of one another, so their order is free; each string must
        ' match its control's ID exactly.
        mbAlignment = tabList.FindControl("mbAlignment")
        mbCauseValidation = tabList.FindControl("mbCauseValidation")
        mbEffectDuration = tabList.FindControl("mbEffectDuration")
        mbExpandEffect = tabList.FindControl("mbExpandEffect")
        mbExpandDelay = tabList.FindControl("mbExpandDelay")
        mbCss = tabList.FindControl("mbCss")
        mbFloatingAlignment = tabList.FindControl("mbFloatingAlignment")
        mbFloatingOffsetX = tabList.FindControl("mbFloatingOffsetX")
        mbFloatingOffsetY = tabList.FindControl("mbFloatingOffsetY")
        mbHeight = tabList.FindControl("mbHeight")
        mbWidth = tabList.FindControl("mbWidth")
        mbHideSelectElements = tabList.FindControl("mbHideSelectElements")
        mbHighlightExpandPath = tabList.FindControl("mbHighlightExpandPath")
        mbHighlightSelectedPath = tabList.FindControl("mbHighlightSelectedPath")
        mbIsContextMenu = tabList.FindControl("mbIsContextMenu")
        mbIsMovable = tabList.FindControl("mbIsMovable")
        mbMenuData = tabList.FindControl("mbMenuData")
        mbMenuStyle = tabList.FindControl("mbMenuStyle")
        mbOffsetX = tabList.FindControl("mbOffsetX")
        mbOffsetY = tabList.FindControl("mbOffsetY")
        mbShadowColor = tabList.FindControl("mbShadowColor")
        mbShadowEnabled = tabList.FindControl("mbShadowEnabled")
        mbShadowOffset = tabList.FindControl("mbShadowOffset")

        mbDefaultGChildSelectedCss = tabList.FindControl("mbDefaultGChildSelectedCss")
        mbDefaultIChildExpandedCss = tabList.FindControl("mbDefaultIChildExpandedCss")
        mbDefaultIChildSelectedCss = tabList.FindControl("mbDefaultIChildSelectedCss")
        mbDefaultISelectedCssDown = tabList.FindControl("mbDefaultISelectedCssDown")
        mbDefaultISelectedCssOver = tabList.FindControl("mbDefaultISelectedCssOver")
        mbDefaultGroupCss = tabList.FindControl("mbDefaultGroupCss")
        mbDefaultGroupSelectedCss = tabList.FindControl("mbDefaultGroupSelectedCss")
        mbDefaultItemCss = tabList.FindControl("mbDefaultItemCss")
        mbDefaultItemCssDown = tabList.FindControl("mbDefaultItemCssDown")
        mbDefaultItemCssOver = tabList.FindControl("mbDefaultItemCssOver")
        mbDefaultISelectCss = tabList.FindControl("mbDefaultISelectCss")
        mbDefaultISelectCssDown = tabList.FindControl("mbDefaultISelectCssDown")
        mbDefaultISelectCssOver = tabList.FindControl("mbDefaultISelectCssOver")
        mbDefaultItemSpacing = tabList.FindControl("mbDefaultItemSpacing")
        mbDefaultTarget = tabList.FindControl("mbDefaultTarget")

        ' tbStartNode is bound last, under the same exact-ID rule as the fields above.
        tbStartNode = tabList.FindControl("tbStartNode")

    End Sub

End Class
End Namespace
