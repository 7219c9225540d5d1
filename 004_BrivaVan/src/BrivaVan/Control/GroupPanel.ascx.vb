' Renders one group as a user control with its title, description, icon, print and email links and
' a paged grid of linked items. Init fetches shared helper objects from the portal settings cache,
' or creates and caches them. Load sets up the collapsible sections on the client. The host page
' then calls LoadGroup with an ID, which gets the group row from the section cache or the
' database, checks access, fills the controls and binds the item grid. The group ID is kept in the
' gGroupID label so that pager postbacks can rebind the grid without the host page calling again.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports beldaVan.Security
Imports beldaVan.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Control
Public Class GroupPanel
    Inherits System.Web.UI.UserControl

#Region " Controls "
    Protected WithEvents tblIcon As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents gGroupID As System.Web.UI.WebControls.Label
    Protected WithEvents groupEmail As System.Web.UI.WebControls.HyperLink
    Protected WithEvents tblItems As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents tblBio As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents tblOptions As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents groupPrint As System.Web.UI.WebControls.HyperLink
    Protected WithEvents imgPrint As System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgEmail As System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents switchOptions As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ItemCount As System.Web.UI.WebControls.Label
    Protected WithEvents gDescription As System.Web.UI.WebControls.Label
    Protected WithEvents switchBio As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ItemGrid As System.Web.UI.WebControls.DataGrid
    Protected WithEvents lblNoItems_1 As System.Web.UI.WebControls.Label
    Protected WithEvents preNum As System.Web.UI.WebControls.Label
    Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents tblDetails As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
    Protected WithEvents switchItems As System.Web.UI.WebControls.HyperLink
    Protected WithEvents rowPrint As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowEmail As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents imgFavorite As System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgImage As System.Web.UI.WebControls.Image
    Protected WithEvents imgDetails As System.Web.UI.WebControls.Image
    Protected WithEvents imgBio As System.Web.UI.WebControls.Image
    Protected WithEvents imgOptions As System.Web.UI.WebControls.Image
    Protected WithEvents imgItems As System.Web.UI.WebControls.Image
    Protected WithEvents hrBio As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hrImage As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents switchImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents groupImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents switchDetails As System.Web.UI.WebControls.HyperLink
    Protected WithEvents gSectionID As System.Web.UI.WebControls.Label
    Protected WithEvents gTitle As System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Row count of the item view from the last ItemListings call; it sets the count text and
    ''' decides whether the pager options are hidden.
    ''' </summary>
    Private ResultCount As Integer
    Private objUtils As PriteLix.Support.DBConvertNulls

    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities


    Private objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' Read from HttpContext.Current.Items when the control is constructed, so the host request
    ''' must have stored the portal settings there before this control is created.
    ''' </summary>
    Private _portalSettings As beldaVan.Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns whatever LoadGroup last wrote into gTitle, so it means something only after a
    ''' successful load.
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            Return gTitle.Text
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Guards SetObjects so the helper lookup runs once per control instance, even though both Init
    ''' and LoadGroup call it.
    ''' </summary>
    Private _IsLoaded As Boolean = False

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' Called in Init so objPageUtils exists before Page_Load calls flipScripts, which uses it.
        SetObjects()
    End Sub

    Private Sub SetObjects()
        ' The DropDowns, Hub and Utilities helpers are each looked up by key in the portal
        ' settings. When ReadObject returns False, a new instance is built from
        ' Context.Items("connectionString"), stored with SetObject under the same key, and the
        ' returned object is kept in the field.
        If Not _IsLoaded Then
            _IsLoaded = True
            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                Me.objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Context.Items("connectionString")), Context, Context.Request), 0)
            End If
            If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                Me.objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Context.Items("connectionString"))), 0)
            End If
            If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                Me.objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Context.Items("connectionString")), Context, Request, Application, Server), 0)
            End If
        End If
    End Sub

#End Region

#Region "Initialization"
    ''' <summary>
    ''' Details and Options start open with a minus icon; Items, Icon and Bio start closed with a
    ''' plus icon.
    ''' </summary>
    Private Sub flipScripts()
        ' The script is registered under a fixed key, so several instances of this control on one
        ' page emit flipInfo only once.
        If Not Page.IsStartupScriptRegistered("flipInfoScript") Then
            Page.RegisterStartupScript("flipInfoScript", objPageUtils.Scripts.flipInfo)
        End If
        'Set defaults
        switchDetails.NavigateUrl = "javascript:flipInfo('" & tblDetails.ClientID & "','" & imgDetails.ClientID & "');"
        ' The inline display style is only the starting state. flipInfo receives the ClientIDs of
        ' the table and icon and toggles them in the browser, so the IDs must stay ClientID values
        ' for the script to work inside naming containers.
        tblDetails.Attributes.Add("style", "display:block;")
        imgDetails.ImageUrl = objPageUtils.BuildImagePath("misc/minus.gif")

        switchItems.NavigateUrl = "javascript:flipInfo('" & tblItems.ClientID & "','" & imgItems.ClientID & "');"
        tblItems.Attributes.Add("style", "display:none;")
        imgItems.ImageUrl = objPageUtils.BuildImagePath("misc/plus.gif")

        switchImage.NavigateUrl = "javascript:flipInfo('" & tblIcon.ClientID & "','" & imgImage.ClientID & "');"
        tblIcon.Attributes.Add("style", "display:none;")
        imgImage.ImageUrl = objPageUtils.BuildImagePath("misc/plus.gif")

        switchBio.NavigateUrl = "javascript:flipInfo('" & tblBio.ClientID & "','" & imgBio.ClientID & "');"
        tblBio.Attributes.Add("style", "display:none;")
        imgBio.ImageUrl = objPageUtils.BuildImagePath("misc/plus.gif")

        switchOptions.NavigateUrl = "javascript:flipInfo('" & tblOptions.ClientID & "','" & imgOptions.ClientID & "');"
        tblOptions.Attributes.Add("style", "display:block;")
        imgOptions.ImageUrl = objPageUtils.BuildImagePath("misc/minus.gif")
    End Sub

    ''' <summary>
    ''' Runs on every request, postbacks included, so every collapsible section returns to its
    ''' default open or closed state each time.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        flipScripts()

        ' The null checks let a markup layout leave out any of these images without an error.
        If Not Me.imgPrint Is Nothing Then
            Me.imgPrint.Src = _portalSettings.Utilities.BuildImagePath("misc/print.gif")
        End If
        If Not Me.imgEmail Is Nothing Then
            Me.imgEmail.Src = _portalSettings.Utilities.BuildImagePath("misc/email.gif")
        End If
        If Not Me.imgFavorite Is Nothing Then
            Me.imgFavorite.Src = _portalSettings.Utilities.BuildImagePath("misc/addfav.gif")
        End If

    End Sub
