' Lets an editor list, add, edit, delete and switch on or off the skins of a chosen portal. Skins
' are shown in two places: a list box used with the image buttons, and a sortable, paged DataGrid
' whose row links call back into this control. Page_Init caches the dropdown, utility and data-hub
' helpers before any handler runs. Page_Load binds the edit fields that sit inside the tab
' control. Every handler ends by calling LoadData, which refills the portal dropdown, the list and
' the grid. State between postbacks lives in hidden labels: curSkinsID is the skin being edited,
' where "0" means a new one, and curSort is the grid sort expression.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports BrivaVan
Imports BrivaVan.Data
Imports BrivaVan.AdditionalInfo
Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Support.Dropdowns

Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.Shared

Imports PriteLix.Support.DBConvertNulls

Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace beldaVan.EditMods
#Region "EditSkins"
Public Class EditSkins
    Inherits PortalModuleControl

#Region " Local Declarations "

    ''' <summary>
    ''' Row count from the last SkinListings binding, copied from that method's local variable of
    ''' the same name.
    ''' </summary>
    Private ResultCount As Integer
    ''' <summary>
    ''' Set only from the "itemid" query value on the first request; it keeps its default of 0 on
    ''' postbacks.
    ''' </summary>
    Private itemId As Integer = 0
    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As beldaVan.Support.Dropdowns
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Alias of this control, used to reach PortalModuleControl members such as ReadObject,
    ''' PortalID and CurrentUser.
    ''' </summary>
    Private portalModule As PortalModuleControl = Me

#End Region

#Region " Designer generated code "

    'Required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Holds the DataView sort expression across postbacks; SkinListings applies whatever text it
    ''' holds.
    ''' </summary>
    Protected WithEvents curSort As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
    Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
    Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents portalFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Portal id of the skin in the editor; it is filled by LoadSkin or SkinsAddBtn_Click and read
    ''' when saving.
    ''' </summary>
    Protected WithEvents SkinsPortalID As System.Web.UI.WebControls.Label
    Protected WithEvents SkinsRelease As System.Web.UI.WebControls.Label
    Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Id of the skin open in the editor; empty or "0" makes updateSkins_Click insert rather than
    ''' update.
    ''' </summary>
    Protected WithEvents curSkinsID As System.Web.UI.WebControls.Label
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents SkinsList As System.Web.UI.WebControls.ListBox
    Protected WithEvents SkinsViewBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SkinsEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SkinsAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SkinsReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SkinsDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents updateSkins As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelSkins As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditSkinsPane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' These editor fields sit inside tabSkin, so SetTab re-points them to the instances found
    ''' there on each request.
    ''' </summary>
    Protected WithEvents sTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents sCssPath As beldaVan.Control.FileControl
    Protected WithEvents sBackColor As beldaVan.Support.ColorControl
    Protected WithEvents sDescription As System.Web.UI.WebControls.TextBox
    Protected WithEvents sRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents sTextColor As beldaVan.Support.ColorControl
    Protected WithEvents sNeutralColor As beldaVan.Support.ColorControl
    Protected WithEvents sShadeColor As beldaVan.Support.ColorControl
    Protected WithEvents sBorderColor As beldaVan.Support.ColorControl
    Protected WithEvents sSelectColor As beldaVan.Support.ColorControl
    Protected WithEvents sImgFile As beldaVan.Support.ImageControl
    Protected WithEvents tabSkin As Infragistics.WebUI.UltraWebTab.UltraWebTab

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region " Page Events "

    ''' <summary>
    ''' Runs before Load, so the helpers it caches are ready for Page_Load and every event handler.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' When ReadObject finds no stored instance under the key, a new helper is built from the
        ' connection string in Context.Items and registered through SetObject, whose return value
        ' is kept.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.Dropdowns), objControlUtils, 0) Then objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.Dropdowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request), 0)
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request, Me.Application, Me.Server), 0)
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Me.Context.Items("connectionString"), String)), 0)
    End Sub

    ''' <summary>
    ''' Must run before anything touches the s* fields, since their live instances exist only inside
    ''' the tab's templates.
    ''' </summary>
    Private Sub SetTab()
        Try
            ' Prepares the tab control first so that the FindControl lookups below can see its
            ' child controls.
            objPageUtils.SetInfragistics(tabSkin, "")
            sTitle = tabSkin.FindControl("sTitle")
            sCssPath = tabSkin.FindControl("sCssPath")
            sBackColor = tabSkin.FindControl("sBackColor")
            sDescription = tabSkin.FindControl("sDescription")
            sRelease = tabSkin.FindControl("sRelease")
            sTextColor = tabSkin.FindControl("sTextColor")
            sNeutralColor = tabSkin.FindControl("sNeutralColor")
            sShadeColor = tabSkin.FindControl("sShadeColor")
            sBorderColor = tabSkin.FindControl("sBorderColor")
            sSelectColor = tabSkin.FindControl("sSelectColor")
            sImgFile = tabSkin.FindControl("sImgFile")
        Catch ex As Exception
            ' Errors are published and not rethrown, so the page goes on loading with whatever the
            ' fields held before.
            ExceptionManager.Publish(ex, SetInfo(Me.Context))
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Build Tabs
        SetTab()
        'Add Delete Confirmation
        SkinsDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        ' The help launch script is registered once per page even if several modules ask for it.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then If Me.Page.IsStartupScriptRegistered("launchEditHelp") = False Then Me.Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
        If Not Page.IsPostBack Then
            ' itemid
            If Not Request.Params("itemid") Is Nothing Then
                ' Integer.Parse throws on a non-numeric query value; there is no fallback here.
                itemId = Integer.Parse(Request("itemid"))
            End If
            If Not Request.Params("Mid") Is Nothing Then
                curModuleID.Text = Integer.Parse(Request("Mid"))
            End If
            ' Fills the portal, list and grid first, then opens the editor; with no itemid given,
            ' itemId stays 0 and LoadSkin(0) is still tried.
            LoadData(itemId)
            If itemId > -1 Then LoadSkin(itemId)
        End If
    End Sub

