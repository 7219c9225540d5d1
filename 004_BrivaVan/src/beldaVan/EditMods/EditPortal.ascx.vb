' Provides an admin editor for portal records: a list box of portals tagged ON or OFF, plus a
' tabbed edit pane that is filled from one portal row and written back through the Hub data
' object. Page_Init obtains the drop-down helper, the page utilities and the Hub. Page_Load
' re-binds the tab's inner controls with SetPortalTab and fills the list only on the first
' request. Each button handler changes data or pane state, gives both message controls the same
' text and then calls LoadData to rebuild the list. The curPortalID label carries state between
' postbacks: empty means the next update adds a portal, otherwise it updates that ID.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Data
Imports PriteLix
Imports PriteLix.Support
Imports PriteLix.LOGIKsp
Imports PriteLix.UISupport
Imports Infragistics.WebUI.UltraWebTab
Imports beldaVan.Control
Imports beldaVan.Support


Namespace beldaVan.EditMods
''' <summary>
''' Portal administration module. The edit fields from ptGUID through pViewRoles are reassigned in
''' SetPortalTab to the instances found inside tabPortal, so every handler that reads them depends
''' on Page_Load having run first, which ASP.NET does before postback events.
''' </summary>
Public Class EditPortal
    Inherits PortalModuleControl

    Private objUtils As PriteLix.Support.DBConvertNulls
    ''' <summary>
    ''' Supplies the face, face group and skin drop-down fillers used when the edit pane opens.
    ''' </summary>
    Private objControlUtils As beldaVan.Support.DropDowns
    ''' <summary>
    ''' Page helpers for tab setup, the help link and ClearConfigElements after a save.
    ''' </summary>
    Private objPageUtils As beldaVan.Support.Utilities
    ''' <summary>
    ''' Data entry point; its Portal and User members do every read and write on this page.
    ''' </summary>
    Private objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' Alias of this control, used for ReadObject, SetObject and PortalID.
    ''' </summary>
    Private portalModule As PortalModuleControl = Me

    ''' <summary>
    ''' Holds the portal's GUID between postbacks; Add fills it with a new GUID, Edit with the
    ''' stored one, and both save paths send it to the Hub.
    ''' </summary>
    Protected WithEvents ptGUID As System.Web.UI.WebControls.Label


    Protected WithEvents tabPortal As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents ddGroup As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pIsFacable As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pIsSkinable As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pAutoLogin As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pRelease As System.Web.UI.WebControls.Label
    Protected WithEvents pName As System.Web.UI.WebControls.TextBox
    Protected WithEvents pShort As System.Web.UI.WebControls.TextBox
    Protected WithEvents pAlias As System.Web.UI.WebControls.TextBox
    Protected WithEvents pURL As System.Web.UI.WebControls.TextBox
    Protected WithEvents pDesc As System.Web.UI.WebControls.TextBox
    Protected WithEvents pTerms As beldaVan.Support.EditorControl
    Protected WithEvents pDefault As System.Web.UI.WebControls.CheckBox
    Protected WithEvents pProtect As System.Web.UI.WebControls.CheckBox
    Protected WithEvents ddFace As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddSkin As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pViewRoles As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents PortalReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Empty in add mode and the portal ID in edit mode; updatePortal_Click picks AddPortal or
    ''' UpdatePortal from it.
    ''' </summary>
    Protected WithEvents curPortalID As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Item text is the ON/OFF tag plus PortalShort, and the value is the IDPortal that the Edit,
    ''' Release and Delete handlers pass to the Hub.
    ''' </summary>
    Protected WithEvents PortalList As System.Web.UI.WebControls.ListBox
    Protected WithEvents PortalEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents PortalAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents PortalDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents updatePortal As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelPortal As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditPortalPane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel

#Region " Code genere par le Concepteur Web Form "

    'Cet appel est requis par le
    'Concepteur Windows Form ou Web Form.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

    'REMARQUE : l'instruction suivante est requise par le Concepteur Web Form
    'Ne la modifiez pas ou ne la supprimez pas.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Each helper is taken from ReadObject under a fixed key when that call returns True;
    ''' otherwise a new one is built from the connection string in Context.Items, passed to
    ''' SetObject, and the object SetObject returns is used.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN : *REQUIS* par le Concepteur Web Form
        'Ne pas retoucher ; placez le code d'initialisation de la page à l'intérieur de la méthode Page_Load
        InitializeComponent()

        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then _
            objControlUtils = CType(portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Request), 0), beldaVan.Support.DropDowns)
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then _
            objPageUtils = CType(portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server), 0), beldaVan.Support.Utilities)
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then _
            objHub = CType(portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)
    End Sub

#End Region

    ''' <summary>
    ''' The tab control holds its own child controls, so the page-level fields are re-pointed at
    ''' them on every request; without this the fields would not refer to the controls inside the
    ''' tab.
    ''' </summary>
    Private Sub SetPortalTab()
        Try
            objPageUtils.SetInfragistics(tabPortal, "")

            ptGUID = CType(tabPortal.FindControl("ptGUID"), System.Web.UI.WebControls.Label)

            ddGroup = CType(tabPortal.FindControl("ddGroup"), System.Web.UI.WebControls.DropDownList)
            pIsFacable = CType(tabPortal.FindControl("pIsFacable"), System.Web.UI.WebControls.CheckBox)
            pIsSkinable = CType(tabPortal.FindControl("pIsSkinable"), System.Web.UI.WebControls.CheckBox)
            pAutoLogin = CType(tabPortal.FindControl("pAutoLogin"), System.Web.UI.WebControls.CheckBox)
            pRelease = CType(tabPortal.FindControl("pRelease"), System.Web.UI.WebControls.Label)
            pName = CType(tabPortal.FindControl("pName"), System.Web.UI.WebControls.TextBox)
            pShort = CType(tabPortal.FindControl("pShort"), System.Web.UI.WebControls.TextBox)
            pAlias = CType(tabPortal.FindControl("pAlias"), System.Web.UI.WebControls.TextBox)
            pURL = CType(tabPortal.FindControl("pURL"), System.Web.UI.WebControls.TextBox)
            pDesc = CType(tabPortal.FindControl("pDesc"), System.Web.UI.WebControls.TextBox)
            pTerms = CType(tabPortal.FindControl("pTerms"), beldaVan.Support.EditorControl)
            ' Sets a cap of 50000 characters on the terms editor.
            pTerms.Maxlength = 50000
            pDefault = CType(tabPortal.FindControl("pDefault"), System.Web.UI.WebControls.CheckBox)
            pProtect = CType(tabPortal.FindControl("pProtect"), System.Web.UI.WebControls.CheckBox)
            ddFace = CType(tabPortal.FindControl("ddFace"), System.Web.UI.WebControls.DropDownList)
            ddSkin = CType(tabPortal.FindControl("ddSkin"), System.Web.UI.WebControls.DropDownList)
            pViewRoles = CType(tabPortal.FindControl("pViewRoles"), System.Web.UI.WebControls.CheckBoxList)
        Catch ex As Exception
            ' Failures are published to the exception manager and not rethrown, so the page still
            ' renders with whatever fields were bound.
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The browser confirm dialog returns false when the user cancels, which stops the
            ' delete postback before PortalDeleteBtn_Click can run.
            Me.PortalDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            SetPortalTab()

            ' The help script is registered once per page under its key, and only when
            ' ReturnHelpEditLink returns True.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                If Not Me.Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Me.Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
                End If
            End If

            ' On postbacks the list is not reloaded here; each handler rebuilds it with LoadData
            ' after its own change.
            If Not Page.IsPostBack Then
                LoadData()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds PortalList from the Hub, closing the reader in Finally whether or not reading
    ''' failed.
    ''' </summary>
    Private Sub LoadData()
        Dim objread As SqlDataReader = Nothing
        Try
            Me.PortalList.Items.Clear()

            ' A context portal ID of -1 shows every portal and allows adding; any other ID limits
            ' the list to that one portal and hides the Add button.
            If Context.Items("Common.PortalID") = -1 Then
                Me.PortalAddBtn.Visible = True
                objread = objHub.Portal.GetPortalSR(True)
            Else
                Me.PortalAddBtn.Visible = False
                objread = objHub.Portal.GetSinglePortal(CInt(Context.Items("Common.PortalID")))
            End If

            ' A null reader or one with no rows yields a single "No Portals" entry with value -1.
            If Not objread Is Nothing AndAlso objread.HasRows Then
                While objread.Read
                    ' Rows whose IDPortal is -1 are skipped, so a result made only of such rows
                    ' leaves the list empty rather than showing "No Portals".
                    If objread.Item("IDPortal") <> -1 Then
                        ' Any non-zero Release counts as on; for example Release 1, PortalShort
                        ' "Main" and IDPortal 7 give the item "( ON ) Main" with value "7".
                        If objread.Item("Release") <> 0 Then
                            Me.PortalList.Items.Add(New ListItem(CStr("( ON ) " & objread.Item("PortalShort")), CStr(objread.Item("IDPortal"))))
                        Else
                            Me.PortalList.Items.Add(New ListItem(CStr("(OFF) " & objread.Item("PortalShort")), CStr(objread.Item("IDPortal"))))
                        End If
                    End If
                End While
            Else
                Me.PortalList.Items.Add(New ListItem("No Portals", CStr(-1)))
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        Finally
            If Not objread Is Nothing Then objread.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Hides the edit pane without saving, shows the cancel message in both panels and reloads the
    ''' list.
    ''' </summary>
    Private Sub cancelPortal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelPortal.Click
        Me.EditPortalPane.Visible = False
        theMessage.MessageType = TypMessages.MessageOK
        theMessage.TextMessage = "The operation was canceled"

        theMessage2.MessageType = TypMessages.MessageOK
        theMessage2.TextMessage = "The operation was canceled"

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
        LoadData()
    End Sub
    ''' <summary>
    ''' Saves the edit pane, adding a new portal when curPortalID is empty and updating that portal
    ''' otherwise.
    ''' </summary>
    Private Sub updatePortal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatePortal.Click
        Try
            Dim y As ListItem
            Dim strValue As String = ""
            ' Builds a semicolon-terminated role string from the checked items; for example "All
            ' Users" and role code 3 checked give "ALL;3;", the format PortalEditBtn_Click splits
            ' on ";".
            For Each y In pViewRoles.Items
                If y.Selected Then
                    strValue &= y.Value & ";"
                End If
            Next
            ' An empty title returns before anything is saved and leaves the edit pane open as it
            ' was.
            If pName.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.MessageWarning
                theMessage.TextMessage = "You must enter a title"

                theMessage2.MessageType = TypMessages.MessageWarning
                theMessage2.TextMessage = "You must enter a title"

                Exit Sub
            End If
            If Me.curPortalID.Text = "" Then
                ' In VB, CInt(True) is -1 and CInt(False) is 0, so the checkbox flags go out as -1
                ' or 0, while Math.Abs turns the auto-login flag into 1 or 0. The returned ID is
                ' kept in curPortalID, so a later save in the same pane updates instead of adding
                ' again.
                Me.curPortalID.Text = CStr(objHub.Portal.AddPortal(pAlias.Text, _
                                                                 pName.Text, _
                                                                 Math.Abs(CInt(pAutoLogin.Checked)), _
                                                                 pURL.Text, _
                                                                 pShort.Text, _
                                                                 CInt(pDefault.Checked), _
                                                                 pDesc.Text, _
                                                                 pTerms.Text, _
                                                                 CInt(pRelease.Text), _
                                                                 CInt(pProtect.Checked), _
                                                                 strValue, _
                                                                 CInt(Me.ddSkin.SelectedValue), _
                                                                 CInt(Me.ddFace.SelectedValue), _
                                                                 CInt(pIsSkinable.Checked), _
                                                                 CInt(pIsFacable.Checked), _
                                                                 -1, _
                                                                 CInt(Me.ddGroup.SelectedValue), _
                                                                 ptGUID.Text))
            Else
                ' The argument list matches AddPortal apart from the leading portal ID.
                objHub.Portal.UpdatePortal(CInt(Me.curPortalID.Text), _
                                           pAlias.Text, _
                                           pName.Text, _
                                           Math.Abs(CInt(pAutoLogin.Checked)), _
                                           pURL.Text, _
                                           pShort.Text, _
                                           CInt(pDefault.Checked), _
                                           pDesc.Text, _
                                           pTerms.Text, _
                                           CInt(pRelease.Text), _
                                           CInt(pProtect.Checked), _
                                           strValue, _
                                           CInt(Me.ddSkin.SelectedValue), _
                                           CInt(Me.ddFace.SelectedValue), _
                                           CInt(pIsSkinable.Checked), _
                                           CInt(pIsFacable.Checked), _
                                           -1, _
                                           CInt(Me.ddGroup.SelectedValue), _
                                           ptGUID.Text)
            End If

            ' Runs after each successful add or update and before the success message is set.
            objPageUtils.ClearConfigElements()

            theMessage.MessageType = TypMessages.MessageOK
            theMessage.TextMessage = "The portal was updated."
            theMessage2.MessageType = TypMessages.MessageOK
            theMessage2.TextMessage = "The portal was updated."

            Me.EditPortalPane.Visible = False

            ' The list is rebuilt after the pane is hidden, so a new portal or a changed short
            ' name shows at once.
            LoadData()

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        Catch ex As Exception
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected portal into the edit pane, rebuilding its role list and drop-downs for
    ''' that portal.
    ''' </summary>
    Private Sub PortalEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PortalEditBtn.Click
        Dim objread As SqlDataReader = Nothing
        Dim objread4 As SqlDataReader = Nothing
        Try
            ' With no selection only a warning is shown; the pane visibility is left unchanged.
            If Not Me.PortalList.SelectedItem Is Nothing Then

                theMessage.MessageType = TypMessages.MessageOK
                theMessage.TextMessage = "Edit-mode enabled for the portal."
                theMessage2.MessageType = TypMessages.MessageOK
                theMessage2.TextMessage = "Edit-mode enabled for the portal."

                ' If the portal read returns no row, the error message is shown and the pane is
                ' hidden.
                objread = objHub.Portal.GetSinglePortal(CInt(PortalList.SelectedValue))
                If objread.Read Then

                    Me.EditPortalPane.Visible = True
                    curPortalID.Text = CStr(objread.Item("IDPortal"))

                    ' Roles come from the portal being edited, and each is checked when its
                    ' RoleCode exactly matches an entry in the stored semicolon list.
                    objread4 = objHub.User.GetRolesSR(CInt(objread.Item("IDPortal")))
                    Me.pViewRoles.Items.Clear()
                    Dim chk As New ListItem

                    chk.Text = "All Users"
                    chk.Value = "ALL"
                    ' All Users is pre-checked when "ALL" occurs anywhere in the stored
                    ' AuthorizedViewRoles string, a role when its code is one of its entries.
                    If CStr(objread.Item("AuthorizedViewRoles")).LastIndexOf("ALL") > -1 Then chk.Selected = True
                    Me.pViewRoles.Items.Add(chk)

                    While objread4.Read
                        chk = New ListItem
                        chk.Text = CStr(objread4.Item("RoleName"))
                        chk.Value = objread4.Item("RoleCode").ToString()
                        Me.pViewRoles.Items.Add(chk)
                        If Array.IndexOf(CStr(objread.Item("AuthorizedViewRoles")).Split(";"c), chk.Value) > -1 Then chk.Selected = True
                    End While
                    If Not objread4 Is Nothing Then objread4.Close()

                    ' Each drop-down is given the stored ID to preselect and this portal's ID to
                    ' scope its items, along with texts for the empty and default choices.
                    objControlUtils.FaceDropdown(ddFace, CInt(objread("FacesID")), CInt(objread("IDPortal")), "No Faces", "")
                    objControlUtils.FaceGroupDropdown(Me.ddGroup, CInt(objread("FaceGroupsID")), CInt(objread("IDPortal")), "Default Face Group", "Default Face Group", "", "")
                    objControlUtils.SkinDropdown(Me.ddSkin, CInt(objread("SkinsID")), CInt(objread("IDPortal")), "No Skins", "Follow Face Setting")
                    pIsFacable.Checked = CBool(objread.Item("IsFacable"))
                    pIsSkinable.Checked = CBool(objread.Item("IsSkinable"))
                    pProtect.Checked = CBool(objread.Item("IsProtect"))
                    ' The auto-login checkbox is backed by the AlwaysShowEditButton column.
                    pAutoLogin.Checked = CBool(objread.Item("AlwaysShowEditButton"))

                    ' The release label shows the absolute value, so a stored -1 displays as 1;
                    ' the save handlers read it back with CInt.
                    pRelease.Text = CStr(Math.Abs(CInt(objread.Item("Release"))))

                    pAlias.Text = CStr(objread.Item("PortalAlias"))
                    ptGUID.Text = CStr(objread.Item("ptGUID"))
                    pName.Text = CStr(objread.Item("PortalName"))
                    pURL.Text = CStr(objread.Item("MainURL"))
                    pShort.Text = CStr(objread.Item("PortalShort"))
                    pDefault.Checked = CBool(objread.Item("DefaultPortal"))
                    pDesc.Text = CStr(objread.Item("Description"))

                    pTerms.Text = CStr(objread.Item("Terms"))
                Else
                    theMessage.MessageType = TypMessages.AnErrorHasOccured
                    theMessage.TextMessage = "Error reading portal."
                    theMessage2.MessageType = TypMessages.AnErrorHasOccured
                    theMessage2.TextMessage = "Error reading portal."
                    Me.EditPortalPane.Visible = False
                End If

            Else
                theMessage.MessageType = TypMessages.MessageWarning
                theMessage.TextMessage = "Please select a portal to edit."
                theMessage2.MessageType = TypMessages.MessageWarning
                theMessage2.TextMessage = "Please select a portal to edit."
            End If
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            ' The list is rebuilt on every path, including the warning and error cases, and
            ' LoadData clears the items, so the earlier selection does not survive.
            LoadData()


        Catch ex As Exception
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        Finally
            If Not objread4 Is Nothing Then objread4.Close()
            If Not objread Is Nothing Then objread.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the edit pane to defaults and switches to add mode; nothing is saved until
    ''' updatePortal_Click runs.
    ''' </summary>
    Private Sub PortalAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PortalAddBtn.Click
        Try


            theMessage.MessageType = TypMessages.MessageNew
            theMessage.TextMessage = "Add-mode enabled for the portal."
            theMessage2.MessageType = TypMessages.MessageNew
            theMessage2.TextMessage = "Add-mode enabled for the portal."
            ' Emptying curPortalID is what makes the next update call AddPortal.
            curPortalID.Text = ""

            Me.EditPortalPane.Visible = True

            Dim objread4 As SqlDataReader = Nothing
            ' Roles are read from the portal selected in the list, if any; with no selection the
            ' list holds only "All Users".
            If Not Me.PortalList.SelectedItem Is Nothing Then objread4 = objHub.User.GetRolesSR(CInt(PortalList.SelectedValue))

            Me.pViewRoles.Items.Clear()
            Dim chk As New ListItem
            chk.Text = "All Users"
            chk.Value = "ALL"
            ' "All Users" starts checked, so a new portal saved without changes gets the role
            ' string "ALL;".
            chk.Selected = True
            Me.pViewRoles.Items.Add(chk)

            While Not objread4 Is Nothing AndAlso objread4.Read
                chk = New ListItem
                chk.Text = CStr(objread4.Item("RoleName"))
                chk.Value = objread4.Item("RoleCode").ToString()
                Me.pViewRoles.Items.Add(chk)
            End While
            If Not objread4 Is Nothing Then objread4.Close()

            ' Unlike edit mode, the drop-downs are scoped by this module's PortalID and start with
            ' -1 as the selected ID.
            objControlUtils.FaceDropdown(ddFace, -1, portalModule.PortalID, "None defined", "Default template")
            objControlUtils.FaceGroupDropdown(Me.ddGroup, -1, portalModule.PortalID, "Default Face Group", "Default Face Group", "", "")
            objControlUtils.SkinDropdown(Me.ddSkin, -1, portalModule.PortalID, "None defined", "Follow Face Setting")
            pAlias.Text = ""
            ' A fresh GUID is generated for each add session and sent to AddPortal on save.
            ptGUID.Text = Guid.NewGuid.ToString
            pIsFacable.Checked = True
            pAutoLogin.Checked = True
            pIsSkinable.Checked = True
            pName.Text = ""
            ' Release starts at "0", so a new portal is listed as OFF until its release is
            ' flipped.
            pRelease.Text = "0"
            pURL.Text = ""
            pShort.Text = ""
            pDefault.Checked = False
            pDesc.Text = ""
            pTerms.Text = ""

            LoadData()
        Catch ex As Exception
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the release state of the selected portal, then hides the pane and rebuilds the list
    ''' so its ON/OFF tag follows the change.
    ''' </summary>
    Private Sub PortalReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PortalReleaseBtn.Click
        If Not Me.PortalList.SelectedItem Is Nothing Then
            ' The flip happens in the Hub; this page only sends the selected IDPortal.
            objHub.Portal.FlipPortalRelease(CInt(PortalList.SelectedValue))
            theMessage.MessageType = TypMessages.MessageOK
            theMessage.TextMessage = "The portal was updated."

            theMessage2.MessageType = TypMessages.MessageOK
            theMessage2.TextMessage = "The portal was updated."
        Else
            theMessage.MessageType = TypMessages.MessageWarning
            theMessage.TextMessage = "Please select a portal to update."
            theMessage2.MessageType = TypMessages.MessageWarning
            theMessage2.TextMessage = "Please select a portal to update."

        End If
        Me.EditPortalPane.Visible = False
        LoadData()

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Deletes the selected portal after the client-side confirm added in Page_Load, then hides the
    ''' pane and reloads the list.
    ''' </summary>
    Private Sub PortalDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PortalDeleteBtn.Click
        If Not Me.PortalList.SelectedItem Is Nothing Then
            ' The list value is the IDPortal written by LoadData, so the "No Portals" placeholder
            ' would send -1.
            objHub.Portal.DeletePortal(CInt(PortalList.SelectedValue))
            theMessage.MessageType = TypMessages.MessageOK
            theMessage.TextMessage = "The portal was deleted."

            theMessage2.MessageType = TypMessages.MessageOK
            theMessage2.TextMessage = "The portal was deleted."
        Else
            theMessage.MessageType = TypMessages.MessageWarning
            theMessage.TextMessage = "Please select a portal to delete."
            theMessage2.MessageType = TypMessages.MessageWarning
            theMessage2.TextMessage = "Please select a portal to delete."

        End If
        Me.EditPortalPane.Visible = False
        LoadData()

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub


End Class
End Namespace
