Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Data
Imports System.Web.UI.WebControls
Imports System.Security.Cryptography
Imports beldaVan.Support.DropDowns
Imports beldaVan.Control
Imports BrivaVan.Data
Imports beldaVan.Core.Support


Namespace beldaVan.EditMods

    ''' <summary>
    ''' Lists user permissions in a paged grid, previews the one picked in tItemIDs, and edits,
    ''' adds, deletes or flips the release of a permission through objHub.User. Almost every handler
    ''' ends in SetReturn, which calls GetProperty to refill the dropdowns and rebind the grid, so
    ''' the page is redrawn from the current control values after each action.
    ''' </summary>
    Public Class EditPermissions
        Inherits PortalModuleControl

        Dim ResultCount As Integer
        ''' <summary>
        ''' Filled from the "itemid" query value only on the first request; as a plain field it
        ''' starts at zero again on each postback.
        ''' </summary>
        Dim itemId As Integer
        Dim objUtils As PriteLix.Support.DBConvertNulls
        ''' <summary>
        ''' This field and the two below are set in Page_Init, before Page_Load and every event
        ''' handler that uses them run.
        ''' </summary>
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        ''' <summary>
        ''' Alias for this control, used for the object cache calls, module configuration and the
        ''' current user.
        ''' </summary>
        Private portalModule As PortalModuleControl = Me

        Private designerPlaceholderDeclaration As System.Object