#End Region

#Region "Populate Functions"
    ''' <summary>
    ''' Returns False with retMessage set when IDGroup is zero or negative or the database read
    ''' finds no row. Otherwise it returns the result of the DataRowView overload. It tries the
    ''' cached section row first and goes to the database only on a cache miss.
    ''' </summary>
    Public Function LoadGroup(ByVal IDGroup As Integer, Optional ByRef retMessage As String = "", Optional ByVal ForceView As Boolean = False) As Boolean
        SetObjects()
        Dim oData As DataRowView
        If IDGroup > 0 Then
            If _portalSettings.SectionTypes.Section("Group", True).ReadSection(IDGroup, oData) Then
                LoadGroup = Me.LoadGroup(oData, ForceView)
            Else
                ' The reader may come back Nothing; that case is handled the same as an empty
                ' result.
                Dim sData As SqlDataReader = objHub.Group.GetSingleGroups(IDGroup)
                Try
                    If Not sData Is Nothing AndAlso sData.Read Then
                        ' The current reader row goes through StoreSingleSection, and the
                        ' DataRowView it returns is rendered by the other overload.
                        LoadGroup = Me.LoadGroup(_portalSettings.SectionTypes.Section("Group", True).StoreSingleSection(sData, False), ForceView)
                    Else
                        retMessage = "Error reading group"
                        LoadGroup = False
                    End If
                Finally
                    ' The reader is closed in Finally, so it is released even if rendering the row
                    ' throws.
                    If Not sData Is Nothing Then sData.Close()
                End Try
            End If
        Else
            retMessage = "No group specified"
            LoadGroup = False
        End If
        ' Written on every path, failures too; an ID of 0 stores "0". PagerButtonClick later
        ' parses this label to rebind the grid.
        gGroupID.Text = CStr(IDGroup)
    End Function
    ''' <summary>
    ''' ForceView skips the access check. Otherwise AllowAccess must return more than -2. When
    ''' access is denied, or an exception is caught and published, the function ends without a
    ''' Return and yields the default False.
    ''' </summary>
    Public Function LoadGroup(ByRef srGroup As DataRowView, Optional ByVal ForceView As Boolean = False) As Boolean
        Try
            If ForceView OrElse _portalSettings.CurrentUser.AllowAccess(_portalSettings.SectionTypes.Section("Group").Value, CInt(srGroup("IDGroups")), _portalSettings.CurrentUser.UserID, "SYS", False, False, 0, 0, "", False, True) > -2 Then
                Dim showImage As Boolean = False
                ' showImage starts False. With an empty gIcon, BuildImagePath is never called, so
                ' the icon header, divider, toggle and table below are all hidden. Otherwise the
                ' value of showImage after the call decides their visibility.
                If Not Me.groupImage Is Nothing AndAlso srGroup("gIcon") <> "" Then
                    Me.groupImage.ImageUrl = _portalSettings.Utilities.BuildImagePath(CStr(srGroup("gIcon")), showImage)
                    Me.groupImage.ToolTip = CStr(srGroup("Title"))
                    Me.groupImage.Visible = showImage
                End If
                If Not Me.imgImage Is Nothing Then Me.imgImage.Visible = showImage
                If Not Me.hrImage Is Nothing Then Me.hrImage.Visible = showImage
                If Not Me.switchImage Is Nothing Then Me.switchImage.Visible = showImage
                If Not Me.tblIcon Is Nothing Then Me.tblIcon.Visible = showImage

                If Not Me.gTitle Is Nothing Then Me.gTitle.Text = CStr(srGroup("Title"))
                ' The section ID label is always set to the fixed text "Unknown" here.
                If Not Me.gSectionID Is Nothing Then Me.gSectionID.Text = "Unknown"

                If Not Me.gDescription Is Nothing Then
                    ' Only gDescription is null-checked. The bio toggle, divider, icon and table
                    ' are used directly, so the markup must contain them whenever it contains
                    ' gDescription.
                    If srGroup("Description") <> "" Then
                        Me.gDescription.Text = CStr(srGroup("Description"))
                        Me.switchBio.Visible = True
                        Me.hrBio.Visible = True
                        Me.imgBio.Visible = True
                        Me.tblBio.Visible = True
                    Else
                        Me.gDescription.Text = ""
                        Me.switchBio.Visible = False
                        Me.imgBio.Visible = False
                        Me.hrBio.Visible = False
                        Me.tblBio.Visible = False
                    End If
                End If
                ' Called without a page size, so the grid keeps the PageSize from its markup and
                ' the pager options stay visible.
                If Not Me.ItemGrid Is Nothing Then Me.ItemListings(CInt(srGroup("IDGroups")))

                ' PrintSection reports whether printing is offered for this group; the whole print
                ' row is shown or hidden to match. EmailSection below does the same for the email
                ' row.
                If objPageUtils.PrintSection(_portalSettings.SectionTypes.Section("Group", True).Value, CInt(srGroup("IDGroups")), Me.groupPrint, Me.imgPrint, Me.Page, True, "") Then
                    Me.rowPrint.Visible = True
                Else
                    Me.rowPrint.Visible = False
                End If

                If objPageUtils.EmailSection(_portalSettings.SectionTypes.Section("Group", True).Value, CInt(srGroup("IDGroups")), Me.groupEmail, Me.imgEmail) Then
                    Me.rowEmail.Visible = True
                Else
                    Me.rowEmail.Visible = False
                End If
                Return True
            End If
        Catch exp As Exception
            ExceptionManager.Publish(exp, AdditionalInfo.SetInfo(Context))
        End Try
    End Function
