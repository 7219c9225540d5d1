' Code-behind for a portal edit page that manages users and roles, held as part of the EditUsers
' class. Page_Init gets three shared helper objects from portalModule's store, building and
' storing each one when none is found. Page_Load binds the controls inside the two tab containers
' to fields. On the first request only, it loads the starting record through GetProperty. On every
' request it rebuilds the server state of the two lookup combos from the current portal and filter
' choices. SetReturn reloads either the current user or the current role.
#Region " Imports "
Option Strict Off
Imports System
Imports beldaVan
Imports BrivaVan
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement
#End Region

Namespace beldaVan.EditMods
Partial Public Class EditUsers
    Inherits beldaVan.PortalModuleControl

#Region " User Form "
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        InitializeComponent()
        ' ReadObject reports whether an object is stored under the key. When it is not, one is
        ' built from the connection string in Context.Items and stored through SetObject, so later
        ' requests reuse it. The same pattern repeats for the utilities and hub objects.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) Then
            objControlUtils = portalModule.SetObject("System.Dropdowns", New Support.DropDowns(Me.Context.Items("connectionString"), Me.Context, Me.Request), 0)
        End If
        If Not portalModule.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
            objPageUtils = portalModule.SetObject("System.Utilities", New Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Request, Me.Application, Me.Server), 0)
        End If
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
            objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the role tab's child controls by ID into fields. Page_Load calls it before any of
    ''' those fields are read.
    ''' </summary>
    Private Sub SetTabRole()
        objPageUtils.SetInfragistics(tabRole, "")
        mViewRoles = tabRole.FindControl("mViewRoles")
        rRequestText = tabRole.FindControl("rRequestText")
        rIgnoreStats = tabRole.FindControl("rIgnoreStats")
        rIsPublic = tabRole.FindControl("rIsPublic")
        rName = tabRole.FindControl("rName")
        rPortalID = tabRole.FindControl("rPortalID")
        rRelease = tabRole.FindControl("rRelease")
        rCode = tabRole.FindControl("rCode")
        rBlockAccess = tabRole.FindControl("rBlockAccess")
        rDescription = tabRole.FindControl("rDescription")
    End Sub

    ''' <summary>
    ''' Resolves the user tab's controls into fields in the same way. It also attaches the click
    ''' handlers for the password buttons. Those handlers are added in code, so this must run on
    ''' every request, before postback events fire, or those clicks would be lost.
    ''' </summary>
    Private Sub SetListTab()
        objPageUtils.SetInfragistics(tabList, "")
        uMessageFormat = tabList.FindControl("uMessageFormat")
        uFirstName = tabList.FindControl("uFirstName")
        uFullName = tabList.FindControl("uFullName")
        uScreenName = tabList.FindControl("uScreenName")
        uUsername = tabList.FindControl("uUsername")
        uPassword = tabList.FindControl("uPassword")
        uLocation = tabList.FindControl("uLocation")
        uOccupation = tabList.FindControl("uOccupation")
        uInterests = tabList.FindControl("uInterests")
        uBiography = tabList.FindControl("uBiography")
        uSignature = tabList.FindControl("uSignature")
        uLanguageID = tabList.FindControl("uLanguageID")
        uUserTypeID = tabList.FindControl("uUserTypeID")
        uSetPassword = tabList.FindControl("uSetPassword")
        AddHandler uSetPassword.Click, AddressOf Me.uSetPassword_Click
        uTestPassword = tabList.FindControl("uTestPassword")
        AddHandler uTestPassword.Click, AddressOf Me.uTestPassword_Click
        uEmail = tabList.FindControl("uEmail")
        uFakeEmail = tabList.FindControl("uFakeEmail")
        uURL = tabList.FindControl("uURL")
        uMSNIM = tabList.FindControl("uMSNIM")
        uICQ = tabList.FindControl("uICQ")
        uAIM = tabList.FindControl("uAIM")
        uYahoo = tabList.FindControl("uYahoo")
        uJoinDate = tabList.FindControl("uJoinDate")
        uLastLoginDate = tabList.FindControl("uLastLoginDate")
        uFirstPageDate = tabList.FindControl("uFirstPageDate")
        uLastPageDate = tabList.FindControl("uLastPageDate")
        uLoginAttempt = tabList.FindControl("uLoginAttempt")
        uAttemptDate = tabList.FindControl("uAttemptDate")
        uIsAnonymous = tabList.FindControl("uIsAnonymous")
        uPhotoURL = tabList.FindControl("uPhotoURL")
        uStyle = tabList.FindControl("uStyle")
        uDateFormat = tabList.FindControl("uDateFormat")
        uStateModule = tabList.FindControl("uStateModule")
        uPreferredContact = tabList.FindControl("uPreferredContact")
        uSystemContact = tabList.FindControl("uSystemContact")
        uRememberMe = tabList.FindControl("uRememberMe")
        uViewModules = tabList.FindControl("uViewModules")
        uTimeZone = tabList.FindControl("uTimeZone")
        uApproved = tabList.FindControl("uApproved")
        uProfileApproved = tabList.FindControl("uProfileApproved")
        uPortal = tabList.FindControl("uPortal")
        uPossibleMatch = tabList.FindControl("uPossibleMatch")
        upxcGUID = tabList.FindControl("upxcGUID")
        rowUsername = tabList.FindControl("rowUsername")
        rowStyle = tabList.FindControl("rowStyle")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' The browser confirm dialog returns false on Cancel, which stops the delete postback.
            RoleDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            UserDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            SetTabRole()
            SetListTab()
            ' Both fields are capped at 540 characters on every request, after SetListTab has
            ' resolved them.
            uBiography.Maxlength = 540
            uSignature.Maxlength = 540
            ' These rows are hidden on every request, not only on the first load.
            rowUsername.Visible = False
            rowStyle.Visible = False
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                ' Registering under a fixed key guards against adding the help script twice on the
                ' same page.
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
                End If
            End If


            ' The record to show is chosen only on first load; postbacks keep what the controls
            ' already hold.
            If Not Page.IsPostBack Then
                If Not Me.Request(portalModule.SectionTypes.Section("User").Code) Is Nothing AndAlso IsNumeric(Me.Request(portalModule.SectionTypes.Section("User").Code)) Then
                    ItemID = CType(Me.Request(portalModule.SectionTypes.Section("User").Code), Integer)
                End If
                If Not Me.Request("Mid") Is Nothing Then
                    ' A non-numeric Mid makes this conversion throw. The Catch below then
                    ' publishes it, and the combo setup further down is skipped.
                    curModuleID.Text = CType(Me.Request("Mid"), Integer)
                End If
                ' A single-item module always shows its configured ItemID with section 0.
                ' Otherwise a numeric user code in the query loads that user with the User section
                ' value. Failing both, the page falls back to whatever ItemID already holds, with
                ' section 0.
                If Not portalModule.ModuleConfiguration Is Nothing AndAlso portalModule.ModuleConfiguration.SingleItem Then
                    GetProperty(portalModule.ModuleConfiguration.ItemID, -1, 0)
                Else
                    If Not Me.Request(portalModule.SectionTypes.Section("User").Code) Is Nothing AndAlso IsNumeric(Me.Request(portalModule.SectionTypes.Section("User").Code)) Then
                        GetProperty(CType(Me.Request(portalModule.SectionTypes.Section("User").Code), Integer), -1, portalModule.SectionTypes.Section("User", True).Value)
                    Else
                        GetProperty(ItemID, -1, 0)
                    End If
                End If
            End If

            'Initialize User Combo Box
            luUser.ServerDir = Me.Context.Items("System.Address")
            ' Old state is cleared before the entries are added and then saved, so values from an
            ' earlier request never linger.
            luUser.ClearAllServerState()
            luUser.AddServerState("Connection", Me.Context.Items("connectionString"))
            ' With no portal chosen in PortalList, the page uses the request's own portal from
            ' Context.Items.
            If PortalList.SelectedItem Is Nothing Then
                luUser.AddServerState("PortalID", Me.Context.Items("Common.PortalID"))
            Else
                luUser.AddServerState("PortalID", CType(PortalList.SelectedValue, Integer))
            End If
            ' This combo always searches with no item filter (0) and no type restriction (-1).
            luUser.AddServerState("ItemFilter", 0)
            luUser.AddServerState("ItemType", -1)
            luUser.SaveServerState()
            luUser.ServerType = "beldaVan.EditMods.EditUsers.DbComboMethod"

            tUSERs.ServerDir = Me.Context.Items("System.Address")
            tUSERs.ClearAllServerState()
            tUSERs.AddServerState("Connection", Me.Context.Items("connectionString"))
            If PortalList.SelectedItem Is Nothing Then
                tUSERs.AddServerState("PortalID", Me.Context.Items("Common.PortalID"))
            Else
                tUSERs.AddServerState("PortalID", CType(PortalList.SelectedValue, Integer))
            End If
            ' The filter and type follow the dropdowns when they hold numbers. For example, a type
            ' selection of "3" sends 3, while an empty selection sends -1.
            If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
                tUSERs.AddServerState("ItemFilter", itemFilter.SelectedValue)
            Else
                tUSERs.AddServerState("ItemFilter", 0)
            End If
            If Not itemType.SelectedValue Is Nothing AndAlso IsNumeric(itemType.SelectedValue) Then
                tUSERs.AddServerState("ItemType", itemType.SelectedValue)
            Else
                tUSERs.AddServerState("ItemType", -1)
            End If
            tUSERs.SaveServerState()
            tUSERs.ServerMethod = "DbComboMethod"
            tUSERs.ServerType = "beldaVan.EditMods.EditUsers.DbComboMethod"

        Catch exc As Exception
            ' Exceptions are published with request context and not rethrown, so the page still
            ' renders.
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub

    ''' <summary>
    ''' The value -2 marks that the caller gave no item to select.
    ''' </summary>
    Private Sub SetReturn(ByVal aSection As Integer, Optional ByVal SelectedItem As Integer = -2)
        ' The user branch runs only when curUserID holds a number and the caller passed the User
        ' section. In that case the item comes from the argument, then from RoleIndex's selection,
        ' then 0. For example, curUserID "12" with RoleIndex value 5 and no argument calls
        ' GetProperty(12, 5, userSection).
        If IsNumeric(curUserID.Text) And aSection = portalModule.SectionTypes.Section("User", True).Value Then
            If SelectedItem <> -2 Then
                GetProperty(CType(curUserID.Text, Integer), SelectedItem, portalModule.SectionTypes.Section("User", True).Value)
            ElseIf Not RoleIndex.SelectedItem Is Nothing Then
                GetProperty(CType(curUserID.Text, Integer), CInt(RoleIndex.SelectedValue), portalModule.SectionTypes.Section("User", True).Value)
            Else
                GetProperty(CType(curUserID.Text, Integer), 0, portalModule.SectionTypes.Section("User", True).Value)
            End If
        Else
            ' A blank or non-numeric role ID is reset to "0" before the conversion, so CType never
            ' sees bad text.
            If Not IsNumeric(curRoleID.Text) Then curRoleID.Text = "0"
            GetProperty(CType(curRoleID.Text, Integer), 0, 0)
        End If
    End Sub
#End Region
End Class
End Namespace
