Imports beldaVan.Framework
Imports beldaVan.Support

Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports PriteLix.Support

Namespace beldaVan.EditMods

    '''<summary>
    '''Control file for editing global types
    '''</summary>
    Public Class EditGlobalTypes
        Inherits PortalModuleControl

#Region "Properties"
        Const TypeItem As Integer = 1
        Dim itemId As Integer = 0
        Private syncList As Boolean
        ''' <summary>
        ''' This maps aNumber text to the first grid row bound with it, for marking duplicates
        ''' during one data bind.
        ''' </summary>
        Dim UniqueVal As New beldaVan.Core.Support.KeyedList
        Private objUtils As DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' The helpers in Page_Init are read and stored through this control's own module store.
        ''' </summary>
        Private portalModule As PortalModuleControl = Me
#End Region


#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' Each helper is fetched from the module store under its key. If it is not there, it
            ' is created with the connection string from Context.Items and stored under the same
            ' key.
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
            End If

            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
            End If

            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
            End If

        End Sub


        'the following section handles the toggle for the edit pane
        Protected WithEvents mainGlobalList As System.Web.UI.WebControls.ListBox
        Protected WithEvents curmainGlobalID As System.Web.UI.WebControls.Label
        Protected WithEvents updatemainGlobal As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelmainGlobal As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditmainGlobalPane As System.Web.UI.WebControls.Panel
        Protected WithEvents itemGlobalList As System.Web.UI.WebControls.ListBox
        Protected WithEvents mGlobalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents itemGlobalUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents itemGlobalDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents itemGlobalReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents itemGlobalEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents itemGlobalAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents itemGlobalDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents igTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents igPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents igGlobalType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents igAuthorized As System.Web.UI.WebControls.TextBox
        Protected WithEvents igValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents igNumber As System.Web.UI.WebControls.TextBox
        Protected WithEvents igDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents igExtended As System.Web.UI.WebControls.TextBox
        Protected WithEvents igSort As System.Web.UI.WebControls.Label
        Protected WithEvents igRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents igDisplayStats As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateitemGlobal As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelitemGlobal As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EdititemGlobalPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents tblmainGlobal As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblitemGlobal As System.Web.UI.HtmlControls.HtmlTable
#End Region