#End Region

#Region " Support Methods "

    ''' <summary>
    ''' Rebuilds both skin views for the selected portal; handlers call it without arguments after
    ''' each change.
    ''' </summary>
    Private Sub LoadData(Optional ByVal theID As Integer = 0)
        ' An explicit id always replaces the stored one; a call with no argument keeps the stored
        ' id unless the label is not numeric. For example, LoadData() after LoadSkin(7) leaves
        ' "7", while a first load with an empty label sets "0".
        If theID <> 0 Or Not IsNumeric(curSkinsID.Text) Then curSkinsID.Text = theID
        Dim SkinsData As SqlDataReader

        ' load portals
        objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))
        SkinsList.Items.Clear()
        ' CInt needs a numeric selected portal; the reader is asked for this portal's skins.
        SkinsData = objHub.Element.GetSkinsSR(CInt(PortalList.SelectedValue), True)
        If Not SkinsData Is Nothing AndAlso SkinsData.HasRows Then
            While SkinsData.Read
                ' Any Release of 1 or more is shown as ON, so "Internal Only" and "External" skins
                ' both read ON here.
                If SkinsData.Item("Release") >= 1 Then
                    SkinsList.Items.Add(New ListItem("( ON ) " & SkinsData.Item("Title"), SkinsData.Item("IDSkins")))
                Else
                    SkinsList.Items.Add(New ListItem("(OFF) " & SkinsData.Item("Title"), SkinsData.Item("IDSkins")))
                End If
            End While
        Else
            ' The placeholder's value is the non-numeric text "No Skins", so the Edit, Delete and
            ' Release buttons reject it through their IsNumeric checks.
            SkinsList.Items.Add("No Skins")
        End If
        ' Closes the reader so its connection is released before the grid runs its own query.
        If Not SkinsData Is Nothing Then SkinsData.Close()
        SkinListings()
    End Sub

    ''' <summary>
    ''' Binds the grid from a separate DataSet query, applying the stored sort, the per-page size
    ''' and the current page index, then sets the pager controls.
    ''' </summary>
    Private Sub SkinListings()
        Dim ds As DataSet = objHub.Element.GetSkinsDS(CInt(PortalList.SelectedValue), True)
        Dim dv As DataView = New DataView(ds.Tables(0))
        Dim ResultCount As Integer
        ' An empty curSort leaves the view in query order.
        dv.Sort = curSort.Text
        EnumGrid.DataSource = dv
        ResultCount = dv.Count
        lblPageCount.Visible = True
        RecordCount.Visible = True
        ' The local count shadows the field, so it is copied out explicitly.
        Me.ResultCount = ResultCount
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = (ResultCount) & " skin found"
            Else
                RecordCount.Text = (ResultCount) & " skins found"
            End If
            lblNoRecords_1.Visible = False
            EnumGrid.Visible = True
        Else
            lblPageCount.Visible = False
            RecordCount.Visible = False
            lblNoRecords_1.Visible = True
            EnumGrid.Visible = False
        End If
        ' Refills the page-size dropdown, passing the current selection or 0 when there is none.
        PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        If Not Page.IsPostBack Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(ps.SelectedValue) Then
                ' The dropdown value is a multiplier of 10; choosing "3", for example, shows 30
                ' rows per page.
                EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
            Else
                EnumGrid.PageSize = 10
            End If
        End If
        ' Binding must follow the PageSize and CurrentPageIndex settings so that PageCount
        ' reflects them for the checks below.
        EnumGrid.DataBind()
        If EnumGrid.CurrentPageIndex <> 0 Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If
        ' Next and Last are hidden only when the current index is the last one, PageCount - 1.
        If EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1) Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If
        ' For example, index 1 of 3 pages reads "Page 2 of 3 - ".
        lblPageCount.Text = "Page " & (EnumGrid.CurrentPageIndex + 1) & _
        " of " & EnumGrid.PageCount & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True
    End Sub

    ''' <summary>
    ''' The four pager links share this handler and differ only by CommandArgument; "first" and any
    ''' unknown value fall to page 0.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Lastbutton.Click, Nextbutton.Click, Prevbutton.Click
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next"
                ' The bounds checks keep the index within 0 to PageCount - 1 before LoadData
                ' rebinds.
                If (EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1)) Then
                    EnumGrid.CurrentPageIndex += 1
                End If
            Case "prev"
                If (EnumGrid.CurrentPageIndex > 0) Then
                    EnumGrid.CurrentPageIndex -= 1
                End If
            Case "last"
                EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
            Case Else
                EnumGrid.CurrentPageIndex = 0
        End Select
        LoadData()
    End Sub

    ''' <summary>
    ''' Going back to the first page stops a larger page size from leaving the index past the new
    ''' last page.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click
        EnumGrid.CurrentPageIndex = 0
        LoadData()
    End Sub

