' An ASP.NET user control for editing jump pages, shown in two views. A portal-filtered list box
' lets an editor add, edit, delete or switch the release of a jump page, and a sortable, paged
' grid shows the same pages. Page_Init obtains three shared helpers (dropdowns, utilities and a
' data hub), and all database access goes through the hub's JumpPages and User members.
' GetProperty fills the portal dropdowns and the jPageList list box, while syncEnums rebinds
' EnumGrid for the portal picked in PortalList. Most handlers end with SetReturn, which runs
' GetProperty again with the ID kept in the curjPageID label. State that must survive postbacks is
' kept in labels (curjPageID, mgPortalID, curSort), because the instance fields are created again
' on each request.
Imports System.Web.mail
Imports System.Web.Mail.SmtpMail
Imports System.Web.Mail.MailFormat
Imports System.Web.Mail.MailPriority
Imports System.Web.Mail.MailAttachment
Imports System.Web.UI.WebControls
Imports System.Web.UI.HTMLControls
Imports System.Data.SqlClient
Imports System.Web
Imports beldaVan
Imports beldaVan.Utils
Imports beldaVan.ExceptionManagement
Imports beldaVan.Data
Imports beldaVan.Control
Imports beldaVan.Core.Support
Imports Infragistics.WebUI
Imports Infragistics.WebUI.WebDataInput
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.UltraWebChart
Imports Infragistics.WebUI.Shared
Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.WebSchedule
Imports beldaVan.Support
Imports BrivaVan.Communication
Imports BrivaVan.Components
Imports BrivaVan.Data


Namespace BrivaVan.EditMods

''' <summary>
''' An edit module built on PortalModuleControl; ModuleConfiguration, PortalID, CurrentUser,
''' ReadObject and SetObject used below come from that base.
''' </summary>
Public Class EditJumpPages
    Inherits PortalModuleControl

    Dim syncList As Boolean
    ''' <summary>
    ''' Row count from the most recent syncEnums, used only to choose between the singular and
    ''' plural wording of RecordCount.
    ''' </summary>
    Dim ResultCount As Integer
    Private Const TypeItem As Integer = 1
    ''' <summary>
    ''' Stays 0 and is passed to GetProperty when the module is not single-item; curjPageID then
    ''' becomes "0", which is numeric, so the list of jump pages still loads.
    ''' </summary>
    Dim itemId As Integer = 0
    ''' <summary>
    ''' Maps each JumpKey to the first grid row bound with that key, for duplicate-key highlighting
    ''' in EnumGrid_ItemDataBound.
    ''' </summary>
    Dim UniqueVal As New KeyedList

#Region "Declares"
    Dim objUtils As PriteLix.Support.DBConvertNulls
    ''' <summary>
    ''' These three helpers are filled in Page_Init and used by every handler, so Page_Init must run
    ''' before anything else touches them.
    ''' </summary>
    Dim objControlUtils As Support.DropDowns
    Dim objPageUtils As Support.Utilities
    Dim objHub As BrivaVan.Data.Hub