#Region "Page Events"

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' The confirm result is returned to the click, so choosing Cancel stops the postback
            ' and nothing is deleted.
            mainGlobalDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            itemGlobalDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                ' The key keeps the help script from being registered twice on one page.
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
                End If
            End If

            If Not Page.IsPostBack Then
                ' Mid must parse as an integer when present. Integer.Parse throws otherwise.
                If Not Me.Request.Params("Mid") Is Nothing Then
                    curModuleID.Text = Integer.Parse(Me.Request.Params("Mid"))
                End If
                ' A missing or non-numeric "ig" falls back to LoadData(). A numeric one becomes
                ' the current main type ID.
                If Me.Request("ig") Is Nothing OrElse Not IsNumeric(Me.Request("ig")) Then
                    LoadData()
                Else
                    LoadData(CInt(Me.Request("ig")))
                End If
            End If

            ' The grid is bound here only on the first request. On postbacks it is bound by
            ' enumList changes or sorting.
            If syncList Then
                syncEnums()
            End If
        End Sub

        Private Sub LoadData(Optional ByVal theID As Integer = 0)
            Dim dr As SqlClient.SqlDataReader
            Dim myItem As String

            ' A positive ID is always stored. Otherwise the label is only reset when it does not
            ' hold a number, so LoadData() with no argument keeps the ID currently being edited.
            If theID > 0 Or Not IsNumeric(curmainGlobalID.Text) Then
                curmainGlobalID.Text = theID
            End If

            'populate the portal list
            objControlUtils.PortalDropdown(PortalList, PortalModuleControl.ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", True, -1)

            ' On the first request the grid type list is filled for the context portal, and
            ' syncList makes Page_Load bind the grid once. Postbacks refill it for PortalList and
            ' keep the current selection.
            If Not IsPostBack Then
                objControlUtils.GlobalTypeDropdown(-1, -1, enumList, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "(Global Values)", False, False)
                syncList = True
            Else
                objControlUtils.GlobalTypeDropdown(-1, CInt(enumList.SelectedValue), enumList, CInt(PortalList.SelectedValue), "(Global Values)", False, False)
            End If
            ' This forces a selection so that enumList.SelectedValue is usable in syncEnums. It
            ' needs at least one entry.
            If enumList.SelectedItem Is Nothing Then enumList.Items(0).Selected = True

            'ok if we are setting this to zero, enable the portal list
            If (PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1)) <> -1 Then PortalList.Enabled = False Else Me.PortalList.Enabled = True

            mainGlobalList.Items.Clear()
            ' Portal -1 holds the master types, which can be added or deleted there. Other portals
            ' list the child view, with add and delete hidden.
            If CInt(PortalList.SelectedValue) = -1 Then
                dr = objHub.GlobalType.GetGlobalTypesSR(-1, CInt(PortalList.SelectedValue), False, False)
                mainGlobalAddBtn.Visible = True
                mainGlobalDeleteBtn.Visible = True
            Else
                dr = objHub.GlobalType.GetChildGlobalTypesSR(-1, CInt(PortalList.SelectedValue), False, False)
                mainGlobalAddBtn.Visible = False
                mainGlobalDeleteBtn.Visible = False
            End If
            If Not dr Is Nothing AndAlso dr.HasRows Then
                Do While dr.Read()
                    If CInt(PortalList.SelectedValue) = -1 Then
                        'add the main global types to the global list. this is a bootstrap process
                        If dr("Release") >= 1 Then
                            mainGlobalList.Items.Add(New ListItem("( ON ) " & dr("Title"), dr("IDGlobalTypes")))
                        Else
                            mainGlobalList.Items.Add(New ListItem("(OFF) " & dr("Title"), dr("IDGlobalTypes")))
                        End If
                    Else
                        If dr("MasterRelease") >= 1 Then
                            If dr("Release") >= 1 Then
                                mainGlobalList.Items.Add(New ListItem("( ON ) [A]" & dr("Title"), dr("IDGlobalTypes")))
                            Else
                                mainGlobalList.Items.Add(New ListItem("(OFF) [A]" & dr("Title"), dr("IDGlobalTypes")))
                            End If
                        Else
                            If dr("Release") >= 1 Then
                                mainGlobalList.Items.Add(New ListItem("( ON ) [D]" & dr("Title"), dr("IDGlobalTypes")))
                            Else
                                mainGlobalList.Items.Add(New ListItem("(OFF) [D]" & dr("Title"), dr("IDGlobalTypes")))
                            End If
                        End If
                    End If
                Loop
            Else
                mainGlobalList.Items.Add(New ListItem("No types", "0"))
            End If
            If Not dr Is Nothing Then dr.Close()

            'add the types to enable/disable edit/delete and if its fully selected vs. indented 
            ' = default global types
            '01 = master enabled and default master enabled
            '00 = master disabled and default master enabled
            '10 = master enabled anf default master disabled
            '11 = master disabled and default master disabled

            If mGlobalList.SelectedItem Is Nothing Then
                objControlUtils.GlobalTypeDropdown(-1, -1, mGlobalList, CInt(PortalList.SelectedValue), "Select a type to view items", False, False)
            Else
                objControlUtils.GlobalTypeDropdown(-1, CInt(mGlobalList.SelectedValue), mGlobalList, CInt(PortalList.SelectedValue), "Select a type to view items", False, False)
            End If
            itemGlobalList.Items.Clear()
            ' -1 in mGlobalList means no type is chosen. The item list then shows one prompt entry
            ' with value "0".
            If CInt(mGlobalList.SelectedValue) = -1 Then
                itemGlobalList.Items.Add(New ListItem("Select a type above", "0"))
            Else
                If CInt(PortalList.SelectedValue) = -1 Then
                    dr = objHub.GlobalType.GetGlobalTypesSR(CInt(mGlobalList.SelectedValue), CInt(PortalList.SelectedValue), True, False)
                    itemGlobalAddBtn.Visible = True
                    itemGlobalDeleteBtn.Visible = True
                Else
                    dr = objHub.GlobalType.GetChildGlobalTypesSR(CInt(mGlobalList.SelectedValue), CInt(PortalList.SelectedValue), True, False)
                    itemGlobalAddBtn.Visible = False
                    itemGlobalDeleteBtn.Visible = False
                End If
                itemGlobalDownBtn.Visible = True
                itemGlobalUpBtn.Visible = True
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    Do While dr.Read()
                        ' An empty or null Title is shown as "<blank>" so the entry can still be
                        ' selected.
                        If DBConvertNulls.CDBNull(dr("Title"), DBConvertNulls.DBDataTypes.DBString) <> "" Then
                            myItem = dr("Title")
                        Else
                            myItem = "<blank>"
                        End If
                        If CInt(PortalList.SelectedValue) = -1 Then
                            'add the main global types to the global list. this is a bootstrap process
                            If dr("Release") = 1 Then
                                Me.itemGlobalList.Items.Add(New ListItem("( ON ) " & myItem, dr("IDGlobalTypes")))
                            ElseIf dr("Release") = 0 Then
                                Me.itemGlobalList.Items.Add(New ListItem("(OFF) " & myItem, dr("IDGlobalTypes")))
                            End If
                        Else
                            ' In a portal view MasterRelease must be exactly 1 ([A]) or 0 ([D]).
                            ' Rows with any other value are skipped. The main type list above
                            ' instead treats anything from 1 up as [A].
                            If dr("MasterRelease") = 1 Then
                                If dr("Release") >= 1 Then
                                    Me.itemGlobalList.Items.Add(New ListItem("( ON ) [A]" & myItem, dr("IDGlobalTypes")))
                                Else
                                    Me.itemGlobalList.Items.Add(New ListItem("(OFF) [A]" & myItem, dr("IDGlobalTypes")))
                                End If
                            ElseIf dr("MasterRelease") = 0 Then
                                If dr("Release") >= 1 Then
                                    Me.itemGlobalList.Items.Add(New ListItem("( ON ) [D]" & myItem, dr("IDGlobalTypes")))
                                Else
                                    Me.itemGlobalList.Items.Add(New ListItem("(OFF) [D]" & myItem, dr("IDGlobalTypes")))
                                End If
                            End If
                        End If
                    Loop
                Else
                    Me.itemGlobalList.Items.Add(New ListItem("No item types", "0"))
                End If
            End If
            If Not dr Is Nothing Then dr.Close()
        End Sub




#End Region