#End Region

#Region " Grid Methods "

    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        ' Storing the expression in the label makes the sort survive later paging and editing
        ' postbacks.
        curSort.Text = e.SortExpression.ToString
        LoadData()
    End Sub

    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        ' Only data rows are handled; header, footer and pager rows have none of these controls.
        If e.Item.ItemType = ListItemType.AlternatingItem _
        Or e.Item.ItemType = ListItemType.Item Then
            Dim eStatus As Label = CType(e.Item.FindControl("eStatus"), Label)
            Dim eTitle As LinkButton = CType(e.Item.FindControl("eTitle"), LinkButton)
            Dim eBack As Label = CType(e.Item.FindControl("eBack"), Label)
            Dim eLink As HyperLink = CType(e.Item.FindControl("eLink"), HyperLink)
            Dim eDelete As LinkButton = CType(e.Item.FindControl("eDelete"), LinkButton)
            Dim eDate As Label = CType(e.Item.FindControl("eDate"), Label)
            ' 1 shows "Internal Only", 0 shows "Not Released", and any other value, such as 2,
            ' shows "External".
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1 : eStatus.Text = "Internal Only"
                Case 0 : eStatus.Text = "Not Released"
                Case Else : eStatus.Text = "External"
            End Select
            ' Hover adds the SelectColor class; mouse-out restores the grid's own item or
            ' alternating class so striping is kept.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If
            ' A null or empty title still gets visible link text, so the row can be clicked.
            If CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBDataTypes.DBString) = "" Then
                eTitle.Text = "blank title"
            Else
                eTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
            End If
            ' Title_Click and Delete_Click read this id back from the sender's CommandArgument.
            eTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDSkins")
            eBack.Text = DataBinder.Eval(e.Item.DataItem, "BackgroundColor")
            eLink.Text = "Link"
            ' The stylesheet link is the site address from Context.Items followed by the stored
            ' CssPath.
            eLink.NavigateUrl = Context.Items("System.Address") & DataBinder.Eval(e.Item.DataItem, "CssPath")
            eDate.Text = DataBinder.Eval(e.Item.DataItem, "LastUpdated")
            eDelete.Text = "Delete"
            eDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDSkins")
            eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        End If
    End Sub

    ''' <summary>
    ''' Deletes the grid row whose id was placed in the link's CommandArgument; a non-numeric id
    ''' only shows an error.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim arg As String = sender.CommandArgument
        If IsNumeric(arg) Then
            objHub.Element.DeleteSkins(CInt(arg))
            ' Clearing the current id when the open skin is deleted makes a later save insert a
            ' new skin instead of updating the removed one.
            If curSkinsID.Text = arg Then curSkinsID.Text = "0"
            theMessage.MessageType = TypMessages.Update
            theMessage.TextMessage = "The skin was deleted."
            theMessage2.MessageType = TypMessages.Update
            theMessage2.TextMessage = "The skin was deleted."
            LoadData()
        Else
            theMessage.MessageType = TypMessages.ErrorMessage
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = TypMessages.ErrorMessage
            theMessage2.TextMessage = "Unknown item to delete."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Opens the clicked grid row in the editor, using the id set on eTitle during binding.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim arg As String = sender.CommandArgument
        If IsNumeric(arg) Then
            LoadSkin(CInt(arg))
        Else
            theMessage.MessageType = TypMessages.ErrorMessage
            theMessage.TextMessage = "Unknown item to load."
            theMessage2.MessageType = TypMessages.ErrorMessage
            theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

#End Region

#Region " Page Button click "

    ''' <summary>
    ''' Hides the editor without saving anything; the field values stay in the controls.
    ''' </summary>
    Private Sub cancelSkins_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cancelSkins.Click
        EditSkinsPane.Visible = False
        theMessage.MessageType = TypMessages.Update
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Update
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    Private Sub SkinsAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SkinsAddBtn.Click
        ' "0" puts updateSkins_Click on the AddSkins path.
        curSkinsID.Text = "0"
        theMessage.MessageType = TypMessages.Add
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Add
        theMessage2.TextMessage = "Add-mode enabled"
        EditSkinsPane.Visible = True
        ' clear the fields
        curSkinsID.Text = "0"
        sTitle.Text = ""
        ' A new skin belongs to the portal currently chosen in the dropdown.
        SkinsPortalID.Text = PortalList.SelectedValue
        sCssPath.Value = ""
        ' Default colours are six-digit hex strings without a leading "#".
        sBackColor.Text = "FFFFFF"
        sTextColor.Text = "000000"
        sNeutralColor.Text = "666666"
        sShadeColor.Text = "BDBDBD"
        sBorderColor.Text = "DCDCDC"
        sSelectColor.Text = "FDFEEA"
        sImgFile.Text = ""
        sDescription.Text = ""
        ' New skins start with the release dropdown set to 0.
        ReleaseDropdown(sRelease, 0, False, "Internal Only", "")
        ' fix the panels
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        ' LoadData() keeps the "0" set above, because the label is numeric and no id is passed.
        LoadData()
    End Sub

    ''' <summary>
    ''' Deletes the skin picked in the list box, not in the grid, and resets the editor id after a
    ''' successful delete.
    ''' </summary>
    Private Sub SkinsDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SkinsDeleteBtn.Click
        If Not SkinsList.SelectedItem Is Nothing AndAlso IsNumeric(SkinsList.SelectedValue) Then
            objHub.Element.DeleteSkins(CInt(SkinsList.SelectedValue))
            theMessage.MessageType = TypMessages.Update
            theMessage.TextMessage = "StatusItem List deleted"
            theMessage2.MessageType = TypMessages.Update
            theMessage2.TextMessage = "StatusItem List deleted"
            curSkinsID.Text = "0"
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a Skins list to delete first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a Skins list to delete first"
            EditSkinsPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    ''' <summary>
    ''' Reads one skin row into the editor fields; it returns True only when a row was read, and
    ''' False on no row or any exception.
    ''' </summary>
    Private Function LoadSkin(ByVal TheID As Integer) As Boolean
        Dim SelectedSkins As SqlDataReader = Nothing
        Dim res As Boolean
        Try
            SelectedSkins = objHub.Element.GetSingleSkins(TheID)
            If Not SelectedSkins Is Nothing AndAlso SelectedSkins.Read Then
                ' Setting curSkinsID here lets the later LoadData() call and the save handler keep
                ' working on this skin.
                curSkinsID.Text = SelectedSkins("IDSkins")
                sTitle.Text = SelectedSkins("Title")
                SkinsPortalID.Text = SelectedSkins("PortalID")
                sCssPath.Value = SelectedSkins("CssPath")
                sBackColor.Text = SelectedSkins("BackgroundColor")
                sDescription.Text = SelectedSkins("Description")
                ReleaseDropdown(sRelease, CType(SelectedSkins("Release"), Integer), False, "Internal Only", "")
                sTextColor.Text = SelectedSkins("TextColor")
                sNeutralColor.Text = SelectedSkins("NeutralColor")
                sShadeColor.Text = SelectedSkins("ShadeColor")
                sBorderColor.Text = SelectedSkins("BorderColor")
                sSelectColor.Text = SelectedSkins("SelectColor")
                sImgFile.Text = SelectedSkins("ImgFile")
                res = True
                EditSkinsPane.Visible = True
                theMessage.MessageType = TypMessages.Add
                theMessage.TextMessage = "Skins edit-mode enabled."
                theMessage2.MessageType = TypMessages.Add
                theMessage2.TextMessage = "Skins edit-mode enabled."
            Else
                theMessage.MessageType = TypMessages.ErrorMessage
                theMessage.TextMessage = "Error reading the Skins."
                theMessage2.MessageType = TypMessages.ErrorMessage
                theMessage2.TextMessage = "Error reading the Skins."
                EditSkinsPane.Visible = False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex, SetInfo(Me.Context))
            theMessage.MessageType = TypMessages.ErrorMessage
            theMessage.TextMessage = "Error reading the Skins."
            theMessage2.MessageType = TypMessages.ErrorMessage
            theMessage2.TextMessage = "Error reading the Skins."
            EditSkinsPane.Visible = False
        Finally
            ' Finally closes the reader on every path, including exceptions thrown while filling
            ' the fields.
            If Not SelectedSkins Is Nothing Then SelectedSkins.Close()
        End Try
        Return res
    End Function

    ''' <summary>
    ''' LoadData runs after LoadSkin and keeps the id it set, because no argument is passed.
    ''' </summary>
    Private Sub SkinsEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SkinsEditBtn.Click
        If Not SkinsList.SelectedItem Is Nothing AndAlso IsNumeric(SkinsList.SelectedValue) Then
            LoadSkin(CInt(SkinsList.SelectedValue))
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a Skins to edit first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a Skins to edit first"
            EditSkinsPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    Private Sub updateSkins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateSkins.Click
        ' An empty title blocks the save; the editor stays open with the warning.
        If sTitle.Text.Length = 0 Then
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "You must enter a title"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "You must enter a title"
        Else
            ' Falls back to the selected portal when no portal id was loaded into the label.
            If Not IsNumeric(SkinsPortalID.Text) Then SkinsPortalID.Text = PortalList.SelectedValue
            ' VB's And evaluates both sides; either test alone is enough, because both read only
            ' the label.
            If curSkinsID.Text <> "" And curSkinsID.Text <> "0" Then
                objHub.Element.UpdateSkins(CInt(curSkinsID.Text), portalModule.CurrentUser.UserID, Now, _
                    sTitle.Text, sDescription.Text, sBackColor.Text, CInt(SkinsPortalID.Text), sCssPath.Value, _
                    CInt(sRelease.SelectedValue), sTextColor.Text, sNeutralColor.Text, _
                    sShadeColor.Text, sBorderColor.Text, sSelectColor.Text, sImgFile.Text)
            Else
                ' AddSkins' result is stored as the new current id, so the saved skin stays the
                ' one referred to afterwards.
                curSkinsID.Text = objHub.Element.AddSkins(portalModule.CurrentUser.UserID, Now, _
                   sTitle.Text, sDescription.Text, sBackColor.Text, CInt(SkinsPortalID.Text), sCssPath.Value, _
                    CInt(sRelease.SelectedValue), sTextColor.Text, sNeutralColor.Text, _
                    sShadeColor.Text, sBorderColor.Text, sSelectColor.Text, sImgFile.Text)
            End If
            EditSkinsPane.Visible = False
            theMessage.MessageType = TypMessages.Update
            theMessage.TextMessage = "The Skins was updated"
            theMessage2.MessageType = TypMessages.Update
            theMessage2.TextMessage = "The Skins was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData()
        End If
    End Sub


    ''' <summary>
    ''' Toggles the release state of the skin picked in the list box; LoadData then refreshes its
    ''' ON/OFF prefix and the grid status.
    ''' </summary>
    Private Sub SkinsReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SkinsReleaseBtn.Click
        If Not SkinsList.SelectedItem Is Nothing AndAlso IsNumeric(SkinsList.SelectedValue) Then
            objHub.Element.FlipSkinsRelease(CInt(SkinsList.SelectedValue))
            theMessage.MessageType = TypMessages.Update
            theMessage.TextMessage = "The Skins was updated"
            theMessage2.MessageType = TypMessages.Update
            theMessage2.TextMessage = "The Skins was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a Skins to enable/disable"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a Skins to enable/disable"
        End If
        LoadData()
    End Sub

#End Region

#Region " Support Events "

    ''' <summary>
    ''' Changing portals rebuilds the list and grid for the new PortalList selection, through
    ''' LoadData.
    ''' </summary>
    Private Sub StatusPortals_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        theMessage.MessageType = TypMessages.Add
        theMessage.TextMessage = "Switched Portals"
        theMessage2.MessageType = TypMessages.Add
        theMessage2.TextMessage = "Switched Portals"
        LoadData()
    End Sub

#End Region

End Class
#End Region
End Namespace