#End Region

    Private Sub Page_Init(sender As Object, e As EventArgs) Handles MyBase.Init

        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' When ReadObject reports False, a new DropDowns is built from the connection string in
        ' Context.Items and stored with SetObject, whose result becomes the field; otherwise
        ' ReadObject is what fills the field.
        If Not ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) Then
            objControlUtils = SetObject("System.Dropdowns", New Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Request), 0)
        End If

        ' The same lookup-or-create step for the Utilities helper, which also needs Application
        ' and Server.
        If Not ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
            objPageUtils = SetObject("System.Utilities", New Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server), 0)
        End If

        ' The data hub is created the same way and gives access to JumpPages and User data.
        If Not ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
            objHub = SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0)
        End If
    End Sub


    ''' <summary>
    ''' Looks up each edit-form control inside tabList by ID and stores it in the matching field, so
    ''' the handlers can use jpTitle, jpKey and the others directly. A missing ID leaves that field
    ''' Nothing.
    ''' </summary>
    Private Sub SetListTab()

        objPageUtils.SetInfragistics(tabList, "")
        mgPortalID = CType(tabList.FindControl("mgPortalID"), Label)
        jpTitle = CType(tabList.FindControl("jpTitle"), TextBox)
        jpViewRoles = CType(tabList.FindControl("jpViewRoles"), CheckBoxList)
        jpRelease = CType(tabList.FindControl("jpRelease"), DropDownList)
        jpKey = CType(tabList.FindControl("jpKey"), TextBox)
        jpPwd = CType(tabList.FindControl("jpPwd"), TextBox)
        jpDescription = CType(tabList.FindControl("jpDescription"), TextBox)
        jpAppendVars = CType(tabList.FindControl("jpAppendVars"), TextBox)
        jpPageType = CType(tabList.FindControl("jpPageType"), beldaVan.Support.PageControl)
        jpSelectType = CType(tabList.FindControl("jpSelectType"), beldaVan.Support.SectionControl)

    End Sub


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds a browser confirm, so the delete postback happens only when the user accepts.
        jPageDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        ' Runs during Load, which comes before postback event handlers in the page life cycle, so
        ' the form fields are set before any click handler reads them.
        SetListTab()

        ' Registers the help-launch script once per page key, and only when ReturnHelpEditLink
        ' returns True for the help image.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            If Not (Page.IsStartupScriptRegistered("launchEditHelp")) Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If
        End If

        If Not (Page.IsPostBack) Then
            If Not (Request("Mid") Is Nothing) Then
                ' Integer.Parse rejects a non-numeric Mid, so only a number reaches the label.
                curModuleID.Text = Integer.Parse(Request("Mid"))
            End If

            ' A single-item module loads its configured ItemID; otherwise the 0 held in itemId is
            ' used.
            If Not (ModuleConfiguration Is Nothing) AndAlso ModuleConfiguration.SingleItem Then
                GetProperty(ModuleConfiguration.ItemID)
            Else
                GetProperty(itemId)
            End If
        End If

        ' The grid is rebound on every request, postbacks included. Handlers that change data call
        ' syncEnums again after they save.
        syncEnums()

    End Sub

    ''' <summary>
    ''' Reloads the dropdowns and the list box by passing the ID in curjPageID to GetProperty.
    ''' aSection is not forwarded, so GetProperty takes its section-0 branch on every call from
    ''' here.
    ''' </summary>
    Private Sub SetReturn(Optional ByVal aSection As Integer = 0)

        GetProperty(CType(curjPageID.Text, Integer))
    End Sub

    ''' <summary>
    ''' Only section 0 stores theID in curjPageID and shows tbljPage; other section values leave
    ''' both as they are.
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)

        Select Case aSection
            Case 0
                curjPageID.Text = theID
                tbljPage.Visible = True
            Case Else
                'do nothing
        End Select

        ' Fills PortalList, keeping the current selection or falling back to the module's
        ' PortalID. The final argument is the Common.PortalID context item, or -1 when ReturnInt
        ' cannot read it.
        objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, MyBase.PortalID), "No Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
        ' enumList is filled the same way, so both dropdowns offer the same portals; enumList only
        ' decides the portal column text in the grid.
        objControlUtils.PortalDropdown(enumList, ReturnInt(enumList.SelectedValue, MyBase.PortalID), "No Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))

        If Not Page.IsPostBack Then
            syncList = True
        End If

        ' Picks the first entry when nothing is selected, so the later Integer parses of
        ' PortalList.SelectedValue have a value.
        If PortalList.SelectedItem Is Nothing Then
            PortalList.Items(0).Selected = True
        End If

        If enumList.SelectedItem Is Nothing Then
            enumList.Items(0).Selected = True
        End If

        ' A portal fixed by the request context (anything but -1) locks the portal choice, and
        ' enumList follows PortalList's enabled state.
        If ReturnInt(Context.Items("Common.PortalID"), -1) <> -1 Then
            PortalList.Enabled = False
        Else
            PortalList.Enabled = True
        End If
        enumList.Enabled = PortalList.Enabled

        ' The list box is rebuilt from empty on every call, so entries never pile up across
        ' postbacks.
        curMainGroupNumber.Text = ""
        jPageList.Items.Clear()
        ' A numeric curjPageID, including "0", loads the list. Non-numeric, non-blank text adds an
        ' error entry instead. Blank text hides the table.
        If IsNumeric(curjPageID.Text) Then
            Dim dr As SqlDataReader = objHub.JumpPages.GetJumpPagesSR(CType(PortalList.SelectedValue, Integer), True)

            If Not dr Is Nothing AndAlso dr.HasRows Then
                Do While dr.Read
                    ' Release 0 gives "(OFF)", 1 gives "(INT)" and anything else "(EXT)". When
                    ' portal -1 is selected no origin tag is added. For example, a row with
                    ' Release 1 and PortalID -1 shown under portal 3 reads "(INT) [G]Home" for
                    ' title Home. The item value is IDJumpPages, which the buttons parse.
                    If CType(PortalList.SelectedValue, Integer) = -1 Then
                        ' Local portal --
                        Select Case dr("Release")
                            Case 0
                                jPageList.Items.Add(New ListItem("(OFF) " & dr("Title"), CType(dr("IDJumpPages"), String)))
                            Case 1
                                jPageList.Items.Add(New ListItem("(INT) " & dr("Title"), CType(dr("IDJumpPages"), String)))
                            Case Else
                                jPageList.Items.Add(New ListItem("(EXT) " & dr("Title"), CType(dr("IDJumpPages"), String)))
                        End Select
                    Else
                        ' Under a specific portal, rows owned by portal -1 are tagged [G] and all
                        ' other rows [L].
                        If dr("PortalID") = -1 Then
                            ' Global master portal --
                            Select Case dr("Release")
                                Case 0
                                    jPageList.Items.Add(New ListItem("(OFF) [G]" & dr("Title"), CType(dr("IDJumpPages"), String)))
                                Case 1
                                    jPageList.Items.Add(New ListItem("(INT) [G]" & dr("Title"), CType(dr("IDJumpPages"), String)))
                                Case Else
                                    jPageList.Items.Add(New ListItem("(EXT) [G]" & dr("Title"), CType(dr("IDJumpPages"), String)))
                            End Select
                        Else
                            ' Linked portal --
                            Select Case dr("Release")
                                Case 0
                                    jPageList.Items.Add(New ListItem("(OFF) [L]" & dr("Title"), CType(dr("IDJumpPages"), String)))
                                Case 1
                                    jPageList.Items.Add(New ListItem("(INT) [L]" & dr("Title"), CType(dr("IDJumpPages"), String)))
                                Case Else
                                    jPageList.Items.Add(New ListItem("(EXT) [L]" & dr("Title"), CType(dr("IDJumpPages"), String)))
                            End Select
                        End If
                    End If
                Loop
            Else
                ' The placeholder's value equals its text, so it fails IsNumeric and the edit,
                ' delete and release buttons treat it as no selection.
                jPageList.Items.Add("No jump pages")
            End If
            ' The reader is closed whether or not it returned rows.
            If Not dr Is Nothing Then
                dr.Close()
            End If
        ElseIf curjPageID.Text <> "" Then
            jPageList.Items.Add("Error reading jump pages")
        Else
            tbljPage.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Hides the edit pane without saving anything and reloads the list with the unchanged
    ''' curjPageID.
    ''' </summary>
    Private Sub canceljPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles canceljPage.Click
        EditjPagePane.Visible = False

        theMessage.MessageType = TypMessages.Notification
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Notification
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn()

    End Sub

    Private Sub jPageAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles jPageAddBtn.Click

        ' "0" in curjPageID marks a new page; updatejPage_Click inserts when it finds "0" or
        ' blank.
        curjPageID.Text = "0"

        theMessage.MessageType = TypMessages.Recommendation
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Recommendation
        theMessage2.TextMessage = "Add-mode enabled"

        ' The portal picked in the list becomes the owner of the new page. It is used for the
        ' key-conflict check and is stored on save.
        mgPortalID.Text = CType(PortalList.SelectedValue, Integer)

        EditjPagePane.Visible = True


        jpTitle.Text = ""

        Dim dr As SqlDataReader
        ' Roles come from the selected portal. "All Users" with value "ALL" is added first and
        ' ticked, so a new page starts open to everyone.
        dr = objHub.User.GetRolesSR(CType(PortalList.SelectedValue, Integer))
        jpViewRoles.Items.Clear()
        Dim entryCodeItemAll As ListItem
        entryCodeItemAll = New ListItem
        entryCodeItemAll.Text = "All Users"
        entryCodeItemAll.Value = "ALL"
        entryCodeItemAll.Selected = True
        jpViewRoles.Items.Add(entryCodeItemAll)
        ' Each role becomes a checkbox with RoleName as text and RoleCode as value; these values
        ' make up the saved roles string.
        Do While dr.Read
            Dim entryCodeItem As ListItem
            entryCodeItem = New ListItem
            entryCodeItem.Text = CStr(dr("RoleName"))
            entryCodeItem.Value = CStr(dr("RoleCode").ToString)
            jpViewRoles.Items.Add(entryCodeItem)
        Loop
        If Not dr Is Nothing Then
            dr.Close()
        End If

        ' Resets the page selector to no URL, tab 0, this module's portal and Internal 1, and then
        ' calls SetState after the properties are set.
        jpPageType.URL = ""
        jpPageType.TabID = 0
        jpPageType.PortalID = MyBase.PortalID()
        jpPageType.Internal = 1
        jpPageType.ElementsID = 0
        jpPageType.SetState()

        ' The section selector is reset before being set up for this module's portal with no
        ' section chosen.
        jpSelectType.ResetSelector()
        jpSelectType.UnKnownTitle = "Not Specified"
        jpSelectType.Connection = CType(Context.Items("connectionString"), String)
        jpSelectType.PortalID = MyBase.PortalID()
        jpSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
        jpSelectType.SectionID = 0
        jpSelectType.SectionType = 0
        ' The release dropdown starts at value 0.
        Support.DropDowns.ReleaseDropdown(jpRelease, 0, False, "Internal Only", "")


        jpKey.Text = ""
        jpPwd.Text = ""
        jpDescription.Text = ""
        jpAppendVars.Text = ""

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' Deletes the page selected in the list box. Placeholder entries fail IsNumeric and produce
    ''' the "select first" message instead.
    ''' </summary>
    Private Sub jPageDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles jPageDeleteBtn.Click

        If Not jPageList.SelectedItem Is Nothing AndAlso IsNumeric(jPageList.SelectedValue) Then

            objHub.JumpPages.DeleteJumpPages(CType(jPageList.SelectedValue, Integer))
            theMessage.MessageType = TypMessages.Notification
            theMessage.TextMessage = "jump page deleted"
            theMessage2.MessageType = TypMessages.Notification
            theMessage2.TextMessage = "jump page deleted"

            ' Rebinds the grid so the deleted row disappears there too; SetReturn below rebuilds
            ' the list box.
            syncEnums()

        Else

            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "Please select a jump page to delete first"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "Please select a jump page to delete first"
            EditjPagePane.Visible = False

        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        ' Reloads the list box whether the delete ran or not.
        SetReturn()


    End Sub

    ''' <summary>
    ''' Loads one stored jump page into the edit form and opens the pane; the reader must return a
    ''' row, or a failure message is shown.
    ''' </summary>
    Private Sub jPageEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles jPageEditBtn.Click

        If Not jPageList.SelectedItem Is Nothing AndAlso IsNumeric(jPageList.SelectedValue) Then

            Dim dr As SqlDataReader = objHub.JumpPages.GetSingleJumpPages(CType(jPageList.SelectedValue, Integer))


            If Not dr Is Nothing AndAlso dr.Read Then

                ' Storing the page's ID here makes the next save take the update branch instead of
                ' inserting.
                curjPageID.Text = CType(dr("IDJumpPages"), String)
                ' The page's own owning portal, not the dropdown selection, is kept for the
                ' conflict check and the save.
                mgPortalID.Text = CType(dr("PortalID"), String)
                jpTitle.Text = CType(dr("Title"), String)

                ' Roles are read for the page's own portal, so the checkboxes match the portal
                ' that owns the page.
                Dim drRole As SqlDataReader = CType(objHub.User.GetRolesSR(CType(dr("PortalID"), Integer)), SqlDataReader)
                jpViewRoles.Items.Clear()
                Dim entryCodeItemAll As ListItem
                entryCodeItemAll = New ListItem
                entryCodeItemAll.Text = "All Users"
                entryCodeItemAll.Value = "ALL"

                ' Any occurrence of the text ALL ticks "All Users". The other roles use the
                ' whole-entry test below instead.
                If CType(dr("AuthorizedRoles"), String).LastIndexOf("ALL") > -1 Then
                    entryCodeItemAll.Selected = True
                End If

                jpViewRoles.Items.Add(entryCodeItemAll)
                Do While drRole.Read
                    Dim entryCodeItem As ListItem
                    entryCodeItem = New ListItem
                    entryCodeItem.Text = CStr(drRole("RoleName"))
                    entryCodeItem.Value = CStr(drRole("RoleCode").ToString)
                    jpViewRoles.Items.Add(entryCodeItem)

                    ' A role is ticked when its code appears as a whole entry in the stored
                    ' AuthorizedRoles text. The save step writes that text as each selected value
                    ' followed by ";", for example "ALL;ADM;".
                    If (";" & CType(dr("AuthorizedRoles"), String) & ";").IndexOf(";" & entryCodeItem.Value & ";") > -1 Then
                        entryCodeItem.Selected = True
                    End If

                Loop
                If Not drRole Is Nothing Then
                    drRole.Close()
                End If

                ' Selects the stored release value in the release dropdown.
                Support.DropDowns.ReleaseDropdown(jpRelease, CType(dr("Release"), Integer), False, "Internal Only", "")

                jpKey.Text = CType(dr("JumpKey"), String)
                jpPwd.Text = CType(dr("JumpPass"), String)
                jpDescription.Text = CType(dr("Description"), String)
                jpAppendVars.Text = CType(dr("AppendVars"), String)

                ' jPortalID is the destination portal of the target page, kept apart from the
                ' owning PortalID used elsewhere in this method.
                jpPageType.URL = CType(dr("URL"), String)
                jpPageType.TabID = CType(dr("TabID"), Integer)
                jpPageType.PortalID = CType(dr("jPortalID"), Integer)
                jpPageType.Internal = CType(dr("Internal"), Integer)
                jpPageType.ElementsID = CType(dr("ElementsID"), Integer)
                jpPageType.SetState()

                jpSelectType.ResetSelector()
                jpSelectType.UnKnownTitle = "Not Specified"
                jpSelectType.Connection = CType(Context.Items("connectionString"), String)
                jpSelectType.PortalID = CType(dr("PortalID"), Integer)
                jpSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                ' The section selector gets the stored jumpItemID and jumpType, and the save
                ' passes them back as SectionID and SectionType.
                jpSelectType.SectionID = CType(dr("jumpItemID"), Integer)
                jpSelectType.SectionType = CType(dr("jumpType"), Integer)

                EditjPagePane.Visible = True
                theMessage.MessageType = TypMessages.Recommendation
                theMessage.TextMessage = "jump page edit-mode enabled."
                theMessage2.MessageType = TypMessages.Recommendation
                theMessage2.TextMessage = "jump page edit-mode enabled."
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Error reading the jump page."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Error reading the jump page."
                EditjPagePane.Visible = False
            End If

            ' The single-row reader is closed on both the found and not-found paths.
            If Not dr Is Nothing Then
                dr.Close()
            End If

        Else

            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "Please select a jump page to edit first"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "Please select a jump page to edit first"
            EditjPagePane.Visible = False

        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn()

    End Sub

    ''' <summary>
    ''' Checks run in order: key not blank, title not blank, no key conflict in the owning portal;
    ''' only then does it insert or update.
    ''' </summary>
    Private Sub updatejPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatejPage.Click

        If curjPageID.Text = "" Then
            ' A blank ID becomes "0", so the Integer conversions below succeed and the insert
            ' branch is taken.
            curjPageID.Text = "0"
        End If

        If jpKey.Text.Length = 0 Then

            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The <b>key</b> can not be blank."
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "The <b>key</b> can not be blank."
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        ElseIf jpTitle.Text.Length = 0 Then

            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The <b>title</b> can not be blank."
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "The <b>title</b> can not be blank."
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        ElseIf objHub.JumpPages.GetJumpPageMatches(CType(curjPageID.Text, Integer), jpKey.Text, CType(mgPortalID.Text, Integer)) Then

            ' GetJumpPageMatches returned True, so every page in the owning portal with exactly
            ' the entered key is listed. Entering "promo" when pages A and B use it builds "promo
            ' = A<br>promo = B<br>".
            Dim dr As SqlDataReader = objHub.JumpPages.GetJumpPagesSR(CType(mgPortalID.Text, Integer), True)
            Dim isConflict As String = ""
            Do While dr.Read
                If dr("JumpKey") = jpKey.Text Then
                    isConflict = isConflict & dr("JumpKey") & " = " & dr("Title") & "<br>"
                End If
            Loop
            dr.Close()

            If isConflict.Length <> 0 Then
                ' Cuts the trailing four characters "<br>", so the example above ends with "promo
                ' = B".
                isConflict = Left(isConflict, isConflict.Length - 4)
            End If

            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "There is a conflict that exists with the <b>Key</b> values.  Please choose another key as the key is used to direct the customer to the right destination.  Current keys are as follows:<br>" + isConflict
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "There is a conflict that exists with the <b>Key</b> values.  Please choose another key as the key is used to direct the customer to the right destination.  Current keys are as follows:<br>" + isConflict
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        Else

            ' With nothing ticked the roles string stays empty, and the grid shows such a page as
            ' not secured.
            Dim strRoles As String = ""
            Dim itmList As ListItem
            For Each itmList In jpViewRoles.Items
                If itmList.Selected() Then
                    strRoles = strRoles + itmList.Value + ";"
                End If
            Next

            If curjPageID.Text = "" Or curjPageID.Text = "0" Then 'current new item.

                ' AddJumpPages returns the new ID, which goes into curjPageID, so SetReturn
                ' reloads with it. Internal becomes Boolean through IIf: 0 gives False, any other
                ' value True.
                curjPageID.Text = CType(objHub.JumpPages.AddJumpPages(MyBase.CurrentUser.UserID, Now(), jpTitle.Text, jpKey.Text, jpPwd.Text, jpDescription.Text, jpPageType.URL, IIf(jpPageType.Internal = 0, False, True), jpPageType.TabID, jpPageType.ElementsID, jpPageType.PortalID, jpAppendVars.Text, jpSelectType.SectionType, jpSelectType.SectionID, CType(mgPortalID.Text, Integer), CType(jpRelease.SelectedValue, Integer), strRoles), String)
            Else

                ' The update sends the same values as the insert, plus the existing ID as the
                ' first argument.
                objHub.JumpPages.UpdateJumpPages(CType(curjPageID.Text, Integer), MyBase.CurrentUser.UserID, Now(), jpTitle.Text, jpKey.Text, jpPwd.Text, jpDescription.Text, jpPageType.URL, IIf(jpPageType.Internal = 0, False, True), jpPageType.TabID, jpPageType.ElementsID, jpPageType.PortalID, jpAppendVars.Text, jpSelectType.SectionType, jpSelectType.SectionID, CType(mgPortalID.Text, Integer), CType(jpRelease.SelectedValue, Integer), strRoles)

            End If

            ' The grid is rebound with the saved row before the pane is hidden and the list
            ' reloaded.
            syncEnums()

            EditjPagePane.Visible = False

            theMessage.MessageType = TypMessages.Notification
            theMessage.TextMessage = "The jump page was updated"
            theMessage2.MessageType = TypMessages.Notification
            theMessage2.TextMessage = "The jump page was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn()

        End If

    End Sub

    Private Sub jPageReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles jPageReleaseBtn.Click

        If Not jPageList.SelectedItem Is Nothing AndAlso IsNumeric(jPageList.SelectedValue) Then

            ' FlipJumpPagesRelease returning False is reported as a disabled master. Only a
            ' success rebinds the grid.
            If objHub.JumpPages.FlipJumpPagesRelease(CType(jPageList.SelectedValue, Integer)) Then

                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "The jump page was updated"
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "The jump page was updated"
                syncEnums()
            Else
                theMessage.MessageType = TypMessages.Notification
                theMessage.TextMessage = "The jump page can not be updated if master is disabled."
                theMessage2.MessageType = TypMessages.Notification
                theMessage2.TextMessage = "The jump page can not be updated if master is disabled."
            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        Else

            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "Please select a jump page to enable/disable"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "Please select a jump page to enable/disable"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End If
        SetReturn()

    End Sub

    ''' <summary>
    ''' The grid needs no extra rebind here, because Page_Load already ran syncEnums after the new
    ''' selection was posted. This handler hides the pane and rebuilds the list for that portal.
    ''' </summary>
    Private Sub PortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged

        theMessage.MessageType = TypMessages.Recommendation
        theMessage.TextMessage = "The portal has been changed."
        theMessage2.MessageType = TypMessages.Recommendation
        theMessage2.TextMessage = "The portal has been changed."
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        EditjPagePane.Visible = False
        SetReturn()

    End Sub

    ''' <summary>
    ''' Rebinding is enough: grid rows still come from PortalList, and enumList only changes the
    ''' portal column text in ItemDataBound.
    ''' </summary>
    Private Sub enumList_SelectedIndexChanged(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles enumList.SelectedIndexChanged

        syncEnums()

    End Sub

    Private Sub syncEnums()

        ' This method handles databinding the enumeration list

        Dim enums As DataSet
        Dim dv As DataView
        Dim count As Integer

        ' Grid rows come from the PortalList selection; the dataset's first table is used.
        enums = objHub.JumpPages.GetJumpPagesDS(CType(PortalList.SelectedValue, Integer), False)

        dv = New DataView(enums.Tables(0))
        ' curSort keeps the last sort expression across postbacks. An empty expression leaves rows
        ' in table order.
        dv.Sort = curSort.Text
        EnumGrid.DataSource = dv

        count = dv.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True
        Me.ResultCount = count

        If (Me.ResultCount > 0) Then

            ' One row gives "1 jump page found"; any other positive count uses the plural.
            If (ResultCount = 1) Then
                RecordCount.Text = CStr(count) + " jump page found"
            Else
                RecordCount.Text = CStr(count) + " jump pages found"
            End If

            lblNoRecords_1.Visible = False
            lblNoRecords_2.Visible = False
            EnumGrid.Visible = True

        Else
            ' With no rows the count labels and grid are hidden, and the two no-records controls
            ' are shown instead.
            lblPageCount.Visible = False
            RecordCount.Visible = False
            lblNoRecords_1.Visible = True
            lblNoRecords_2.Visible = True
            EnumGrid.Visible = False
        End If

        ' Refills the per-page dropdown, keeping its current selection (0 when unreadable).
        Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

        ' The first request always shows 10 rows starting on page 0.
        If Not (Page.IsPostBack) Then

            Me.EnumGrid.PageSize = 10
            Me.EnumGrid.CurrentPageIndex = 0

        Else

            If (IsNumeric(ps.SelectedValue)) Then

                ' On postbacks the selected value is multiplied by 10; selecting 3 gives 30 rows
                ' per page. A non-numeric selection falls back to 10.
                Me.EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
            Else
                Me.EnumGrid.PageSize = 10
            End If

        End If

        UniqueVal = New KeyedList
        ' Binding fires EnumGrid_ItemDataBound for each row, which fills the per-row controls.
        EnumGrid.DataBind()

        ' First and Prev show only away from page 0, and Next and Last only before the final page.
        ' On page 1 of 3, First, Prev, Next and Last are all shown.
        If (EnumGrid.CurrentPageIndex <> 0) Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If

        If (EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1)) Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If


        ' Displays the page number counted from 1, for example "Page 2 of 5 - " when
        ' CurrentPageIndex is 1.
        lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True

    End Sub

    ''' <summary>
    ''' Reads CommandArgument late-bound from the clicked button. "next" and "prev" stay within 0
    ''' and PageCount-1, "last" jumps to the final page, and any other value, such as "first",
    ''' returns to page 0.
    ''' </summary>
    Private Sub PagerButtonClick(sender As Object, e As EventArgs) Handles Prevbutton.Click, Nextbutton.Click, _
                   Lastbutton.Click, Firstbutton.Click


        Dim arg As String = CStr(sender.CommandArgument)
        Select Case arg
            Case "next"
                If (EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1)) Then
                    EnumGrid.CurrentPageIndex += 1
                End If

            Case "prev"
                If (EnumGrid.CurrentPageIndex > 0) Then
                    EnumGrid.CurrentPageIndex = (EnumGrid.CurrentPageIndex - 1)
                End If

            Case "last"
                EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)

            Case Else
                EnumGrid.CurrentPageIndex = 0

        End Select
        syncEnums()
    End Sub 'PagerButtonClick

    ''' <summary>
    ''' After a page-size change the grid restarts at page 0, so the old index cannot point past the
    ''' new page count.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click
        EnumGrid.CurrentPageIndex = 0
        SetReturn()
        syncEnums()
    End Sub

    ''' <summary>
    ''' Stores the clicked column's sort expression in curSort, where the label keeps it for
    ''' syncEnums on this and later postbacks.
    ''' </summary>
    Private Sub Sort_Grid(Sender As Object, E As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        ' Set current sort order

        curSort.Text = E.SortExpression
        SetReturn()
        syncEnums()

    End Sub

    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, _
             ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound

        Dim lb As LinkButton
        Dim link As HyperLink
        Dim eSecure As HyperLink
        Dim ePortal As Label
        Dim eStatus As Label
        Dim eTitle As LinkButton
        Dim eKey As Label

        ' Header, footer and pager rows are skipped; only data rows carry the controls looked up
        ' below.
        If (e.Item.ItemType = ListItemType.Item) _
            Or (e.Item.ItemType = ListItemType.AlternatingItem) Then

            eSecure = CType(e.Item.FindControl("eSecure"), HyperLink)
            eStatus = CType(e.Item.FindControl("eStatus"), Label)
            eTitle = CType(e.Item.FindControl("eTitle"), LinkButton)
            eKey = CType(e.Item.FindControl("eKey"), Label)

            link = CType(e.Item.FindControl("eLocation"), HyperLink)
            ePortal = CType(e.Item.FindControl("ePortal"), Label)
            lb = CType(e.Item.FindControl("eDelete"), LinkButton)

            ' A page counts as not secured when its roles text is empty or has ALL as a whole
            ' entry. "ALL;ADM;" becomes ";ALL;ADM;;", which contains ";ALL;", so false. "ADM;"
            ' gives true.
            If DataBinder.Eval(e.Item.DataItem, "AuthorizedRoles") = "" Or (";" & CType(DataBinder.Eval(e.Item.DataItem, "AuthorizedRoles"), String) & ";").IndexOf(";ALL;") > -1 Then
                eSecure.Text = "false"
            Else
                eSecure.Text = "true"
            End If

            ' Uses the same release mapping as the list box: 0 Offline, 1 Internal, anything else
            ' External.
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 0
                    eStatus.Text = "Offline"
                Case 1
                    eStatus.Text = "Internal"
                Case Else
                    eStatus.Text = "External"
            End Select

            ' Highlight the row under the mouse
            e.Item.Attributes.Add("onmouseover", _
             "this.className='SelectColor'")

            ' On mouse-out a row returns to the CSS class of its own kind, plain or alternating,
            ' undoing the hover class set above.
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", _
                "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", _
                "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            ' Rows are compared by JumpKey as they bind. The first row with a key is stored in
            ' UniqueVal; every later row with the same key turns both its own key label and the
            ' stored first row's key label red. syncEnums gives UniqueVal a fresh list before each
            ' bind, so only keys from the current bind are compared.
            If Not (UniqueVal.ContainsKey(CType(DataBinder.Eval(e.Item.DataItem, "JumpKey"), String))) Then
                UniqueVal.Add(CType(DataBinder.Eval(e.Item.DataItem, "JumpKey"), String), e.Item)
            Else
                Dim item As DataGridItem = CType(UniqueVal.Item(CType(DataBinder.Eval(e.Item.DataItem, "JumpKey"), String)), DataGridItem)
                Dim elabel1 As Label = CType(item.FindControl("eKey"), Label)
                elabel1.ForeColor = System.Drawing.Color.Red
                eKey.ForeColor = System.Drawing.Color.Red
            End If

            ' Key and title text are set after the duplicate check; that check only changes the
            ' key label's colour.
            eKey.Text = CType(DataBinder.Eval(e.Item.DataItem, "JumpKey"), String)
            eTitle.Text = CType(DataBinder.Eval(e.Item.DataItem, "Title"), String)
            ' Title_Click and Delete_Click read CommandArgument from the sender, so the row's
            ' IDJumpPages is passed this way.
            eTitle.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDJumpPages"), String)
            ' The Link column points to the page's target, built by BuildLink from the stored
            ' Internal flag, jump type, item, element, tab, URL and owning portal.
            link.NavigateUrl = objPageUtils.BuildLink(DataBinder.Eval(e.Item.DataItem, "Internal"), CType(DataBinder.Eval(e.Item.DataItem, "jumpType"), Integer), CType(DataBinder.Eval(e.Item.DataItem, "jumpItemID"), Integer), CType(DataBinder.Eval(e.Item.DataItem, "ElementsID"), Integer), CType(DataBinder.Eval(e.Item.DataItem, "TabID"), Integer), CType(DataBinder.Eval(e.Item.DataItem, "URL"), String), CType(DataBinder.Eval(e.Item.DataItem, "PortalID"), Integer), "", False)

            link.Text = "Link"
            ' Shows enumList's portal name when the row's owner matches the enumList selection,
            ' and "All Portals" for any other owner.
            If CType(enumList.SelectedValue, Integer) = CType(DataBinder.Eval(e.Item.DataItem, "PortalID"), Integer) Then
                ePortal.Text = enumList.SelectedItem.Text
            Else
                ePortal.Text = "All Portals"
            End If

            lb.Text = "Delete"
            lb.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDJumpPages"), String)
            ' Row deletes ask for the same browser confirmation as the delete button above the
            ' list.
            lb.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        End If

    End Sub 'EnumGrid_ItemDataBound


    ''' <summary>
    ''' Deletes the grid row whose ID arrives in the sender's CommandArgument, read late-bound;
    ''' non-numeric arguments only show a failure message.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim deleteItem As String = CStr(sender.CommandArgument)

        If (IsNumeric(deleteItem)) Then
            objHub.JumpPages.DeleteJumpPages(CType(deleteItem, Integer))

            theMessage.MessageType = TypMessages.Notification
            theMessage.TextMessage = "The jump page was deleted."
            theMessage2.MessageType = TypMessages.Notification
            theMessage2.TextMessage = "The jump page was deleted."
            ' curjPageID is reset to "0" before SetReturn, so the list reloads without pointing at
            ' the deleted page.
            curjPageID.Text = "0"
            SetReturn()
            ' The current page may no longer exist, so paging restarts at 0.
            EnumGrid.CurrentPageIndex = 0
            syncEnums()

        Else
            theMessage.MessageType = TypMessages.Failure
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = TypMessages.Failure
            theMessage2.TextMessage = "Unknown item to delete."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' Stores the clicked row's ID in curjPageID and reloads the list; the edit pane stays closed
    ''' until the edit button is used.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim loadItem As String = CStr(sender.CommandArgument)

        If (IsNumeric(loadItem)) Then
            curjPageID.Text = loadItem
            EditjPagePane.Visible = False
            SetReturn()
        Else
            theMessage.MessageType = TypMessages.Failure
            theMessage.TextMessage = "Unknown item to load."
            theMessage2.MessageType = TypMessages.Failure
            theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

#Region "Web Form Designer Generated Code"

    Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents noPages As Label
    Protected WithEvents lblPageCount As Label
    Protected WithEvents RecordCount As Label
    Protected WithEvents lblNoRecords_1 As Label
    Protected WithEvents lblNoRecords_2 As HyperLink
    Protected WithEvents ps As DropDownList

    Protected WithEvents updatebutton As LinkButton

    Protected WithEvents Firstbutton As LinkButton
    Protected WithEvents Prevbutton As LinkButton
    Protected WithEvents Nextbutton As LinkButton
    Protected WithEvents Lastbutton As LinkButton
    Protected WithEvents PageOptions As HtmlContainerControl
    Protected WithEvents jpSelectType As Support.SectionControl
    Protected WithEvents jpPageType As Support.PageControl
    Protected WithEvents helpImage As HyperLink
    Protected WithEvents theMessage As MessageControl
    Protected WithEvents SystemMSG1 As Panel
    Protected WithEvents curModuleID As Label
    Protected WithEvents titlePortalID As Label
    Protected WithEvents titleRelease As Label
    Protected WithEvents curjPageID As Label
    Protected WithEvents curMainGroupNumber As Label

    Protected WithEvents PortalList As DropDownList
    Protected WithEvents jPageList As ListBox
    Protected WithEvents jPageReleaseBtn As ImageButton
    Protected WithEvents jPageAddBtn As ImageButton
    Protected WithEvents jPageEditBtn As ImageButton
    Protected WithEvents jPageDeleteBtn As ImageButton
    Protected WithEvents jPageGroupBtn As ImageButton
    Protected WithEvents jpTitle As TextBox
    Protected WithEvents mgPortalID As Label
    Protected WithEvents gMasterTypeID As Label
    Protected WithEvents jpViewRoles As CheckBoxList
    Protected WithEvents jpKey As TextBox
    Protected WithEvents jpPwd As TextBox
    Protected WithEvents jpDescription As TextBox
    Protected WithEvents jpAppendVars As TextBox
    Protected WithEvents jpRelease As DropDownList

    Protected WithEvents updatejPage As LinkButton
    Protected WithEvents canceljPage As LinkButton
    Protected WithEvents EditjPagePane As Panel
    Protected WithEvents theMessage2 As MessageControl
    Protected WithEvents SystemMSG2 As Panel

    Protected WithEvents enumList As DropDownList
    Protected WithEvents curSort As Label
    Protected WithEvents EnumGrid As DataGrid

    Protected WithEvents tbljPage As HtmlTable
    Protected WithEvents tblDisplay As HtmlTable

    Private portalModule As beldaVan.PortalModuleControl = Me

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

    End Sub

#End Region


End Class

End Namespace