#End Region


        ''' <summary>
        ''' Each helper is first looked up under a fixed key with ReadObject; only when that returns
        ''' False is a new one built from the connection string in Context.Items and stored with
        ''' SetObject, whose return value becomes the field.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)

            End If
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
            End If

            ' The hub needs only the connection string, unlike the two helpers above that also
            ' take the request context.
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
            End If

        End Sub

        ''' <summary>
        ''' Shared so the DbCombo control can reach it from the browser; with no instance to read,
        ''' every input comes from args.ServerState, which SetCombos saves. The caller always gets a
        ''' DataSet back, either the query result or one holding a single empty table named "blank".
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> Public Shared Function DbComboMethod2(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            '!!!!!!!!!!!!!!!!!!!!!!!!!!
            '!!When you modify this function, make sure to modify the associated DbComboMethod() /!!
            '!!The reason this odd, dual format is necessary, is because we need to be able to /!!
            '!!return DataTables, not just SQL result-sets, which can be accomplished in Code-Behind /!!
            '!!but has no current way to use Dynamic SQL if you are stuck with a Shared (Static) function /!!
            '!!method. ie: The function must be shared so we can call it from the browser to the server w/AJAX /!!
            Dim itemsDB As New beldaVan.Data.ConfigDB(CType(args.ServerState("Connection"), String))
            Dim SQL As String = ""
            Dim ds As DataSet
            Dim ti As DataSet
            ' SetCombos stores an empty SQLNoQuery when GetAllPermissions fails, so no query is
            ' run and the empty "blank" result is returned.
            If args.ServerState("SQLNoQuery") = "" Then
                ds = New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End If
            'If no text value was sent down, then we are probably initializing the DbCombo Control
            If args.Query.Length = 0 Then
                ' The stored fragments start after the SELECT keyword; with Top = 10 and a
                ' fragment "ID FROM T" the text becomes "SELECT TOP 10 ID FROM T", and with Top =
                ' 0 it becomes "SELECT ID FROM T".
                If args.Top <> 0 Then
                    SQL = "SELECT TOP " & args.Top & " "
                    SQL &= args.ServerState("SQLNoQuery")
                Else
                    SQL = "SELECT "
                    SQL &= args.ServerState("SQLNoQuery")
                End If
            Else
                ' When the user has typed text, the SQLQuery fragment is used instead; it carries
                ' a "<REPLACE>" marker for that text.
                If args.Top <> 0 Then
                    SQL = "SELECT TOP " & args.Top & " "
                    SQL &= args.ServerState("SQLQuery")
                Else
                    SQL = "SELECT "
                    SQL &= args.ServerState("SQLQuery")
                End If
                ' Single quotes are doubled before the typed text goes into the marker, so O'Neil
                ' is inserted as O''Neil inside a SQL string literal.
                SQL = SQL.Replace("<REPLACE>", args.Query.Replace("'", "''"))
            End If
            ti = itemsDB.GetSQLPassThroughDS(SQL, Nothing)
            ' A first table is returned only when it has rows; an empty result falls through to
            ' the "blank" DataSet below.
            If Not IsNothing(ti.Tables(0)) Then
                If Not ti.Tables(0).Rows.Count = 0 Then
                    Return ti
                End If
            End If
            ds = New DataSet()
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Function
        ''' <summary>
        ''' Serves the tUsers combo, whose section data is set in SetCombos; the whole lookup is
        ''' handed to beldaVan.Control.DbCombo.GetSectionData.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Return beldaVan.Control.DbCombo.GetSectionData(args)


        End Function

        ''' <summary>
        ''' Runs after Page_Init has set up the helpers. The permission ID is read only on the first
        ''' request, while SetCombos runs on every request so the combos' server state always
        ''' follows the current dropdown selections.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The onclick returns the confirm result, so choosing Cancel in the browser stops the
            ' delete postback.
            PermDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")


            'Set Page Help
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                ' The key keeps the help script from being registered twice on one page.
                If Not Me.Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Me.Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
                End If
            End If

            'PAGE SETUP
            If Not Page.IsPostBack Then
                If Not Request.Params.Item("itemid") Is Nothing Then _
                       itemId = Request("itemid")
                ' A module set up as SingleItem always shows its configured item and ignores the
                ' query value.
                If Not portalModule.ModuleConfiguration Is Nothing AndAlso portalModule.ModuleConfiguration.SingleItem Then
                    GetProperty(portalModule.ModuleConfiguration.ItemID, 0)
                Else
                    GetProperty(itemId, 0)
                End If

            End If
            SetCombos()
        End Sub

        ''' <summary>
        ''' Rebuilds tItemIDs' server state (connection, portal and the two SQL fragments from
        ''' GetAllPermissions, filtered by item type, chosen user, display mode and portal), points
        ''' it at DbComboMethod2, then sets the column tUsers shows.
        ''' </summary>
        Private Sub SetCombos()
            tItemIDs.ServerDir = Context.Items("System.Address")
            tItemIDs.ClearAllServerState()
            tItemIDs.AddServerState("Connection", Context.Items("connectionString"))
            Dim Portal As Integer = -1


            ' Before PortalList has a selection, the portal from Context.Items is used for both
            ' the server state and the query.
            If Nothing Is PortalList.SelectedItem Then
                tItemIDs.AddServerState("PortalID", Context.Items("Common.PortalID"))
                Portal = Context.Items("Common.PortalID")
            Else
                tItemIDs.AddServerState("PortalID", Integer.Parse(PortalList.SelectedValue))
                Portal = Integer.Parse(PortalList.SelectedValue)
            End If

            Dim sSQL As String = ""
            Dim sSQLnQ As String = ""
            Dim itmcst As Integer

            ' With no display mode selected, 0 is passed as the mode.
            If Nothing Is itemCustomer.SelectedItem Then
                itmcst = 0
            Else
                itmcst = Integer.Parse(itemCustomer.SelectedValue)
            End If

            ' curUsers holds the ID picked in tUsers; an empty or non-numeric value is reset to
            ' "0" so Integer.Parse below cannot fail on it.
            If Not IsNumeric(curUsers.Text) Then
                curUsers.Text = "0"
            End If

            ' On True, the two strings handed to GetAllPermissions are stored as the typed-text
            ' and no-text fragments; on False both are stored empty.
            If objHub.User.GetAllPermissions(SectionTypes.Section(Integer.Parse(itemTypes.SelectedValue), True), Integer.Parse(curUsers.Text), itmcst, Portal, sSQLnQ, sSQL, "") Then
                tItemIDs.AddServerState("SQLQuery", sSQL)
                tItemIDs.AddServerState("SQLNoQuery", sSQLnQ)
            Else
                tItemIDs.AddServerState("SQLQuery", "")
                tItemIDs.AddServerState("SQLNoQuery", "")
            End If


            ' State is saved only after every key is added, so what DbComboMethod2 reads comes
            ' from this pass.
            tItemIDs.SaveServerState()
            ' These strings name the shared function by text, so renaming DbComboMethod2 means
            ' changing them too.
            tItemIDs.ServerMethod = "DbComboMethod2"
            tItemIDs.ServerType = "beldaVan.EditMods.EditPermissions.DbComboMethod2"
            ' Mode 1 shows full names, 0 screen names and any other value e-mails.
            ' EnumGrid_ItemDataBound maps 0, 1 and 2 the same way, but for other values it shows
            ' the full name.
            Select Case Integer.Parse(itemCustomer.SelectedValue)
                Case 1
                    tUsers.SetSectionData(SectionTypes.Section("User", True).Value, "", ReturnInt(Context.Items("Common.PortalID"), -1), "Users.FullName", -1, True, False, 3, "SuggestedFlag")
                Case 0
                    tUsers.SetSectionData(SectionTypes.Section("User", True).Value, "", ReturnInt(Context.Items("Common.PortalID"), -1), "Users.ScreenName", -1, True, False, 3, "SuggestedFlag")
                Case Else
                    tUsers.SetSectionData(SectionTypes.Section("User", True).Value, "", ReturnInt(Context.Items("Common.PortalID"), -1), "Users.Email", -1, True, False, 3, "SuggestedFlag")

            End Select

            tUsers.ServerMethod = "DbComboMethod"
            tUsers.ServerType = "beldaVan.EditMods.EditPermissions.DbComboMethod"


        End Sub

        ''' <summary>
        ''' Common tail of the handlers: reloads the page state for the ID now held in curPermID,
        ''' which every caller leaves as numeric text.
        ''' </summary>
        Private Sub SetReturn(Optional ByVal aSection As Integer = 0)

            GetProperty(CInt(curPermID.Text), 0)

        End Sub

        ''' <summary>
        ''' Stores the ID in curPermID, refills the portal, item type and display mode dropdowns
        ''' while keeping their current selections, then rebuilds the grid through IndexUserList.
        ''' </summary>
        Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)
            curPermID.Text = theID

            ' portalModule.PortalID is given as the fallback when PortalList has no usable
            ' selection.
            objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))

            If Nothing Is itemTypes.SelectedItem Then
                portalModule.SectionTypes.FillSectionTypes(itemTypes, 0, "", "", False)
            Else
                portalModule.SectionTypes.FillSectionTypes(itemTypes, CInt(itemTypes.SelectedValue), "", "", False)
            End If
            If Nothing Is itemCustomer.SelectedItem Then
                beldaVan.Core.Support.DropDowns.FindUserByDropdown(itemCustomer, 0)

            Else
                beldaVan.Core.Support.DropDowns.FindUserByDropdown(itemCustomer, CInt(itemCustomer.SelectedValue))
            End If

            ' The grid is rebuilt only after the dropdowns, since IndexUserList reads PortalList.
            IndexUserList()

            If curPermID.Text = "" Or Not IsNumeric(curPermID.Text) Then
                curPermID.Text = "0"
                SetPermissionPreview(0)
            End If

        End Sub

        ''' <summary>
        ''' Fills the preview labels for one permission. -1 is the "nothing valid selected" value
        ''' and shows "Unknown" and "N/A"; any other ID is looked up. tPermID keeps the ID that the
        ''' delete, edit and release buttons act on.
        ''' </summary>
        Private Sub SetPermissionPreview(ByVal IDUserPermission As Integer)

            If Not IDUserPermission = -1 Then
                Dim perm As SqlClient.SqlDataReader = objHub.User.GetSingleUserPermission(IDUserPermission)
                tPermID.Text = IDUserPermission
                If Not perm Is Nothing AndAlso perm.Read Then
                    ' Type name and item title come from the section type registered for the row's
                    ' ItemType.
                    tPermTitle.Text = portalModule.SectionTypes.Section(Integer.Parse(perm.Item("ItemType")), True).GetSectionTitle(Integer.Parse(perm.Item("ItemID")), "")
                    tPermType.Text = portalModule.SectionTypes.Section(Integer.Parse(perm.Item("ItemType")), True).Title
                    Dim r As Object = perm.Item("Release")
                    ' A Release value of 0 shows "Not Released"; any other value shows "External".
                    If r = 0 Then
                        tPermRelease.Text = "Not Released"
                    Else
                        tPermRelease.Text = "External"
                    End If
                Else
                    tPermTitle.Text = "N/A"
                    tPermType.Text = "N/A"
                    tPermRelease.Text = "N/A"
                End If
                ' The reader is closed whether or not a row was read.
                If Not perm Is Nothing Then perm.Close()
            Else
                tPermID.Text = "Unknown"
                tPermType.Text = "N/A"
                tPermTitle.Text = "N/A"
                tPermRelease.Text = "N/A"
            End If
        End Sub


        ''' <summary>
        ''' Hides the editor, shows the cancel notice in both message areas and redraws the page.
        ''' </summary>
        Private Sub cancelPerm_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles cancelPermission.Click


            EditPermissionPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Clear
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Clear
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn()

        End Sub
        ''' <summary>
        ''' A curPermID of "0" is what makes updatePerm_Click add a new record instead of updating
        ''' one; the editor is reset to blank defaults.
        ''' </summary>
        Private Sub PermAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PermAddBtn.Click
            curPermID.Text = "0"
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "Add-mode enabled"
            EditPermissionPane.Visible = True
            curPermID.Text = "0"
            pSelectType.ResetSelector()
            pSelectType.UnKnownTitle = "Select a type"
            pSelectType.Connection = Context.Items("connectionString")
            pSelectType.PortalID = CInt(PortalList.SelectedValue)
            pSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)

            pSelectType.SectionID = 0
            pSelectType.SectionType = 0

            eUsers.IDUsers = 0

            objControlUtils.ManageDropdown(pManage, 0)
            '
            pBlock.Checked = False
            pRequestCount.Text = "0"
            pAttemptCount.Text = "0"
            ' A new permission starts with one allowed request, while the counters start at zero.
            pNumRequests.Text = "1"
            pMessage.Text = ""

            pNotExpire.Text = "Set Expiration"
            ' A hidden date picker means "no expiration"; updatePerm_Click then saves the 1/1/1970
            ' marker date.
            pExpireDate.Visible = False
            objControlUtils.ReleaseDropdown(pRelease, 0, True, "Internal Only", "")

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn()

        End Sub
        ''' <summary>
        ''' Deletes the permission shown in the preview (tPermID), not the one in the editor, and
        ''' only when that ID is numeric and not "0".
        ''' </summary>
        Private Sub PermDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PermDeleteBtn.Click

            If IsNumeric(tPermID.Text) And Not tPermID.Text = "0" Then


                objHub.User.DeleteUserPermission(tPermID.Text)

                theMessage.MessageType = beldaVan.TypMessages.Clear
                theMessage.TextMessage = "Permission deleted"
                theMessage2.MessageType = beldaVan.TypMessages.Clear
                theMessage2.TextMessage = "Permission deleted"
                ' The editor ID is reset so a later save adds a new record instead of updating the
                ' deleted one.
                curPermID.Text = "0"

            Else

                theMessage.MessageType = beldaVan.TypMessages.Err
                theMessage.TextMessage = "Please select a Permission to delete first"
                theMessage2.MessageType = beldaVan.TypMessages.Err
                theMessage2.TextMessage = "Please select a Permission to delete first"

                EditPermissionPane.Visible = False

            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()

        End Sub
        ''' <summary>
        ''' Loads the previewed permission into the editor. curPermID takes the record's own ID, so
        ''' the next save goes to UpdateUserPermission. The Finally block closes the reader even if
        ''' a field conversion throws.
        ''' </summary>
        Private Sub PermEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PermEditBtn.Click

            If IsNumeric(tPermID.Text) And Not tPermID.Text = "0" Then
                Dim perm As SqlClient.SqlDataReader = objHub.User.GetSingleUserPermission(tPermID.Text)
                Try
                If Not perm Is Nothing AndAlso perm.Read Then


                    curPermID.Text = perm.Item("IDUserPermission")


                    pSelectType.ResetSelector()
                    pSelectType.UnKnownTitle = "Select a type"
                    pSelectType.Connection = Context.Items("connectionString")
                    pSelectType.PortalID = CInt(PortalList.SelectedValue)
                    pSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)

                    pSelectType.SectionID = perm.Item("ItemID")
                    pSelectType.SectionType = perm.Item("ItemType")

                    eUsers.IDUsers = perm.Item("UsersID")

                    objControlUtils.ManageDropdown(pManage, perm.Item("Manage"))

                    pBlock.Checked = perm.Item("Block")
                    pRequestCount.Text = perm.Item("RequestCount")
                    pAttemptCount.Text = perm.Item("AttemptCount")
                    pNumRequests.Text = perm.Item("NumRequests")
                    pMessage.Text = perm.Item("Message")


                    ' An expireDate on 1/1/1970 at any time of day counts as "no expiration"
                    ' (DateDiff by day gives 0), the same date updatePerm_Click writes when the
                    ' picker is hidden.
                    If DateDiff(DateInterval.Day, perm.Item("expireDate"), CDate("1/1/1970")) = 0 Then
                        pExpireDate.Visible = False
                        pNotExpire.Text = "Set Expiration"
                    Else
                        pNotExpire.Text = "Clear Expiration"
                        pExpireDate.Value = perm.Item("expireDate")
                        pExpireDate.Visible = True
                    End If


                    objControlUtils.ReleaseDropdown(pRelease, perm.Item("Release"), True, "Internal Only", "")

                    EditPermissionPane.Visible = True

                    theMessage.MessageType = beldaVan.TypMessages.Info
                    theMessage.TextMessage = "Permission edit-mode enabled."
                    theMessage2.MessageType = beldaVan.TypMessages.Info
                    theMessage2.TextMessage = "Permission edit-mode enabled."

                Else

                    theMessage.MessageType = beldaVan.TypMessages.Failure
                    theMessage.TextMessage = "Error reading the Permission."
                    theMessage2.MessageType = beldaVan.TypMessages.Failure
                    theMessage2.TextMessage = "Error reading the Permission."

                    EditPermissionPane.Visible = False
                End If
                Finally
                If Not perm Is Nothing Then perm.Close()
                End Try
            Else

                theMessage.MessageType = beldaVan.TypMessages.Err
                theMessage.TextMessage = "Please select a Permission to edit first"
                theMessage2.MessageType = beldaVan.TypMessages.Err
                theMessage2.TextMessage = "Please select a Permission to edit first"

                EditPermissionPane.Visible = False

            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()

        End Sub

        ''' <summary>
        ''' Saves the editor. It requires a chosen user, converts the text counters, picks the
        ''' expiry, then updates or adds depending on curPermID, drops the user's cache entry and
        ''' previews the saved record.
        ''' </summary>
        Private Sub updatePerm_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles updatePermission.Click

            Dim ExpireTime As Date

            ' Empty or non-numeric counters become "0" so the CInt calls below do not throw; an
            ' empty request limit is therefore saved as 0, not the add-mode default of 1.
            If Not IsNumeric(pRequestCount.Text) Then pRequestCount.Text = "0"
            If Not IsNumeric(pAttemptCount.Text) Then pAttemptCount.Text = "0"
            If Not IsNumeric(pNumRequests.Text) Then pNumRequests.Text = "0"

            ' Leaving early keeps the editor open with its values and skips SetReturn; the combos
            ' were already rebuilt in Page_Load.
            If eUsers.IDUsers = 0 Then
                theMessage.MessageType = beldaVan.TypMessages.Err
                theMessage.TextMessage = "Select a user first"
                theMessage2.MessageType = beldaVan.TypMessages.Err
                theMessage2.TextMessage = "Select a user first"
                Return
            End If

            If pExpireDate.Visible Then
                ExpireTime = pExpireDate.Value
            Else
                ExpireTime = CDate("1/1/1970")
            End If

            If IsNumeric(curPermID.Text) And Not curPermID.Text = "0" Then

                objHub.User.UpdateUserPermission(CInt(curPermID.Text), portalModule.CurrentUser.UserID, Now, eUsers.IDUsers, pSelectType.SectionType, pSelectType.SectionID, ExpireTime, pMessage.Text, CInt(pRequestCount.Text), CInt(pAttemptCount.Text), CInt(pNumRequests.Text), pBlock.Checked, CInt(pRelease.SelectedValue), CInt(pManage.SelectedValue))

            Else
                ' The ID returned for the new record becomes curPermID, so the preview and
                ' SetReturn below show it.
                curPermID.Text = objHub.User.AddUserPermission(portalModule.CurrentUser.UserID, Now, eUsers.IDUsers, pSelectType.SectionType, pSelectType.SectionID, ExpireTime, pMessage.Text, CInt(pRequestCount.Text), CInt(pAttemptCount.Text), CInt(pNumRequests.Text), pBlock.Checked, CInt(pRelease.SelectedValue), CInt(pManage.SelectedValue))
            End If
            ' Removes any cached entry keyed by the user, e.g. "UserPerm:42" for user 42; any
            ' exception is ignored so the save still reports success.
            Try
                Web.HttpContext.Current.Cache.Remove("UserPerm:" & eUsers.IDUsers)
            Catch ex As Exception

            End Try
            SetPermissionPreview(CInt(curPermID.Text))

            EditPermissionPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Clear
            theMessage.TextMessage = "The Permission was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Clear
            theMessage2.TextMessage = "The Permission was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()

        End Sub
        ''' <summary>
        ''' Flips the release state of the previewed permission; the new state appears once
        ''' SetReturn rebinds the grid.
        ''' </summary>
        Private Sub PermReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PermReleaseBtn.Click

            If IsNumeric(tPermID.Text) And Not tPermID.Text = "0" Then


                objHub.User.FlipUserPermissionRelease(tPermID.Text)

                theMessage.MessageType = beldaVan.TypMessages.Clear
                theMessage.TextMessage = "The Permission was updated"
                theMessage2.MessageType = beldaVan.TypMessages.Clear
                theMessage2.TextMessage = "The Permission was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else

                theMessage.MessageType = beldaVan.TypMessages.Err
                theMessage.TextMessage = "Please select a Permission to enable/disable"
                theMessage2.MessageType = beldaVan.TypMessages.Err
                theMessage2.TextMessage = "Please select a Permission to enable/disable"

            End If
            SetReturn()
        End Sub


        ''' <summary>
        ''' SetReturn rebinds the grid with the newly chosen portal.
        ''' </summary>
        Private Sub StatusPortals_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged

            theMessage.MessageType = beldaVan.TypMessages.Info
            theMessage.TextMessage = "Switched Portals"
            theMessage2.MessageType = beldaVan.TypMessages.Info
            theMessage2.TextMessage = "Switched Portals"

            SetReturn()

        End Sub

        ''' <summary>
        ''' The item list's SQL depends on the item type, so its current choice is reset before the
        ''' redraw.
        ''' </summary>
        Private Sub itemTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itemTypes.SelectedIndexChanged

            tItemIDs.Reset()
            SetReturn()

        End Sub
        ''' <summary>
        ''' The combo value is a permission ID. Any non-numeric value previews as -1. SetCombos runs
        ''' again because Page_Load ran before this change event.
        ''' </summary>
        Private Sub tItemIDs_SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tItemIDs.SelectedItemChanged
            If IsNumeric(tItemIDs.Value) Then
                SetPermissionPreview(CInt(tItemIDs.Value))
            Else
                SetPermissionPreview(-1)
            End If
            SetCombos()
        End Sub
        ''' <summary>
        ''' The chosen user ID goes into curUsers, which SetCombos passes to GetAllPermissions, so
        ''' the item list narrows to that user; its old choice is reset first.
        ''' </summary>
        Private Sub tUsers_SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tUsers.SelectedItemChanged
            tItemIDs.Reset()
            curUsers.Text = tUsers.Value
            SetCombos()
        End Sub

        ''' <summary>
        ''' The sort expression, e.g. "FullName DESC", is kept in curSort and applied to the
        ''' DataView in IndexUserList.
        ''' </summary>
        Public Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs)

            curSort.Text = e.SortExpression
            SetReturn()

        End Sub
        ''' <summary>
        ''' Fills the template labels of data rows only; header, footer and pager rows pass through
        ''' untouched.
        ''' </summary>
        Public Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs)
            If e.Item.ItemType = ListItemType.AlternatingItem Or _
                    e.Item.ItemType = ListItemType.Item Then
                Dim eStatus As Label = e.Item.FindControl("eStatus")

                Dim eFullName As Label = e.Item.FindControl("eFullName")
                Dim eType As Label = e.Item.FindControl("eType")
                Dim eItem As Label = e.Item.FindControl("eItem")
                Dim eRequest As Label = e.Item.FindControl("eRequest")

                Dim eAttempt As Label = e.Item.FindControl("eAttempt")
                Dim eNumRequest As Label = e.Item.FindControl("eNumRequest")

                Dim eBlock As Label = e.Item.FindControl("eBlock")
                Dim eManage As Label = e.Item.FindControl("eManage")
                Dim eExpire As Label = e.Item.FindControl("eExpire")

                If DataBinder.Eval(e.Item.DataItem, "Release") = 0 Then

                    eStatus.Text = "Off"
                Else
                    eStatus.Text = "On"
                End If

                ' Hover swaps in the SelectColor class; leaving restores the row's own class,
                ' which differs for plain and alternating rows.
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")

                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", _
                  "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", _
                  "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If
                Select Case Integer.Parse(itemCustomer.SelectedValue)
                    Case 0
                        eFullName.Text = DataBinder.Eval(e.Item.DataItem, "ScreenName")
                    Case 2
                        eFullName.Text = DataBinder.Eval(e.Item.DataItem, "Email")
                    Case Else
                        eFullName.Text = DataBinder.Eval(e.Item.DataItem, "FullName")
                End Select


                eType.Text = portalModule.SectionTypes.Section(Integer.Parse(DataBinder.Eval(e.Item.DataItem, "ItemType")), True).Title
                eItem.Text = DataBinder.Eval(e.Item.DataItem, "ItemID")
                eItem.ToolTip = portalModule.SectionTypes.Section(Integer.Parse(DataBinder.Eval(e.Item.DataItem, "ItemType")), True).GetSectionTitle(Integer.Parse(DataBinder.Eval(e.Item.DataItem, "ItemID")), "")
                eRequest.Text = DataBinder.Eval(e.Item.DataItem, "RequestCount")

                eAttempt.Text = DataBinder.Eval(e.Item.DataItem, "AttemptCount")
                eNumRequest.Text = DataBinder.Eval(e.Item.DataItem, "NumRequests")
                ' Unlike PermEditBtn_Click, which compares by day, this is an exact comparison, so
                ' only a value of exactly 1/1/1970 shows "N/A".
                If DataBinder.Eval(e.Item.DataItem, "expireDate") = #1/1/1970# Then
                    eExpire.Text = "N/A"
                Else
                    eExpire.Text = DataBinder.Eval(e.Item.DataItem, "expireDate")
                End If
                eBlock.Text = DataBinder.Eval(e.Item.DataItem, "Block")
                eManage.Text = beldaVan.Core.Support.DropDowns.ManagePrint(Integer.Parse(DataBinder.Eval(e.Item.DataItem, "Manage")))


            End If
        End Sub


        Private Sub EnumRoles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnumTypes.SelectedIndexChanged
            IndexUserList()

        End Sub

        ''' <summary>
        ''' Refills the type and page size dropdowns, loads the permissions for the selected type
        ''' and portal, sorts them and binds the grid, then sets the pager controls and record
        ''' count.
        ''' </summary>
        Private Sub IndexUserList()
            If Nothing Is EnumTypes.SelectedItem Then
                SectionTypes.FillSectionTypes(EnumTypes, 0, "", "", False)
            Else
                SectionTypes.FillSectionTypes(EnumTypes, CInt(EnumTypes.SelectedValue), "", "", False)
            End If

            ' The page size list's value is a multiplier of ten: on postbacks a value of 3 gives
            ' 30 rows per page, and an unusable value falls back to 1, which gives 10.
            objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

            Dim ds As DataSet

            If CInt(EnumTypes.SelectedValue) = -1 Then
                ds = objHub.User.GetUserPermissionDS(-1, 0, 0, CInt(PortalList.SelectedValue))
            Else

                ds = objHub.User.GetUserPermissionDS(CInt(EnumTypes.SelectedValue), 0, 0, CInt(PortalList.SelectedValue))
            End If

            Dim dv As DataView = New DataView(ds.Tables(0))
            ' An empty curSort leaves the rows in the order the dataset returned them.
            dv.Sort = curSort.Text
            Try
                If dv.Count > 0 Then

                    EnumGrid.DataSource = dv
                    If dv.Count = 1 Then
                        RecordCount.Text = CStr(dv.Count) & " permission found"
                    Else
                        RecordCount.Text = CStr(dv.Count) & " permissions found"
                    End If
                    ' The first request always starts at page 0 with 10 rows; later requests keep
                    ' the current page index.
                    If Not Page.IsPostBack Then
                        EnumGrid.PageSize = 10
                        EnumGrid.CurrentPageIndex = 0
                    Else
                        EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                    End If


                    EnumGrid.DataBind()

                    ' First and Prev are hidden on the first page and Next and Last on the final
                    ' one; e.g. 25 rows at 10 per page gives PageCount 3, and on index 2 the label
                    ' reads "Page 3 of 3 - ".
                    If EnumGrid.CurrentPageIndex <> 0 Then
                        Firstbutton.Visible = True
                        Prevbutton.Visible = True
                    Else
                        Firstbutton.Visible = False
                        Prevbutton.Visible = False
                    End If

                    If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
                        Nextbutton.Visible = True
                        Lastbutton.Visible = True
                    Else
                        Nextbutton.Visible = False
                        Lastbutton.Visible = False
                    End If
                    lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "
                    PageOptions.Visible = True
                    ps.Visible = True
                    updatebutton.Visible = True

                    EnumGrid.Visible = True

                    RecordCount.Visible = True
                    lblPageCount.Visible = True

                    noPerms.Visible = False
                Else
                    RecordCount.Visible = False
                    PageOptions.Visible = True
                    lblPageCount.Visible = False
                    EnumGrid.Visible = False
                    noPerms.Visible = True
                End If
            Catch ex As Exception
                noPerms.Text = "Error: " & ex.Message
                Err.Clear()
                EnumGrid.Visible = False
                noPerms.Visible = True
                PageOptions.Visible = True


            End Try
        End Sub

        ''' <summary>
        ''' The clicked button's CommandArgument picks the move. Next and Prev stop at the ends,
        ''' Last jumps to the final page, and any other argument goes to page 0. SetReturn then
        ''' rebinds at the new index.
        ''' </summary>
        Public Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Prevbutton.Click, Nextbutton.Click, Firstbutton.Click, Lastbutton.Click
            Dim arg As String

            ' sender is an Object, so CommandArgument is resolved late-bound at run time.
            arg = sender.CommandArgument

            Select Case arg
                Case "next"
                    If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then
                        EnumGrid.CurrentPageIndex += 1
                    End If
                Case "prev"
                    If EnumGrid.CurrentPageIndex > 0 Then
                        EnumGrid.CurrentPageIndex -= 1
                    End If
                Case "last"
                    EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
                Case Else
                    EnumGrid.CurrentPageIndex = 0

            End Select

            SetReturn()

        End Sub

        ''' <summary>
        ''' Returns to the first page before rebinding, since a larger page size can leave fewer
        ''' pages than the current index.
        ''' </summary>
        Public Sub Repage(ByVal sender As System.Object, ByVal e As System.EventArgs)

            EnumGrid.CurrentPageIndex = 0
            SetReturn()

        End Sub


        ''' <summary>
        ''' The button caption records the expiry state: showing the picker defaults it to six
        ''' months from now, and hiding it makes updatePerm_Click save the 1/1/1970 "no expiration"
        ''' date.
        ''' </summary>
        Private Sub pNotExpire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pNotExpire.Click
            If pNotExpire.Text = "Clear Expiration" Then
                pNotExpire.Text = "Set Expiration"
                pExpireDate.Visible = False
            Else
                pNotExpire.Text = "Clear Expiration"

                pExpireDate.Visible = True
                pExpireDate.Value = Now.AddMonths(6)
            End If

        End Sub
    End Class
End Namespace