#End Region

#Region "Initiative Listing Functions"
    ''' <summary>
    ''' Binds the group's linked items to ItemGrid and sets the count text, the empty-state label
    ''' and the pager controls. For example, 3 rows give "3 items found", 1 row gives "1 item
    ''' found", and 0 rows hide the grid and count and show lblNoItems_1. A missing DataSet is
    ''' handled like zero rows.
    ''' </summary>
    Private Sub ItemListings(ByVal IDGroup As Integer, Optional ByVal PageSize As Integer = -1)
        Dim docAction As DataSet = objHub.Group.GetGroupLinkDS(IDGroup, True)
        If Not docAction Is Nothing AndAlso Not docAction.Tables(0) Is Nothing Then
            Dim vwDocAction As DataView
            vwDocAction = New DataView(docAction.Tables(0))
            With Me.ItemGrid
                .DataSource = vwDocAction
                ' This local hides the ItemCount label field of the same name. Inside this With
                ' block, the label is reached only through Me.ItemCount.
                Dim ItemCount As Integer = vwDocAction.Count
                If Not Me.ItemCount Is Nothing Then Me.ItemCount.Visible = True
                Me.ResultCount = ItemCount
                If ResultCount > 0 Then
                    If Not Me.ItemCount Is Nothing Then
                        If ResultCount = 1 Then
                            Me.ItemCount.Text = CStr(ItemCount) & " item found"
                        Else
                            Me.ItemCount.Text = CStr(ItemCount) & " items found"
                        End If
                    End If
                    Me.lblNoItems_1.Visible = False
                    Me.ItemGrid.Visible = True
                Else
                    If Not Me.ItemCount Is Nothing Then Me.ItemCount.Visible = False
                    Me.lblNoItems_1.Visible = True
                    Me.ItemGrid.Visible = False
                End If
                Me.PageOptions.Visible = True
                ' With an explicit page size, the pager is hidden when every row fits on one page.
                ' For example, 10 rows with PageSize 10 hide PageOptions, and 11 rows keep them.
                If PageSize > 0 Then
                    Me.ItemGrid.PageSize = PageSize
                    If ResultCount <= PageSize Then Me.PageOptions.Visible = False
                End If
                ' Bound before the page index is read, so PageCount reflects the current row
                ' count.
                Me.ItemGrid.DataBind()
                ' First and Prev show only off the first page, and Next and Last only off the last
                ' page. For example, with PageCount 3, index 2 hides Next and Last, and index 0
                ' hides First and Prev.
                If Me.ItemGrid.CurrentPageIndex <> 0 Then
                    Me.Firstbutton.Visible = True
                    Me.Prevbutton.Visible = True
                Else
                    Me.Firstbutton.Visible = False
                    Me.Prevbutton.Visible = False
                End If
                If Me.ItemGrid.CurrentPageIndex <> Me.ItemGrid.PageCount - 1 Then
                    Me.Nextbutton.Visible = True
                    Me.Lastbutton.Visible = True
                Else
                    Me.Nextbutton.Visible = False
                    Me.Lastbutton.Visible = False
                End If
            End With
        Else
            If Not Me.ItemCount Is Nothing Then Me.ItemCount.Visible = False
            Me.lblNoItems_1.Visible = True
            Me.ItemGrid.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by all four pager buttons. The button is identified by its CommandArgument, read
    ''' late-bound from sender. "next" and "prev" are clamped to the valid range, "last" jumps to
    ''' PageCount - 1, and any other value, including the first button's, goes to page 0.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Prevbutton.Click, Nextbutton.Click, Lastbutton.Click, Firstbutton.Click
        Dim arg As String
        arg = sender.CommandArgument
        Select Case arg
            Case "next"
                If Me.ItemGrid.CurrentPageIndex < (Me.ItemGrid.PageCount - 1) Then
                    Me.ItemGrid.CurrentPageIndex += 1
                End If
            Case "prev"
                If Me.ItemGrid.CurrentPageIndex > 0 Then
                    Me.ItemGrid.CurrentPageIndex -= 1
                End If
            Case "last"
                Me.ItemGrid.CurrentPageIndex = Me.ItemGrid.PageCount - 1
            Case Else
                Me.ItemGrid.CurrentPageIndex = 0
        End Select

        ' Rebinds with the group ID saved in the gGroupID label, since LoadGroup is not called
        ' again on a postback. The new page index takes effect in that DataBind.
        ItemListings(CInt(Me.gGroupID.Text))
    End Sub

    Private Sub ItemGrid_ItemDataBound(ByVal Sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles ItemGrid.ItemDataBound
        ' Only data rows get hover handling; header, footer and pager rows are skipped.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                ' Mouse-out restores the CSS class that matches the row type, so item rows and
                ' alternating rows each keep their own style after the hover.
                e.Item.Attributes.Add("onmouseout", "this.className='" & ItemGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & ItemGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If
            'Grab Icon link and Title link from DataGrid
            Dim oIconlnk As HyperLink = CType(e.Item.FindControl("iIcon"), HyperLink)
            ' The iIcon and iTitle controls come from the grid's template and are passed on to be
            ' filled in by the section type.
            Dim oTitlelnk As HyperLink = CType(e.Item.FindControl("iTitle"), HyperLink)

            ' GroupType picks the section type handler for this linked item. Its GetSectionBrief
            ' fills the icon and title links from the row's GroupItemID, gURL, gIcon, ShortTitle
            ' and Description, which must all be present in the bound data.
            _portalSettings.SectionTypes.Section(CInt(DataBinder.Eval(e.Item.DataItem, "GroupType"))).GetSectionBrief(CInt(DataBinder.Eval(e.Item.DataItem, "GroupItemID")), oIconlnk, oTitlelnk, Nothing, CStr(DataBinder.Eval(e.Item.DataItem, "gURL")), objPageUtils.BuildImagePath(CStr(DataBinder.Eval(e.Item.DataItem, "gIcon")), False), CStr(DataBinder.Eval(e.Item.DataItem, "ShortTitle")), CStr(DataBinder.Eval(e.Item.DataItem, "Description")), False, "types", "")
        End If
    End Sub
#End Region


End Class
End Namespace