#Region "global Item Events"
        'this is the event that is fired when the cancel button is clicked
        Private Sub cancelitemGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
             Handles cancelitemGlobal.Click
            ' Both cancel handlers close both panes and post the same message to both message
            ' controls.
            EditmainGlobalPane.Visible = False
            EdititemGlobalPane.Visible = False
            theMessage.MessageType = TypMessages.Message
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Message
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData()
        End Sub

        'this is the event that is fired when the cancel button is clicked
        Private Sub cancelmainGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelmainGlobal.Click
            EditmainGlobalPane.Visible = False
            EdititemGlobalPane.Visible = False
            theMessage.MessageType = TypMessages.Message
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Message
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData()
        End Sub

        Private Sub itemGlobalAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles itemGlobalAddBtn.Click
            Dim dr As SqlClient.SqlDataReader

            ' Adding needs a chosen type. -1 means none is chosen.
            If CInt(mGlobalList.SelectedValue) > -1 Then
                'Set the status label to 0 which in the stored procedure, will put this in add modea
                curitemGlobalID.Text = "0"
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "Add-mode enabled"
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "Add-mode enabled"

                'Fill the Edit tab portal with current portal selected 
                igPortalID.Text = CInt(PortalList.SelectedValue)

                'Then this makes the edit tab visible and hides the list of messages
                EdititemGlobalPane.Visible = True
                EditmainGlobalPane.Visible = False

                'Fill Title and set it to enabled
                igTitle.Text = ""
                'put in a list of roles
                dr = objHub.User.GetRolesSR(PortalList.SelectedValue)
                igViewRoles.Items.Clear()
                Dim li As ListItem
                Dim ListRoles As ListItem
                li = New ListItem
                li.Text = "All Users"
                li.Value = "ALL"
                li.Selected = True
                igViewRoles.Items.Add(li)
                Do While dr.Read
                    ListRoles = New ListItem
                    ListRoles.Text = dr.Item("RoleName")
                    ListRoles.Value = dr.Item("RoleCode").ToString
                    igViewRoles.Items.Add(ListRoles)
                Loop
                If Not dr Is Nothing Then dr.Close()

                'Set the display status to ON when a new record is added to and empty database
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(igRelease, New Integer, True, "Internal Only", "")

                'Set the sort to a value to the end of the existing values
                igSort.Text = 999

                'Set the value status to blank
                igValue.Text = ""

                'populate the Number with the next number and open for edit
                igNumber.Text = objHub.GlobalType.GetGlobalTypesNextNumber(CInt(mGlobalList.SelectedValue))

                'Set the description to blank
                igDescription.Text = ""

                'Set the displayStat to false
                igDisplayStats.Text = "0"
                'blank out imaging
                igImageIcon.Text = ""
                igMedImageIcon.Text = ""
                igMasterTypeID.Text = "0"

                igExtended.Text = "0"
                igBaseValue.Text = "0"
                objControlUtils.GlobalTypeDropdown(-1, -1, igRatingType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)
                objControlUtils.GlobalTypeDropdown(-1, -1, igSubGlobalType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)
                ' The chosen type is preselected, so the new item is saved under it unless
                ' changed.
                objControlUtils.GlobalTypeDropdown(-1, CInt(mGlobalList.SelectedValue), igGlobalType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "", False, False)
                ' Reloading the lists does not touch the edit fields filled above.
                LoadData()

            Else
                'if a global is not selected
                theMessage.MessageType = TypMessages.BlkMsg
                theMessage.TextMessage = "Select a global type first"
                theMessage2.MessageType = TypMessages.BlkMsg
                theMessage2.TextMessage = "Select a global type first"
            End If

            'needs to be in here or some should be in there
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        Private Sub itemGlobalDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles itemGlobalDeleteBtn.Click
            ' Deleting requires a positive type value, while the other item actions accept 0.
            If CInt(mGlobalList.SelectedValue) > 0 Then
                If Not (itemGlobalList.SelectedItem Is Nothing) Then
                    objHub.GlobalType.DeleteGlobalTypes(CInt(itemGlobalList.SelectedValue))
                    theMessage.MessageType = TypMessages.Message
                    theMessage.TextMessage = "Item deleted"
                    theMessage2.MessageType = TypMessages.Message
                    theMessage2.TextMessage = "Item deleted"
                Else
                    theMessage.MessageType = TypMessages.Alert
                    theMessage.TextMessage = "Please select a item to delete first"
                    theMessage2.MessageType = TypMessages.Alert
                    theMessage2.TextMessage = "Please select a item to delete first"
                    EditmainGlobalPane.Visible = False
                    EdititemGlobalPane.Visible = False
                End If
            Else
                theMessage.MessageType = TypMessages.BlkMsg
                theMessage.TextMessage = "Select a global type first"
                theMessage2.MessageType = TypMessages.BlkMsg
                theMessage2.TextMessage = "Select a global type first"
            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            LoadData()
        End Sub

        'after this line, you can access properties in the EditmainGlobalPane Panel
        Private Sub itemGlobalEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles itemGlobalEditBtn.Click

            Dim dr As SqlClient.SqlDataReader
            Dim myTitle As String
            Dim li As ListItem
            Dim ListRoles As ListItem

            If CInt(mGlobalList.SelectedValue) > -1 Then
                If Not itemGlobalList.SelectedItem Is Nothing Then

                    'the grab a single item based on the itemid, this is passed through from the dropdown
                    dr = objHub.GlobalType.GetSingleGlobalType(CInt(itemGlobalList.SelectedValue))

                    'fill in the items only when there are results in the datareader
                    If Not dr Is Nothing AndAlso dr.Read() Then

                        curitemGlobalID.Text = dr("IDGlobalTypes")
                        ' The portal comes from the record, not PortalList, and the role list
                        ' below is built for that portal.
                        igPortalID.Text = dr("PortalID")

                        'fill the title back
                        igTitle.Text = DBConvertNulls.CDBNull(dr("Title"), DBConvertNulls.DBDataTypes.DBString)

                        beldaVan.Core.Support.DropDowns.ReleaseDropdown(igRelease, dr("Release"), True, "Internal Only", "")
                        igSort.Text = dr("Sort")
                        igValue.Text = dr("aValue")
                        igNumber.Text = dr("aNumber")
                        igMasterTypeID.Text = dr("MasterTypeID")

                        'setup the item roles
                        Dim ListRoles2 As ListItem
                        Dim dr2 As SqlClient.SqlDataReader = objHub.User.GetRolesSR(CInt(dr("PortalID")))
                        igViewRoles.Items.Clear()
                        li = New ListItem
                        li.Text = "All Users"
                        li.Value = "ALL"
                        ' "ALL" is found by a substring search of the stored string. A role code is
                        ' ticked only when it is one of the ';'-separated entries of AuthorizedRoles.
                        If CStr(dr("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then li.Selected = True
                        igViewRoles.Items.Add(li)

                        While dr2.Read
                            ListRoles2 = New ListItem
                            ListRoles2.Text = dr2("RoleName")
                            ListRoles2.Value = dr2("RoleCode").ToString
                            igViewRoles.Items.Add(ListRoles2)
                            If Array.IndexOf(CStr(dr("AuthorizedRoles")).Split(";"c), ListRoles2.Value) > -1 Then ListRoles2.Selected = True
                        End While
                        If Not dr2 Is Nothing Then dr2.Close()

                        'note optimally you should enable/disable fields depending on their usage
                        If CInt(PortalList.SelectedValue) = -1 Then
                            ' Number and group can only be changed in the master portal (-1).
                            ' Child portals keep the master's values.
                            igNumber.Enabled = True
                            igGlobalType.Enabled = True
                        Else
                            igNumber.Enabled = False
                            igGlobalType.Enabled = False
                        End If

                        'fill in the description
                        igDescription.Text = dr("Description")

                        'fill if the menu should launch or not
                        igDisplayStats.Text = dr("DisplayStats")

                        'fill the global type dropdown
                        igImageIcon.Text = dr("imgIcon")
                        igMedImageIcon.Text = dr("imgMedIcon")

                        igExtended.Text = CStr(dr("Extended"))
                        igBaseValue.Text = CStr(dr("BaseValue"))
                        objControlUtils.GlobalTypeDropdown(-1, CInt(dr("RatingType")), igRatingType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)
                        objControlUtils.GlobalTypeDropdown(-1, CInt(dr("SubGlobalType")), igSubGlobalType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "Not Applicable", False, False)
                        ' The group dropdown is preselected with the type chosen in mGlobalList,
                        ' not with the record's own stored group.
                        objControlUtils.GlobalTypeDropdown(-1, CInt(mGlobalList.SelectedValue), igGlobalType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "", False, False)

                        EdititemGlobalPane.Visible = True
                        EditmainGlobalPane.Visible = False
                        theMessage.MessageType = TypMessages.Information
                        theMessage.TextMessage = "global item edit-mode enabled."
                        theMessage2.MessageType = TypMessages.Information
                        theMessage2.TextMessage = "global item edit-mode enabled."
                    Else
                        'This generates a message if the global item(theme) is unable to be read
                        theMessage.MessageType = TypMessages.BlkMsg
                        theMessage.TextMessage = "Error reading the global item."
                        theMessage2.MessageType = TypMessages.BlkMsg
                        theMessage2.TextMessage = "Error reading the global item."
                        EditmainGlobalPane.Visible = False
                        EdititemGlobalPane.Visible = False
                    End If
                    If Not dr Is Nothing Then dr.Close()
                Else
                    'This prompts for a global type to be selected if a global type has not been selected
                    theMessage.MessageType = TypMessages.Alert
                    theMessage.TextMessage = "Please select a global item to edit first"
                    theMessage2.MessageType = TypMessages.Alert
                    theMessage2.TextMessage = "Please select a global item to edit first"
                    EditmainGlobalPane.Visible = False
                    EdititemGlobalPane.Visible = False
                End If
                LoadData()
            Else
                theMessage.MessageType = TypMessages.BlkMsg
                theMessage.TextMessage = "Select a global type first"
                theMessage2.MessageType = TypMessages.BlkMsg
                theMessage2.TextMessage = "Select a global type first"
            End If

            'This keeps the test from always being visible
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        Private Sub itemGlobalReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles itemGlobalReleaseBtn.Click

            If CInt(mGlobalList.SelectedValue) > -1 Then
                If Not itemGlobalList.SelectedItem Is Nothing Then
                    ' A False result is reported as the master being disabled. The change is not
                    ' applied.
                    If objHub.GlobalType.FlipGlobalTypeRelease(CInt(itemGlobalList.SelectedValue)) Then
                        theMessage.MessageType = TypMessages.Message
                        theMessage.TextMessage = "The item was updated"
                        theMessage2.MessageType = TypMessages.Message
                        theMessage2.TextMessage = "The item was updated"
                    Else
                        theMessage.MessageType = TypMessages.Message
                        theMessage.TextMessage = "The global type can not be updated if master is disabled."
                        theMessage2.MessageType = TypMessages.Message
                        theMessage2.TextMessage = "The global type can not be updated if master is disabled."
                    End If
                Else
                    theMessage.MessageType = TypMessages.Alert
                    theMessage.TextMessage = "Please select a item to enable/disable"
                    theMessage2.MessageType = TypMessages.Alert
                    theMessage2.TextMessage = "Please select a item to enable/disable"
                End If

                LoadData()
            Else
                theMessage.MessageType = TypMessages.BlkMsg
                theMessage.TextMessage = "Select a global type first"
                theMessage2.MessageType = TypMessages.BlkMsg
                theMessage2.TextMessage = "Select a global type first"
            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

#End Region

#Region "Global Type Events"

        'this is the event that fires when the add button is clicked
        Private Sub mainGlobalAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mainGlobalAddBtn.Click
            Dim dr As SqlClient.SqlDataReader

            'Set the status label to 0 which in the stored procedure, will put this in add modea
            curmainGlobalID.Text = "0"
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "Add-mode enabled"

            'Fill the Edit tab portal with current portal selected 
            mgPortalID.Text = CInt(PortalList.SelectedValue)

            'Then this makes the edit tab visible and hides the list of messages
            EditmainGlobalPane.Visible = True
            EdititemGlobalPane.Visible = False

            'Fill Title and set it to enabled
            mgTitle.Text = ""
            'put in a list of roles
            dr = objHub.User.GetRolesSR(CInt(PortalList.SelectedValue))
            mgViewRoles.Items.Clear()
            Dim li As ListItem
            Dim ListRoles As ListItem
            li = New ListItem
            li.Text = "All Users"
            li.Value = "ALL"
            li.Selected = True
            mgViewRoles.Items.Add(li)
            Do While dr.Read
                ListRoles = New ListItem
                ListRoles.Text = dr.Item("RoleName")
                ListRoles.Value = dr.Item("RoleCode").ToString
                mgViewRoles.Items.Add(ListRoles)
            Loop
            If Not dr Is Nothing Then dr.Close()

            'Set the display status to ON when a new record is added to and empty database
            beldaVan.Core.Support.DropDowns.ReleaseDropdown(mgRelease, 1, True, "Internal Only", "")

            'Set the sort to a value to the end of the existing values
            mgSort.Text = 999

            'Set the value status to blank
            mgValue.Text = ""
            mgBaseValue.Text = "0"
            'populate the Number with the next number and open for edit
            mgNumber.Text = objHub.GlobalType.GetGlobalTypesNextNumber(-1)

            'Set the groupType status to false
            mgGroupType.Text = "-1"

            'Set the description to blank
            mgDescription.Text = ""

            'Set the displayStat to false
            mgDisplayStats.Text = "0"
            gMasterTypeID.Text = "0"
            mgImageIcon.Text = ""
            mgMedImageIcon.Text = ""
            mgExtended.Text = "0"

            'makes the message visible
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub


        'this is the event that is fired when a global type is deleted
        Private Sub mainGlobalDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mainGlobalDeleteBtn.Click
            If Not mainGlobalList.SelectedItem Is Nothing Then
                objHub.GlobalType.DeleteGlobalTypes(CInt(mainGlobalList.SelectedValue))
                theMessage.MessageType = TypMessages.Message
                theMessage.TextMessage = "Global Type deleted"
                theMessage2.MessageType = TypMessages.Message
                theMessage2.TextMessage = "Global Type deleted"
            Else
                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "Please select a global type to delete first"
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "Please select a global type to delete first"
                EditmainGlobalPane.Visible = False
                EdititemGlobalPane.Visible = False
            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            LoadData()
        End Sub

        'after this line, you can access properties in the EditmainGlobalPane Panel
        Private Sub mainGlobalEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mainGlobalEditBtn.Click

            Dim dr As SqlClient.SqlDataReader
            Dim li As ListItem

            If Not mainGlobalList.SelectedItem Is Nothing Then

                'the grab a single item based on the itemid, this is passed through from the dropdown
                dr = objHub.GlobalType.GetSingleGlobalType(CInt(mainGlobalList.SelectedValue))

                'fill in the items only when there are results in the datareader
                If Not dr Is Nothing AndAlso dr.Read() Then

                    curmainGlobalID.Text = dr("IDGlobalTypes")
                    mgPortalID.Text = dr("PortalID")

                    'fill the title back
                    mgTitle.Text = dr("Title")

                    'setup the item roles
                    Dim ListRoles2 As ListItem
                    Dim dr2 As SqlClient.SqlDataReader = objHub.User.GetRolesSR(CInt(dr("PortalID")))
                    mgViewRoles.Items.Clear()
                    li = New ListItem
                    li.Text = "All Users"
                    li.Value = "ALL"
                    If CStr(dr("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then li.Selected = True
                    mgViewRoles.Items.Add(li)

                    While dr2.Read
                        ListRoles2 = New ListItem
                        ListRoles2.Text = dr2("RoleName")
                        ListRoles2.Value = dr2("RoleCode").ToString
                        mgViewRoles.Items.Add(ListRoles2)
                        If Array.IndexOf(CStr(dr("AuthorizedRoles")).Split(";"c), ListRoles2.Value) > -1 Then ListRoles2.Selected = True
                    End While
                    If Not dr2 Is Nothing Then dr2.Close()

                    ' The role list below is built for the record's own portal.
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(mgRelease, CInt(dr("Release")), True, "Internal Only", "")
                    mgSort.Text = dr("Sort")
                    mgValue.Text = dr("aValue")

                    'only make the MasterTypeId
                    gMasterTypeID.Text = dr("MasterTypeID")

                    'note optimally you should enable/disable fields depending on their usage
                    If CInt(PortalList.SelectedValue) = -1 Then
                        ' Main type numbers can only be edited in the master portal.
                        mgNumber.Enabled = True
                    Else
                        mgNumber.Enabled = False
                    End If
                    mgBaseValue.Text = dr("baseValue")

                    mgNumber.Text = dr("aNumber")
                    mgGroupType.Text = dr("GroupType")

                    'fill in the description
                    mgDescription.Text = dr("Description")

                    'fill if the menu should launch or not
                    mgDisplayStats.Text = dr("DisplayStats")

                    mgImageIcon.Text = dr("imgIcon")
                    mgMedImageIcon.Text = dr("imgMedIcon")

                    mgExtended.Text = CStr(dr("Extended"))

                    EditmainGlobalPane.Visible = True
                    EdititemGlobalPane.Visible = False
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Global Type edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Global Type edit-mode enabled."
                Else
                    'This generates a message if the global type(theme) is unable to be read
                    theMessage.MessageType = TypMessages.BlkMsg
                    theMessage.TextMessage = "Error reading the Global Type."
                    theMessage2.MessageType = TypMessages.BlkMsg
                    theMessage2.TextMessage = "Error reading the Global Type."
                    EditmainGlobalPane.Visible = False
                    EdititemGlobalPane.Visible = False
                End If
                If Not dr Is Nothing Then dr.Close()
            Else
                'This prompts for a global type to be selected if a global type has not been selected
                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "Please select a Global Type to edit first"
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "Please select a Global Type to edit first"
                EditmainGlobalPane.Visible = False
                EdititemGlobalPane.Visible = False
            End If

            'This keeps the test from always being visible
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            LoadData()
        End Sub

        'this is the event that is fired when a global type is updated
        Private Sub updateitemGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateitemGlobal.Click
            If curitemGlobalID.Text = "" Then
                curitemGlobalID.Text = "0"
            End If

            If (igTitle.Text.Length = 0) Then
                'display a field update warning
                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "You must enter a title"
                ' This returns without showing the message panels and leaves the edit pane as it
                ' was.
                Exit Sub
            ElseIf objHub.GlobalType.GetGlobalTypeMatches(CInt(igNumber.Text), CInt(igGlobalType.SelectedValue), CInt(igPortalID.Text), CInt(curitemGlobalID.Text)) Then
                'this code checks to ensure the user is not updating a record with an existing key
                Dim dr As SqlClient.SqlDataReader = objHub.GlobalType.GetGlobalTypesSR(CInt(igGlobalType.SelectedValue), CInt(igPortalID.Text), True, False)
                Dim errMsg As String = ""
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    Do While dr.Read
                        errMsg = errMsg & dr("aNumber") & " = " & dr("Title") & "<br>"
                    Loop
                    'trim the last four characters <br>, if there is a result
                    If errMsg.Length <> 0 Then errMsg = Left(errMsg, errMsg.Length - 4)
                End If
                If Not dr Is Nothing Then dr.Close()

                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "There is a conflict that exists with the <b>Number</b> values.  The number value is a key field.  Please choose another number.  Current values are as follows:<br>" & errMsg
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "There is a conflict that exists with the <b>Number</b> values.  The number value is a key field.  Please choose another number.  Current values are as follows:<br>" & errMsg

                'the Alert message will overlap the edit item
                'but there is no way to print to the MessageControl without doing this
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                'Loop through and get the roles and put them into a string
                Dim myRoles As String = ""
                Dim lis As ListItem
                For Each lis In igViewRoles.Items
                    If lis.Selected Then
                        ' Each selected role value is followed by ";". For example, All Users plus
                        ' a role with code 7 gives "ALL;7;". An empty string means no role was
                        ' ticked.
                        myRoles &= lis.Value & ";"
                    End If
                Next
                ' A non-numeric base value is replaced by 0 before CDec runs, so a blank field
                ' saves as 0.
                If Not IsNumeric(igBaseValue.Text) Then
                    igBaseValue.Text = "0"
                End If
                ' "0" means add mode. The returned ID is kept in curitemGlobalID so a second save
                ' of the same form updates instead of adding again.
                If curitemGlobalID.Text = "0" Then
                    'Here we actually add a new Global Typeitem with this sub
                    curitemGlobalID.Text = objHub.GlobalType.AddGlobalTypes(igTitle.Text, myRoles, CInt(igSort.Text), CInt(igRelease.SelectedValue), igValue.Text, CInt(igNumber.Text), CInt(igPortalID.Text), igDescription.Text, CInt(igDisplayStats.Text), CInt(igGlobalType.SelectedValue), igImageIcon.Text, CInt(igExtended.Text), CInt(igMasterTypeID.Text), igMedImageIcon.Text, CInt(igRatingType.SelectedValue), CInt(igSubGlobalType.SelectedValue), CDec(igBaseValue.Text))
                Else
                    'Here we update the existing Global Typeitem
                    objHub.GlobalType.UpdateGlobalTypes(CInt(curitemGlobalID.Text), igTitle.Text, myRoles, CInt(igSort.Text), CInt(igRelease.SelectedValue), igValue.Text, CInt(igNumber.Text), CInt(igPortalID.Text), igDescription.Text, CInt(igDisplayStats.Text), CInt(igGlobalType.SelectedValue), igImageIcon.Text, CInt(igExtended.Text), CInt(igMasterTypeID.Text), igMedImageIcon.Text, CInt(igRatingType.SelectedValue), CInt(igSubGlobalType.SelectedValue), CDec(igBaseValue.Text))
                End If

                'update and show messages, then make visible and reload
                theMessage.MessageType = TypMessages.Message
                theMessage.TextMessage = "The global item was updated"
                theMessage2.MessageType = TypMessages.Message
                theMessage2.TextMessage = "The global item was updated"
                EditmainGlobalPane.Visible = False
                EdititemGlobalPane.Visible = False
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                LoadData()
            End If
        End Sub

        'this is the event that is fired when a global type is updated
        Private Sub updatemainGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatemainGlobal.Click
            If curmainGlobalID.Text = "" Then
                curmainGlobalID.Text = "0"
            End If

            If (mgTitle.Text.Length = 0) Then
                'display a field update warning
                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "You must enter a title"
                Exit Sub
            ElseIf objHub.GlobalType.GetGlobalTypeMatches(CInt(mgNumber.Text), CInt(mgGroupType.Text), CInt(mgPortalID.Text), CInt(curmainGlobalID.Text)) Then
                'this code checks to ensure the user is not updating a record with an existing key
                Dim dr As SqlClient.SqlDataReader = objHub.GlobalType.GetGlobalTypesSR(CInt(mgGroupType.Text), CInt(mgPortalID.Text), True, False)
                Dim errMsg As String = ""
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    Do While dr.Read
                        errMsg = errMsg & dr("aNumber") & " = " & dr("Title") & "<br>"
                    Loop
                    'trim the last four characters <br>, if there is a result
                    If errMsg.Length <> 0 Then errMsg = Left(errMsg, errMsg.Length - 4)
                End If
                If Not dr Is Nothing Then dr.Close()

                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "There is a conflict that exists with the <b>Number</b> values.  The number value is a key field.  Please choose another number.  Current values are as follows:<br>" & errMsg
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "There is a conflict that exists with the <b>Number</b> values.  The number value is a key field.  Please choose another number.  Current values are as follows:<br>" & errMsg

                'the Alert message will overlap the edit item
                'but there is no way to print to the MessageControl without doing this
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                'Loop through and get the roles and put them into a string
                Dim myRoles As String = ""
                Dim lis As ListItem
                For Each lis In mgViewRoles.Items
                    If lis.Selected Then
                        myRoles &= lis.Value & ";"
                    End If
                Next
                If Not IsNumeric(mgBaseValue.Text) Then
                    mgBaseValue.Text = "0"
                End If
                ' Main types have no rating or sub type, so both are saved as -1.
                If curmainGlobalID.Text = "" Or curmainGlobalID.Text = "0" Then
                    'Here we actually add a new Global Typeitem with this sub
                    curmainGlobalID.Text = objHub.GlobalType.AddGlobalTypes(mgTitle.Text, myRoles, CInt(mgSort.Text), CInt(mgRelease.SelectedValue), mgValue.Text, CInt(mgNumber.Text), CInt(mgPortalID.Text), mgDescription.Text, CInt(mgDisplayStats.Text), CInt(mgGroupType.Text), mgImageIcon.Text, CInt(mgExtended.Text), CInt(gMasterTypeID.Text), mgMedImageIcon.Text, -1, -1, CDec(mgBaseValue.Text))
                Else
                    'Here we update the existing Global Typeitem
                    objHub.GlobalType.UpdateGlobalTypes(CInt(curmainGlobalID.Text), mgTitle.Text, myRoles, CInt(mgSort.Text), CInt(mgRelease.SelectedValue), mgValue.Text, CInt(mgNumber.Text), CInt(mgPortalID.Text), mgDescription.Text, CInt(mgDisplayStats.Text), CInt(mgGroupType.Text), mgImageIcon.Text, CInt(mgExtended.Text), CInt(gMasterTypeID.Text), mgMedImageIcon.Text, -1, -1, CDec(mgBaseValue.Text))
                End If
                ' This runs after every add or update of a main type. It looks for an entry with
                ' Number -1 whose group is this type's Number, and adds one if there is none. The
                ' added entry has Title "Not Defined", roles "ALL;", Sort -1 and Release 2, and it
                ' is stored in the same portal and master as the type just saved.
                If Not objHub.GlobalType.GetGlobalTypeMatches(-1, CInt(mgNumber.Text), CInt(mgPortalID.Text), -1) Then
                    ' The placeholder gets Sort -1 so the grid filter "Sort >= 0" in syncEnums
                    ' leaves it out. It gets Release 2 so the master item list, which shows only
                    ' Release 0 or 1, leaves it out too.
                    objHub.GlobalType.AddGlobalTypes("Not Defined", "ALL;", -1, 2, "N/A", -1, CInt(mgPortalID.Text), "Used to ensure record retrieval for blank items", 0, CInt(mgNumber.Text), "", 0, CInt(gMasterTypeID.Text), "", -1, -1, 0)
                End If

                'update and show messages, then make visible and reload
                EditmainGlobalPane.Visible = False
                EdititemGlobalPane.Visible = False
                theMessage.MessageType = TypMessages.Message
                theMessage.TextMessage = "The global type was updated"
                theMessage2.MessageType = TypMessages.Message
                theMessage2.TextMessage = "The global type was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                LoadData()
            End If
        End Sub

        'this procedure moves items up and down. 
        Private Sub UpDownBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles itemGlobalUpBtn.Click, itemGlobalDownBtn.Click
            Dim currentDirection As String
            Dim order As Integer
            ' Moving needs a chosen type. Nothing is reordered and the lists are not reloaded.
            If Not (CInt(mGlobalList.SelectedValue) > -1) Then
                theMessage.MessageType = TypMessages.BlkMsg
                theMessage.TextMessage = "Select a global type first"
                theMessage2.MessageType = TypMessages.BlkMsg
                theMessage2.TextMessage = "Select a global type first"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                Exit Sub
            End If
            ' The direction comes from the button's CommandName. Only "down" moves down, and
            ' anything else moves up.
            currentDirection = (CType(sender, ImageButton)).CommandName()

            If Not (itemGlobalList.SelectedItem Is Nothing) Then
                Dim newOrder As Integer = -1

                If currentDirection = "down" Then
                    order = 3
                    If itemGlobalList.SelectedIndex < (itemGlobalList.Items.Count - 1) Then newOrder = itemGlobalList.SelectedIndex + 1
                Else
                    order = -3
                    If itemGlobalList.SelectedIndex > 0 Then newOrder = itemGlobalList.SelectedIndex - 1
                End If
                Dim dbItem As New beldaVan.Data.GlobalTypeItem

                'Selects original dataset in database -> itemID is ObjID which will be changed
                Dim aList As ArrayList = dbItem.GetGlobalTypes(CType(Context.Items("connectionString"), String), CInt(mGlobalList.SelectedValue), CInt(PortalList.SelectedValue))
                Dim objY As beldaVan.Data.GlobalTypeItem
                ' The item is looked up in aList by its ID, the value of the selected
                ' itemGlobalList entry, and is fetched for the portal that list shows.
                ' Order moves by 3 for "down" and by -3 for any other CommandName. OrderItems then
                ' reorders the whole list, and every entry's Order is written back, not just the
                ' moved one.
                For Each objY In aList
                    If objY.Id = CInt(itemGlobalList.SelectedValue) Then objY.Order = objY.Order + (order)
                Next
                dbItem.OrderItems(aList)

                'put the full list back in the database back
                For Each objY In aList
                    objHub.GlobalType.UpdateGlobalTypeOrder(objY.Id, objY.Order)
                Next
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "Item has been moved."
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "Item has been moved."
            Else
                'This prompts for a global type to be selected if a global type has not been selected
                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "Please select an item to move"
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "Please select an item to move"
            End If
            LoadData()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        'disables the selected record from showing up in the dropdown list.  All properties
        ' are retained. 
        Private Sub mainGlobalReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles mainGlobalReleaseBtn.Click
            If Not mainGlobalList.SelectedItem Is Nothing Then
                ' A False result is reported as the master being disabled.
                If objHub.GlobalType.FlipGlobalTypeRelease(CInt(mainGlobalList.SelectedValue)) Then
                    theMessage.MessageType = TypMessages.Message
                    theMessage.TextMessage = "The global type was updated"
                    theMessage2.MessageType = TypMessages.Message
                    theMessage2.TextMessage = "The global type was updated"
                Else
                    theMessage.MessageType = TypMessages.Message
                    theMessage.TextMessage = "The global type can not be updated if master is disabled."
                    theMessage2.MessageType = TypMessages.Message
                    theMessage2.TextMessage = "The global type can not be updated if master is disabled."
                End If
            Else
                theMessage.MessageType = TypMessages.Alert
                theMessage.TextMessage = "Please select a global type to enable/disable"
                theMessage2.MessageType = TypMessages.Alert
                theMessage2.TextMessage = "Please select a global type to enable/disable"
            End If
            LoadData()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub
#End Region

        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList

        ''' <summary>
        ''' Changing portal closes both edit panes so a half-filled form is not saved against the
        ''' other portal.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The portal has been changed."
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "The portal has been changed."
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            EditmainGlobalPane.Visible = False
            EdititemGlobalPane.Visible = False
            LoadData()
        End Sub

#Region "Global Dropdown Grid Javascript"
        Public Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs)
            ' The sort expression is kept in a label so it survives postbacks. It is reapplied by
            ' syncEnums.
            curSort.Text = e.SortExpression
            syncEnums()
        End Sub

        Public Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)

            'if we are getting a GRID ROW, you will need to add (1 + DSV) here
            'you get one for free b/c its an $item$
            If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
                Dim eImage As WebControls.HyperLink = e.Item.FindControl("eIcon")
                Dim eStatus As WebControls.Label = e.Item.FindControl("eStatus")
                Dim eTitle As WebControls.Label = e.Item.FindControl("eTitle")
                Dim eValue As WebControls.Label = e.Item.FindControl("eValue")
                Dim eNumber As WebControls.Label = e.Item.FindControl("eNumber")
                Dim eExtended As WebControls.Label = e.Item.FindControl("eExtended")
                Dim eDisplay As WebControls.Label = e.Item.FindControl("eDisplay")

                'load the Icons or not 
                If DataBinder.Eval(e.Item.DataItem, "imgIcon") <> "" Then
                    eImage.ImageUrl = DataBinder.Eval(e.Item.DataItem, "imgIcon")
                Else
                    eImage.Text = "none"
                End If
                ' Any nonzero Release shows as "On", so a Release 2 entry in the grid reads On.
                If DataBinder.Eval(e.Item.DataItem, "Release") <> 0 Then
                    eStatus.Text = "On"
                Else
                    eStatus.Text = "Off"
                End If

                'this is how to add a style <tr> tag
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")

                'swap backon mouse out
                If e.Item.ItemType = ListItemType.Item Then
                    ' On mouse out the row returns to the CSS class of its own row type, so plain
                    ' and alternating rows keep their banding.
                    e.Item.Attributes.Add("onmouseout", "this.className='" & Me.EnumGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & Me.EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                ' The first row seen for each aNumber is kept. When a later row has the same
                ' number, both that first row and the current one get a red number.
                If Not UniqueVal.ContainsKey(CStr(DataBinder.Eval(e.Item.DataItem, "aNumber"))) Then
                    UniqueVal.Add(CStr(DataBinder.Eval(e.Item.DataItem, "aNumber")), e.Item)
                Else
                    Dim eItem As DataGridItem = UniqueVal.Item(CStr(DataBinder.Eval(e.Item.DataItem, "aNumber")))
                    Dim eTmp As Label = eItem.FindControl("eNumber")
                    eTmp.ForeColor = Drawing.Color.Red
                    eNumber.ForeColor = Drawing.Color.Red
                End If

                'set up the vars
                eNumber.Text = DataBinder.Eval(e.Item.DataItem, "aNumber")
                eValue.Text = DataBinder.Eval(e.Item.DataItem, "aValue")
                eTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
                eExtended.Text = DataBinder.Eval(e.Item.DataItem, "Extended")
                eDisplay.Text = DataBinder.Eval(e.Item.DataItem, "DisplayStats")
            End If
        End Sub

#End Region

#Region "mGlobalList Dropdown events"
        'this function is part of the usercontrol's event bindings that were created by using beldaVan Designer
        Private Sub enumList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enumList.SelectedIndexChanged
            ' Every change of type rebinds the grid with the current sort.
            syncEnums()
        End Sub

        Private Sub syncEnums()
            Dim ds As DataSet
            Dim dv As DataView

            ' Portal -1 binds the master values. Any other portal binds that portal's child view.
            If CInt(PortalList.SelectedValue) = -1 Then
                ds = objHub.GlobalType.GetGlobalTypes(CInt(enumList.SelectedValue), CInt(PortalList.SelectedValue), True, False)
            Else
                ds = objHub.GlobalType.GetChildGlobalTypesDS(CInt(enumList.SelectedValue), CInt(PortalList.SelectedValue), True, False)
            End If

            'get rid of the null values
            dv = New DataView(ds.Tables(0))
            ' Rows with a negative Sort are excluded, which hides the "Not Defined" placeholders
            ' added with Sort -1.
            dv.RowFilter = "Sort >= 0"
            ' While curSort is empty, the rows keep the order the data source returned.
            dv.Sort = curSort.Text

            EnumGrid.DataSource = dv
            EnumGrid.DataBind()
        End Sub

        'this function is part of the usercontrol's event bindings that were created by using beldaVan Designer
        'mGlobalList.SelectedIndexChanged
        Private Sub mGlobalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mGlobalList.SelectedIndexChanged
            'this ensures no changes are saved to the wrong global
            EditmainGlobalPane.Visible = False
            EdititemGlobalPane.Visible = False
            ' Closing both panes and reloading rebuilds the item list for the new type.
            LoadData()
        End Sub

#End Region


        Protected WithEvents enumList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents tblDisplay As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents gMasterTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents igMasterTypeID As System.Web.UI.WebControls.Label
#Region "edit global Edit Declares"
        Protected WithEvents mainGlobalReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mainGlobalAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mainGlobalGroupBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents mgViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents igViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents igImageIcon As beldaVan.Support.ImageControl
        Protected WithEvents mgImageIcon As beldaVan.Support.ImageControl
        Protected WithEvents igMedImageIcon As beldaVan.Support.ImageControl
        Protected WithEvents mgMedImageIcon As beldaVan.Support.ImageControl
        Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
        Protected WithEvents mainGlobalEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents titleRelease As System.Web.UI.WebControls.Label
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents mainGlobalDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink

        Protected WithEvents mgTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents mgPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents mgAuthorized As System.Web.UI.WebControls.TextBox
        Protected WithEvents mgValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents mgNumber As System.Web.UI.WebControls.TextBox
        Protected WithEvents mgDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents mgExtended As System.Web.UI.WebControls.TextBox
        Protected WithEvents mgSort As System.Web.UI.WebControls.Label
        Protected WithEvents mgRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mgGroupType As System.Web.UI.WebControls.Label
        Protected WithEvents mgDisplayStats As System.Web.UI.WebControls.TextBox
#End Region

#Region "edit item Global Edit Declares"
        Protected WithEvents curitemGlobalID As System.Web.UI.WebControls.Label
        Protected WithEvents mgBaseValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents igBaseValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents igRatingType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents igSubGlobalType As System.Web.UI.WebControls.DropDownList
#End Region

    End Class
End Namespace
