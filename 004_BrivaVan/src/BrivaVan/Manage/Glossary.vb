Imports beldaVan.support
Imports beldaVan
Imports beldaVan.Security
Imports beldaVan.Core.Support.DropDowns
Imports BrivaVan.Data
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports PriteLix.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Namespace BrivaVan.Manage
    ''' <summary>
    ''' Administration control for one portal's glossary, with two modes chosen by TreeIndex. "-1"
    ''' (All Items) shows the word table and a preview of the word picked in tGlossarys. Any tree
    ''' item instead lists that item's links within the chosen glossary list. Every handler ends in
    ''' SetReturn so the whole view is rebuilt from the dropdowns.
    ''' </summary>
    Public Class Glossary
        Inherits PortalModuleControl
        Dim ResultCount As Integer
        ''' <summary>
        ''' Filled by BindData from the current tree item's links (word ID to link ID). Read by
        ''' Grid_ItemDataBound to pick the add or remove link icon.
        ''' </summary>
        Dim idHash As New Hashtable
        Dim objUtils As DBConvertNulls
        Dim portalModule As PortalModuleControl = Me
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
        Protected WithEvents filterType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents CurGlossaryListID As System.Web.UI.WebControls.Label
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents lblPageCount2 As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount2 As System.Web.UI.WebControls.Label
        Protected WithEvents no As System.Web.UI.WebControls.Label
        Protected WithEvents displayGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents filterStatus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents First As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Previous As System.Web.UI.WebControls.LinkButton
        Protected WithEvents NextSet As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Last As System.Web.UI.WebControls.LinkButton
        Protected WithEvents ViewGlossaryPane As System.Web.UI.WebControls.Panel
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents rowPortal As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents curListTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents curFilterTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents curGlossaryID As System.Web.UI.WebControls.Label
        Protected WithEvents curGlossaryFocus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents curGlossaryname As System.Web.UI.WebControls.TextBox
        Protected WithEvents TreeIndex As System.Web.UI.WebControls.DropDownList
        Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents GlossaryList As System.Web.UI.WebControls.ListBox
        Protected WithEvents tGlossaryID As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryType As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryRelease As System.Web.UI.WebControls.Label
        Protected WithEvents GlossaryUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryLinkBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryReleaseAllBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossarySyncAll As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryCount As System.Web.UI.WebControls.Label
        Protected WithEvents gTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents gPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents gWord As System.Web.UI.WebControls.TextBox
        Protected WithEvents gDefine As System.Web.UI.WebControls.TextBox
        Protected WithEvents gGlossaryType As beldaVan.Support.GlobalControl
        Protected WithEvents gAutoActive As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gAlsoSee As System.Web.UI.WebControls.ListBox
        Protected WithEvents gAddWord As System.Web.UI.WebControls.Button
        Protected WithEvents gRemoveWord As System.Web.UI.WebControls.Button
        Protected WithEvents gRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gSuggestedFlag As System.Web.UI.WebControls.TextBox
        Protected WithEvents linkGlossaryTitle As System.Web.UI.WebControls.Label
        Protected WithEvents linkGlossaryFocus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents linkList As System.Web.UI.WebControls.ListBox
        Protected WithEvents lgAltTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents lgIsHome As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lgGlossaryType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lgSort As System.Web.UI.WebControls.Label
        Protected WithEvents lgRelease As System.Web.UI.WebControls.Label
        Protected WithEvents lgState As System.Web.UI.WebControls.Label
        Protected WithEvents updateGlossary As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelGlossary As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditGlossaryPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents ListItem1 As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents ListItem2 As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowFilter As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowList As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowID As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowType As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowRelease As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents tblItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblLink As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents rowCombo As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents tGlossarys As beldaVan.Control.DbCombo
        Protected WithEvents lgGlossary As beldaVan.Control.DbCombo
        Protected WithEvents gGlossary As beldaVan.Control.DbCombo

        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            ' ReadObject returns False when nothing is stored under the key, and only then is a
            ' new helper built and stored through SetObject. Otherwise the stored instance is
            ' reused. All three helpers read the connection string from Context.Items, so it must
            ' be set before Init.
            If portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = False Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request), 0)
            End If
            If portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request, Me.Application, Me.Server), 0)
            End If
            If portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = False Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Me.Context.Items("connectionString"), String)), 0)
            End If
        End Sub


        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                ' Activating Page & Module Titles
                ' Put user code to initialize the page here
                ' Only Initialized when their is no Page Post back

                objControlUtils.PortalDropdown(PortalList, beldaVan.PortalModuleControl.ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, beldaVan.PortalModuleControl.ReturnInt(Me.Context.Items("Common.PortalID"), -1))
                ' The client confirm returns false on cancel, which stops the postback, so these
                ' bulk and destructive buttons never fire without a yes.
                GlossaryReleaseAllBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                GlossarySyncAll.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                GlossaryDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

                tGlossarys.ServerDir = Me.Context.Items("System.Address")
                ' Server state is cleared and rebuilt on every request, postbacks included. That
                ' keeps the combo's PortalID and ItemFilter in step with the current dropdowns, so
                ' this block must run before any combo query.
                tGlossarys.ClearAllServerState()
                tGlossarys.AddServerState("EnumValue", portalModule.SectionTypes.Section("Glossary").Value)
                tGlossarys.AddServerState("GlobalType", portalModule.SectionTypes.Section("Glossary").GlobalType)
                tGlossarys.AddServerState("Connection", Me.Context.Items("connectionString"))
                ' The module's own portal is used until the portal dropdown has a selection.
                If PortalList.SelectedItem Is Nothing Then
                    tGlossarys.AddServerState("PortalID", portalModule.PortalID)
                Else
                    tGlossarys.AddServerState("PortalID", CInt(PortalList.SelectedValue))
                End If
                ' ItemFilter falls back to -1 when the type filter has no numeric selection.
                If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
                    tGlossarys.AddServerState("ItemFilter", itemFilter.SelectedValue)
                Else
                    tGlossarys.AddServerState("ItemFilter", -1)
                End If
                tGlossarys.SaveServerState()
                tGlossarys.ServerMethod = "DbComboMethod"
                tGlossarys.ServerType = "beldaVan.Manage.Glossary.DbComboMethod"


                lgGlossary.ServerDir = Me.Context.Items("System.Address")
                lgGlossary.ClearAllServerState()
                lgGlossary.AddServerState("EnumValue", portalModule.SectionTypes.Section("Glossary").Value)
                lgGlossary.AddServerState("GlobalType", portalModule.SectionTypes.Section("Glossary").GlobalType)
                lgGlossary.AddServerState("Connection", Me.Context.Items("connectionString"))
                If PortalList.SelectedItem Is Nothing Then
                    lgGlossary.AddServerState("PortalID", portalModule.PortalID)
                Else
                    lgGlossary.AddServerState("PortalID", CInt(PortalList.SelectedValue))
                End If
                ' The link and see-also combos always search every type.
                lgGlossary.AddServerState("ItemFilter", -1)
                lgGlossary.SaveServerState()
                lgGlossary.ServerType = "beldaVan.Manage.Glossary.DbComboMethod"

                gGlossary.ServerDir = Me.Context.Items("System.Address")
                gGlossary.ClearAllServerState()
                gGlossary.AddServerState("EnumValue", portalModule.SectionTypes.Section("Glossary").Value)
                gGlossary.AddServerState("GlobalType", portalModule.SectionTypes.Section("Glossary").GlobalType)
                gGlossary.AddServerState("Connection", Me.Context.Items("connectionString"))
                If PortalList.SelectedItem Is Nothing Then
                    gGlossary.AddServerState("PortalID", portalModule.PortalID)
                Else
                    gGlossary.AddServerState("PortalID", CInt(PortalList.SelectedValue))
                End If
                gGlossary.AddServerState("ItemFilter", -1)
                gGlossary.SaveServerState()
                gGlossary.ServerType = "beldaVan.Manage.Glossary.DbComboMethod"

                ' Only the first load binds here. Postbacks rebind through the event handlers,
                ' each of which ends in SetReturn.
                If Not Me.Page.IsPostBack Then
                    ' A single-item module opens on the first tree entry through the -3 request.
                    If portalModule.ModuleConfiguration.SingleItem Then
                        BindData(portalModule.ModuleConfiguration.ItemID, -3)
                    Else
                        BindData(0)
                    End If
                End If
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

#End Region
        ''' <summary>
        ''' Rebuilds the view for glossary list TheID. For theSelectedItem, 0 means use the list's
        ''' start tree item, -3 means the first tree entry, and a positive value names the tree item
        ''' whose links are listed. Zero or less hides the ordering buttons and shows the word
        ''' preview rows.
        ''' </summary>
        Private Sub BindData(ByVal TheID As Integer, Optional ByVal theSelectedItem As Integer = 0)
            Dim myData As SqlDataReader, ii As Integer
            Dim tempName As String, objItem As Object
            ii = 0
            ' Stored so that SetReturn can rebind the same list after any event.
            CurGlossaryListID.Text = TheID

            ' Only the SYS role may switch portals; the glossary list dropdowns follow the same
            ' rule below.
            If Security.UserProfile.IsInRole("SYS") Then
                PortalList.Enabled = True
            Else
                PortalList.Enabled = False
            End If
            Dim tempint As Integer
            Dim intStart As Integer = -1
            ' intStart stays -1 while the tree dropdown has no selection.
            If Not TreeIndex.SelectedItem Is Nothing Then
                intStart = objHub.TreeBar.GetTreeStartByItem(TreeIndex.SelectedValue)
            End If
            ' The first bind preselects the list from TheID. Later binds keep the dropdown's own
            ' selection.
            If curGlossaryFocus.SelectedItem Is Nothing Then
                objHub.Glossary.GlossaryFocusDropdown(TheID, curGlossaryFocus, PortalList.SelectedValue, "No Lists", "Not Specified", intStart)
            Else
                objHub.Glossary.GlossaryFocusDropdown(curGlossaryFocus.SelectedValue, curGlossaryFocus, PortalList.SelectedValue, "No Lists", "Not Specified", intStart)
            End If


            If Security.UserProfile.IsInRole("SYS") Then
                curGlossaryFocus.Enabled = True
                linkGlossaryFocus.Enabled = True
            Else
                curGlossaryFocus.Enabled = False
                linkGlossaryFocus.Enabled = False
            End If

            GlossaryList.Items.Clear()

            ' "-1" is the All Items entry. Only the tree-start dropdown is rebuilt then, and the
            ' page stays in word-table mode.
            If Not TreeIndex.SelectedItem Is Nothing AndAlso TreeIndex.SelectedValue = "-1" Then

                objControlUtils.TreeStartDropdown(-1, TreeIndex, PortalList.SelectedValue, "No Trees", "All Items")

            Else

                ' ListItem2.Visible still holds the mode from the previous bind here, because this
                ' method only resets it further down. So this branch takes the glossary list's
                ' start tree item only when the page was already in tree-item mode. Moving the
                ' visibility block above this point changes which tree root is offered.
                If ListItem2.Visible Then
                    tempint = objHub.Glossary.GetStartItemByGlossaryList(curGlossaryFocus.SelectedValue)
                    ' A list start item below 1 falls back to the start found for the selected
                    ' tree item.
                    If tempint < 1 Then tempint = intStart
                    ' Only a caller passing 0 gets the list's start item as the selection.
                    If theSelectedItem = 0 Then
                        theSelectedItem = tempint
                    End If

                    If tempint = -1 Then

                        objControlUtils.TreeDropdown(TreeIndex, theSelectedItem, intStart, True, PortalList.SelectedValue, "All Items", "All Items", -1, True)
                    Else
                        objControlUtils.TreeDropdown(TreeIndex, theSelectedItem, tempint, True, PortalList.SelectedValue, "All Items", "All Items", -1, False)
                    End If

                Else
                    ' Outside tree-item mode, the current tree selection is also used as the tree
                    ' root.
                    If Not TreeIndex.SelectedItem Is Nothing Then
                        tempint = TreeIndex.SelectedValue
                    Else
                        tempint = -1
                    End If
                    objControlUtils.TreeDropdown(TreeIndex, theSelectedItem, tempint, True, PortalList.SelectedValue, "All Items", "All Items", -1, True)
                End If
            End If
            ' -3 asks for the first real tree entry, so the entry at index 1 is selected and index
            ' 0 is skipped. With fewer than two entries the exception is swallowed and
            ' theSelectedItem stays -3. Since -3 is not positive, the word-table branch below then
            ' runs.
            If theSelectedItem = -3 Then
                Try
                    TreeIndex.ClearSelection()
                    TreeIndex.Items(1).Selected = True
                    theSelectedItem = TreeIndex.Items(1).Value
                Catch ex As Exception

                End Try
            End If

            ' if the tree dropdown is set to the first item, it loads the
            ' view lists of tree items data grid. When an item is select
            ' you get buttons to do operations for the items.
            If TreeIndex.SelectedValue <> "-1" Then

                ListItem1.Visible = True
                ListItem2.Visible = True
                tblLink.Visible = True
                tblTable.Visible = False
            Else

                ListItem1.Visible = False
                ListItem2.Visible = False
                tblTable.Visible = True
                tblLink.Visible = False
            End If

            ' Two set of actions:
            ' retrieves a list of all items
            ' in the database table for a specific type. 
            ' Populates the value for edit of a single item
            If theSelectedItem <= 0 Then
                GlossaryDownBtn.Visible = False
                GlossaryUpBtn.Visible = False
                GlossaryViewBtn.Visible = False
                GlossaryReleaseAllBtn.Visible = False
                GlossarySyncAll.Visible = False
                rowList.Visible = False

                rowFilter.Visible = True
                rowCombo.Visible = True
                rowID.Visible = True
                rowType.Visible = True
                rowRelease.Visible = True
                rowTitle.Visible = True

                If itemFilter.SelectedItem Is Nothing Then
                    objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, -1, itemFilter, PortalList.SelectedValue, "All Types", False, False)
                Else
                    objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, itemFilter.SelectedValue, itemFilter, PortalList.SelectedValue, "All Types", False, False)
                End If

                ' The first entry is forced when nothing is selected, so itemFilter.SelectedValue
                ' is never empty further down. This needs the dropdown to have at least one entry.
                If itemFilter.SelectedItem Is Nothing Then
                    itemFilter.Items(0).Selected = True
                End If


                ' Placeholders until a word is picked in the combo. "Unknown" is not numeric, so
                ' the delete, edit and release checks treat it as no selection.
                If tGlossaryID.Text = "" Then
                    tGlossaryID.Text = "Unknown"
                    tGlossaryType.Text = "N/A"
                    tGlossaryTitle.Text = "N/A"
                    tGlossaryRelease.Text = "N/A"

                End If
            Else
                GlossaryDownBtn.Visible = True
                GlossaryUpBtn.Visible = True
                GlossaryViewBtn.Visible = True
                GlossaryReleaseAllBtn.Visible = True
                GlossarySyncAll.Visible = True
                rowList.Visible = True
                rowFilter.Visible = True
                rowCombo.Visible = False
                rowID.Visible = False
                rowType.Visible = False
                rowRelease.Visible = False
                rowTitle.Visible = False
                If itemFilter.SelectedItem Is Nothing Then

                    ' The type list is narrowed to the glossary list's own type, falling back to
                    ' the section's global type.
                    objControlUtils.GlobalTypeDropdown(objHub.Glossary.GetGlobalTypeByGlossaryList(curGlossaryFocus.SelectedValue, portalModule.SectionTypes.Section("Glossary").GlobalType), -1, itemFilter, PortalList.SelectedValue, "All Types", False, False)
                Else

                    objControlUtils.GlobalTypeDropdown(objHub.Glossary.GetGlobalTypeByGlossaryList(curGlossaryFocus.SelectedValue, portalModule.SectionTypes.Section("Glossary").GlobalType), itemFilter.SelectedValue, itemFilter, PortalList.SelectedValue, "All Types", False, False)
                End If
                If itemFilter.SelectedItem Is Nothing Then
                    itemFilter.Items(0).Selected = True
                End If

                ' pull glossary words for dropdown
                myData = objHub.Glossary.GetGlossaryByTreeItem(curGlossaryFocus.SelectedValue, theSelectedItem, itemFilter.SelectedValue, True)

                ' An empty result shows a single "No Glossary links" entry with value 0. Selecting
                ' that entry still passes the buttons' selection checks.
                If Not myData Is Nothing AndAlso myData.HasRows = True Then
                    ' idHash maps each word ID to the first link ID read for it. A later row for
                    ' the same word is skipped by the ContainsKey test, so the grid's remove icon
                    ' always targets that first link.
                    idHash = New Hashtable
                    While myData.Read
                        ii += 1
                        If Not idHash.ContainsKey(myData("IDGlossary")) Then
                            idHash.Add(myData("IDGlossary"), myData("IDGlossaryLink"))
                        End If
                        ' A blank AltTitle falls back to the word's title, marked "<blank> - ".
                        If DBConvertNulls.CDBNull(myData("AltTitle"), DBConvertNulls.DBDataTypes.NVarChar) <> "" Then
                            tempName = myData("AltTitle")
                        Else
                            tempName = "<blank> - " & myData("Title")
                        End If

                        ' The word's Release maps -1 to <NEW>, 0 to <OFF>, 1 to <INT> and 2 to
                        ' <EXT>, and other values get no prefix. The link's own LinkRelease then
                        ' adds "( ON ) " or "(OFF) " in front, e.g. "( ON ) <EXT> Apples".
                        objItem = myData("Release")
                        If objItem = -1 Then
                            ' new item
                            tempName = "<NEW> " & tempName
                        Else
                            If objItem = 0 Then
                                ' Disable item
                                tempName = "<OFF> " & tempName
                            Else
                                If objItem = 1 Then
                                    ' internal item
                                    tempName = "<INT> " & tempName
                                Else
                                    If objItem = 2 Then
                                        ' released item
                                        tempName = "<EXT> " & tempName
                                    End If
                                End If
                            End If
                        End If
                        If CBool(myData("LinkRelease")) = True Then
                            GlossaryList.Items.Add(New ListItem("( ON ) " & tempName, myData("IDGlossaryLink")))
                        Else
                            GlossaryList.Items.Add(New ListItem("(OFF) " & tempName, myData("IDGlossaryLink")))
                        End If

                    End While
                Else
                    GlossaryList.Items.Add(New ListItem("No Glossary links", "0"))
                End If
                If Not myData Is Nothing Then myData.Close()
                ' Counts the link rows read for this tree item, not the words of the portal.
                GlossaryCount.Text = ii
            End If
            ' BindListing runs last so that Grid_ItemDataBound sees the idHash filled above. If
            ' the grid were bound earlier, every row would show the add-link icon.
            If ViewGlossaryPane.Visible Then
                ' rebind
                BindListing(TheID)
            End If
        End Sub
        ''' <summary>
        ''' Rebinds after any event. -2 is the default and means no explicit tree item, in which
        ''' case the current tree selection is passed back so the view stays where it was. A numeric
        ''' CurGlossaryListID rebinds that list; otherwise list 0 is used.
        ''' </summary>
        Private Sub SetReturn(Optional ByVal SelectedItem As Integer = -2)
            Try

                If IsNumeric(CurGlossaryListID.Text) Then
                    If SelectedItem <> -2 Then

                        BindData(CurGlossaryListID.Text, SelectedItem)
                    Else
                        If TreeIndex.SelectedValue <> "" Then
                            BindData(CurGlossaryListID.Text, TreeIndex.SelectedValue)
                        Else

                            BindData(CurGlossaryListID.Text)
                        End If
                    End If
                Else
                    If SelectedItem <> -2 Then
                        BindData(0, SelectedItem)
                    Else

                        BindData(0)
                    End If
                End If

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub cancelGlossary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelGlossary.Click
            Try
                ' this is used to cancel out of the Edit/Add 
                ' functions for an item in the database table.

                ' turns off the edit pane
                EditGlossaryPane.Visible = False

                ' turns on the view pane
                ViewGlossaryPane.Visible = True


                ' handle system messages
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "The operation was canceled"
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "The operation was canceled"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                ' The panes are switched before SetReturn so that BindData sees the view pane
                ' visible and also refreshes the grid.
                SetReturn()
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        Private Sub GlossaryAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryAddBtn.Click
            Try
                ' this is used to show a page so
                ' that you can add an item to the current
                ' table in the database.


                ' set the current page item ID the the selected item.
                curGlossaryID.Text = "0"

                ' handle system messages
                theMessage.MessageType = TypMessages.State
                theMessage.TextMessage = "Add-mode enabled"
                theMessage2.MessageType = TypMessages.State
                theMessage2.TextMessage = "Add-mode enabled"

                ' set the local portal id
                gPortalID.Text = PortalList.SelectedValue

                EditGlossaryPane.Visible = True
                ViewGlossaryPane.Visible = False
                ' Tree mode opens the link form. All Items opens the word form.
                If TreeIndex.SelectedValue <> "-1" Then

                    lgAltTitle.Text = ""
                    lgGlossary.Text = ""
                    ' lgState "1" lets lgGlossary_SelectedItemChanged copy the picked word's title
                    ' and type into this form.
                    lgState.Text = "1"
                    TrueFalseDropdown(lgIsHome, 0)


                    ' List -1 means no glossary list is chosen, so every type of the section may
                    ' be picked.
                    If CInt(curGlossaryFocus.SelectedValue) = -1 Then
                        objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, -1, lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                        curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                        lgGlossaryType.Enabled = True
                    Else
                        Dim dr As SqlDataReader, intGlossaryType As Integer
                        dr = objHub.Glossary.GetSingleglossaryList(curGlossaryFocus.SelectedValue)
                        If dr.Read Then
                            ' A list Filter of -1 lets the user pick any type under the list's
                            ' type. Any other Filter fixes the type and locks the dropdown.
                            ' curFilterTypeID -1 then keeps lgGlossary_SelectedItemChanged from
                            ' changing that type.
                            If dr("Filter") = -1 Then
                                intGlossaryType = dr("GlossaryTypeID")
                                objControlUtils.GlobalTypeDropdown(intGlossaryType, -1, lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                                curFilterTypeID.Text = dr("GlossaryTypeID")
                                lgGlossaryType.Enabled = True
                            Else
                                objControlUtils.GlobalTypeDropdown(dr("GlossaryTypeID"), dr("Filter"), lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                                curFilterTypeID.Text = -1
                                lgGlossaryType.Enabled = False
                            End If
                        Else
                            ' With no list row found, the form behaves as if no list were chosen.
                            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, -1, lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                            curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                            lgGlossaryType.Enabled = True
                        End If
                        dr.Close()
                    End If
                    lgGlossary.Reset()
                    lgRelease.Text = False
                    lgSort.Text = 999
                    tblLink.Visible = True
                    tblItem.Visible = False
                    tblTable.Visible = False
                Else

                    gTitle.Text = ""
                    gWord.Text = ""
                    gDefine.Text = ""
                    gAutoActive.Checked = False
                    ' New words start with SuggestedFlag 0 and no see-also words.
                    gSuggestedFlag.Text = "0"
                    ReleaseDropdown(gRelease, 0, False, "Internal Only", "")
                    gAlsoSee.Items.Clear()
                    ' Placeholder entry with value -1. updateGlossary saves every entry of this
                    ' list, so a word saved with only the placeholder stores "-1".
                    gAlsoSee.Items.Add(New ListItem("No words", -1))
                    gGlossaryType.SetType(-1, "Glossary", CInt(PortalList.SelectedValue), "", False, False)

                    tblLink.Visible = False
                    tblItem.Visible = False
                    tblTable.Visible = True


                End If


                ' With the edit pane now visible, BindData skips BindListing, so opening the form
                ' does not rebind the grid.
                SetReturn()


                ' handle system messages
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub
        Private Sub GlossaryDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryDeleteBtn.Click
            Try

                ' Clearing lgState stops a later combo change from refilling the link form.
                lgState.Text = ""

                ' permanently deletes a table item based on the table item ID
                If Not GlossaryList.SelectedItem Is Nothing And Not TreeIndex.SelectedValue = "-1" Or IsNumeric(tGlossaryID.Text) And Not tGlossaryID.Text = "0" And TreeIndex.SelectedValue = "-1" Then
                    ' All Items deletes the word itself. Tree mode deletes only the selected link
                    ' from the tree item.
                    If TreeIndex.SelectedValue = "-1" Then
                        objHub.Glossary.DeleteGlossary(tGlossaryID.Text)

                        ' Reset so the combo stops showing the deleted word.
                        tGlossarys.Reset()
                        ' handle system messages
                        theMessage.MessageType = TypMessages.Information
                        theMessage.TextMessage = "Word deleted"
                        theMessage2.MessageType = TypMessages.Information
                        theMessage2.TextMessage = "Word deleted"

                        CountItems()

                    Else
                        objHub.Glossary.DeleteGlossaryLink(GlossaryList.SelectedValue, False)


                        ' handle system messages
                        theMessage.MessageType = TypMessages.Information
                        theMessage.TextMessage = "Word deleted"
                        theMessage2.MessageType = TypMessages.Information
                        theMessage2.TextMessage = "Word deleted"

                    End If


                Else
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select a word to delete first"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select a word to delete first"
                    EditGlossaryPane.Visible = False
                    ViewGlossaryPane.Visible = True
                End If
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                SetReturn()
                EditGlossaryPane.Visible = False
                ViewGlossaryPane.Visible = True


            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
        ''' <summary>
        ''' Fills the word form for TheID and opens the edit pane. If no record is read, a message
        ''' is shown and the view pane stays open.
        ''' </summary>
        Private Sub LoadGlossary(ByVal TheID As Integer)
            Try
                Dim tempVal As String = "", TempID As String = "", WordList() As String, myData As SqlDataReader
                Dim itGlossary As ListItem, objDBSwitcher As DataView
                ' Loads a single table item record from the
                ' database for a chosen ID associated with a specific
                ' table item


                ' this uses a two part where clause in the command.
                ' it checks if the item id passed in matches the 
                ' current item ID for the module ID passed in.
                myData = objHub.Glossary.GetSingleGlossary(TheID)


                ' checks if a record was found
                If Not myData Is Nothing AndAlso myData.Read Then
                    ' sets the values of the labels, text and check boxes based on results

                    curGlossaryID.Text = myData("IDGlossary")
                    gPortalID.Text = myData("PortalID")
                    gTitle.Text = myData("Title")
                    gWord.Text = myData("Word")
                    ' The release list is rebuilt with three fixed entries. Any Release other than
                    ' 0 or 1, including -1, shows as External, so saving such a word writes 2.
                    gRelease.Items.Clear()
                    gRelease.Items.Add(New ListItem("Not Released", "0"))
                    gRelease.Items.Add(New ListItem("Internal Only", "1"))
                    gRelease.Items.Add(New ListItem("External", "2"))

                    Select Case myData("Release")
                        Case 1
                            gRelease.SelectedIndex = 1
                        Case 0
                            gRelease.SelectedIndex = 0
                        Case Else
                            gRelease.SelectedIndex = 2
                    End Select
                    gSuggestedFlag.Text = myData("SuggestedFlag")
                    gDefine.Text = myData("Define")
                    gAutoActive.Checked = myData("AutoActive")
                    ' AlsoSee holds comma-separated word IDs, e.g. "12,40".
                    TempID = myData("AlsoSee")
                    gAlsoSee.Items.Clear()
                    ' All words of the portal are loaded once, and each ID is then looked up in
                    ' memory through RowFilter.
                    objDBSwitcher = New DataView(objHub.Glossary.GetGlossaryByPortalDS(PortalList.SelectedValue).Tables(0))
                    If TempID.Length > 0 Then

                        WordList = TempID.Split(",")
                        For Each tempVal In WordList


                            ' Item value from list
                            objDBSwitcher.RowFilter = "IDGlossary=" & tempVal
                            ' IDs not found among the portal's words are left out of the list, and
                            ' so also out of the string written on the next save.
                            If objDBSwitcher.Count <> 0 Then
                                Select Case objDBSwitcher.Item(0)("Release")
                                    Case 0
                                        gAlsoSee.Items.Add(New ListItem("(OFF) " & objDBSwitcher.Item(0)("Word"), objDBSwitcher.Item(0)("IDGlossary")))
                                    Case 1
                                        gAlsoSee.Items.Add(New ListItem("(INT) " & objDBSwitcher.Item(0)("Word"), objDBSwitcher.Item(0)("IDGlossary")))

                                    Case Else
                                        gAlsoSee.Items.Add(New ListItem("(EXT) " & objDBSwitcher.Item(0)("Word"), objDBSwitcher.Item(0)("IDGlossary")))


                                End Select
                            End If
                            ' Cleared so the next ID is filtered on its own.
                            objDBSwitcher.RowFilter = ""
                        Next

                    Else

                        gAlsoSee.Items.Add(New ListItem("No words", -1))

                    End If

                    tblLink.Visible = False
                    tblItem.Visible = False
                    tblTable.Visible = True
                    ' The word form is shown in table mode, whatever TreeIndex holds.
                    gGlossaryType.SetType(CInt(myData("GlossaryTypeID")), "Glossary", CInt(PortalList.SelectedValue), "", False, False)
                    EditGlossaryPane.Visible = True
                    ViewGlossaryPane.Visible = False

                    ' handle system messages
                    theMessage.MessageType = TypMessages.State
                    theMessage.TextMessage = "word edit-mode enabled."
                    theMessage2.MessageType = TypMessages.State
                    theMessage2.TextMessage = "word edit-mode enabled."
                Else
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Exclamation
                    theMessage.TextMessage = "Error reading the word."
                    theMessage2.MessageType = TypMessages.Exclamation
                    theMessage2.TextMessage = "Error reading the word."
                    EditGlossaryPane.Visible = False
                    ViewGlossaryPane.Visible = True
                End If

                If Not myData Is Nothing Then
                    myData.Close()
                End If
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        Private Sub GlossaryEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryEditBtn.Click
            ' this allows you to begin editing of a table item.

            Try

                ' sets object to the current table ID used for the calling module

                If Not GlossaryList.SelectedItem Is Nothing And Not TreeIndex.SelectedValue = "-1" Or IsNumeric(tGlossaryID.Text) And Not tGlossaryID.Text = "0" And TreeIndex.SelectedValue = "-1" Then
                    ' load the already existing item data
                    ' into the input controls of the 
                    ' current page layout for updating

                    If TreeIndex.SelectedValue <> "-1" Then
                        ' Tree mode edits the selected link. All Items mode edits the previewed
                        ' word.
                        Dim myData As SqlDataReader
                        myData = objHub.Glossary.GetSingleGlossaryLink(GlossaryList.SelectedValue)
                        ' checks if a record was found
                        If Not myData Is Nothing AndAlso myData.Read Then
                            ' sets the values of the labels, text and check boxes based on results
                            curGlossaryID.Text = myData("IDGlossaryLink")
                            ' Release and Sort are only held in labels and written back unchanged
                            ' by updateGlossary.
                            lgAltTitle.Text = myData("AltTitle")
                            lgRelease.Text = myData("Release")
                            lgSort.Text = myData("Sort")

                            TrueFalseDropdown(lgIsHome, myData("IsHome"))

                            ' The same type rules apply as when adding a link, except that the
                            ' link's current type is preselected.
                            If CInt(curGlossaryFocus.SelectedValue) = -1 Then

                                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, myData("GlossaryTypeID"), lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                                curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                                lgGlossaryType.Enabled = True
                            Else
                                Dim dr As SqlDataReader
                                dr = objHub.Glossary.GetSingleglossaryList(curGlossaryFocus.SelectedValue)
                                If dr.Read Then
                                    If dr("Filter") = -1 Then

                                        objControlUtils.GlobalTypeDropdown(dr("GlossaryTypeID"), myData("GlossaryTypeID"), lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                                        curFilterTypeID.Text = dr("GlossaryTypeID")
                                        lgGlossaryType.Enabled = True
                                    Else

                                        objControlUtils.GlobalTypeDropdown(dr("GlossaryTypeID"), dr("Filter"), lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                                        curFilterTypeID.Text = dr("GlossaryTypeID")
                                        lgGlossaryType.Enabled = False
                                    End If
                                Else

                                    objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, myData("GlossaryTypeID"), lgGlossaryType, PortalList.SelectedValue, "All Types", False, False)
                                    curFilterTypeID.Text = portalModule.SectionTypes.Section("Glossary").GlobalType
                                    lgGlossaryType.Enabled = True
                                End If
                                dr.Close()

                            End If
                            ' Set before the combo is filled so a later pick of another word
                            ' refreshes the title and type.
                            lgState.Text = "1"
                            ' Text and Value point at the linked word, so saving without a new
                            ' pick keeps the same word.
                            lgGlossary.Text = DBConvertNulls.CDBNull(myData("Title"), DBConvertNulls.DBDataTypes.NVarChar)
                            lgGlossary.Value = myData("GlossaryID")
                            EditGlossaryPane.Visible = True
                            ViewGlossaryPane.Visible = False
                            tblLink.Visible = True
                            tblTable.Visible = False
                            tblItem.Visible = False
                            ' handle system messages
                            theMessage.MessageType = TypMessages.State
                            theMessage.TextMessage = "glossary link edit-mode enabled."
                            theMessage2.MessageType = TypMessages.State
                            theMessage2.TextMessage = "glossary link edit-mode enabled."
                        Else
                            ' handle system messages
                            theMessage.MessageType = TypMessages.Exclamation
                            theMessage.TextMessage = "Error reading the glossary link."
                            theMessage2.MessageType = TypMessages.Exclamation
                            theMessage2.TextMessage = "Error reading the glossary link."
                            EditGlossaryPane.Visible = False
                            ViewGlossaryPane.Visible = True
                        End If
                        If Not myData Is Nothing Then myData.Close()
                    Else
                        If tGlossaryID.Text = "Unknown" Then
                            ' handle system messages
                            theMessage.MessageType = TypMessages.Exclamation
                            theMessage.TextMessage = "Please select a word from the dropdown before trying to edit."
                            theMessage2.MessageType = TypMessages.Exclamation
                            theMessage2.TextMessage = "Please select a word from the dropdown before trying to edit."
                            EditGlossaryPane.Visible = False
                            ViewGlossaryPane.Visible = True
                        Else
                            LoadGlossary(tGlossaryID.Text)

                        End If

                    End If
                Else

                    ' handle system messages
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select a word to edit first"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select a word to edit first"
                    EditGlossaryPane.Visible = False
                    ViewGlossaryPane.Visible = True
                End If
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                SetReturn()

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try


        End Sub

        Private Sub GlossaryReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryReleaseBtn.Click
            ' This button and function does two things that are similar.
            ' Current:
            '  1) Enables a disabled table item
            '  2) Releases an enabled table item
            Try

                ' Checks if the table item list box has something selected
                If Not GlossaryList.SelectedItem Is Nothing And Not TreeIndex.SelectedValue = "-1" Or IsNumeric(tGlossaryID.Text) And Not tGlossaryID.Text = "0" And TreeIndex.SelectedValue = "-1" Then
                    ' if there is a selected item then the sub is called
                    ' to try and enable or disable the table item

                    If TreeIndex.SelectedValue <> "-1" Then
                        ' Flips only the selected link's release; the word itself is unchanged.
                        objHub.Glossary.FlipGlossaryLinkRelease(GlossaryList.SelectedValue)
                    Else
                        ' FlipGlossaryRelease returns the word's new release value: 0 shows Not
                        ' Released, 1 Internal Only, anything else External.
                        Select Case objHub.Glossary.FlipGlossaryRelease(tGlossaryID.Text)
                            Case 0
                                tGlossaryRelease.Text = "Not Released"
                            Case 1
                                tGlossaryRelease.Text = "Internal Only"
                            Case Else
                                tGlossaryRelease.Text = "External"
                        End Select


                    End If
                    ' Clearing lgState stops a later combo change from refilling the link form.
                    lgState.Text = ""
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "The word was updated"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "The word was updated"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    ' if there is no selection then the system message is updated
                    ' with a reminder to select a table item to work with first.
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select a word to enable/disable"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select a word to enable/disable"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                End If

                SetReturn()

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        Private Sub TreeIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeIndex.SelectedIndexChanged
            Try
                SetReturn()
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

#Region " Combo Methods "

        ' Simple Profile List
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod2(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            ' Shared for the same reason as DbComboMethod: all inputs come from ServerState. On an
            ' exception it returns Nothing.
            Try
                Dim objUsers As New beldaVan.Data.UsersDB(CType(args.ServerState("Connection"), String))
                Return objUsers.GetAllUsers(args.Top, args.Query, CType(args.ServerState("PortalID"), Integer), 0, -1)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Function

        ' All Glossary for a language/country or portals
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object

            ' This method is Shared because DbCombo calls it with no page instance. Everything it
            ' needs, the connection string included, comes from ServerState, which Page_Load fills
            ' on every request. On an exception it publishes the error and returns Nothing, so the
            ' combo gets no results.
            Try
                Dim objGlossary As New BrivaVan.Data.GlossaryDB(CType(args.ServerState("Connection"), String))
                Return objGlossary.GetAllGlossary(CType(args.ServerState("GlobalType"), Integer), args.Top, args.Query, CType(args.ServerState("PortalID"), Integer), 0, CType(args.ServerState("ItemFilter"), Integer), 3, False, True, 0, CType(args.ServerState("EnumValue"), Integer), True)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

        End Function
#End Region

        ''' <summary>
        ''' Saves whichever form is showing: tblTable for a word, tblLink for a single link, tblItem
        ''' for one word's links to many tree items. The checks run in that order, so only the first
        ''' visible table is saved.
        ''' </summary>
        Private Sub updateGlossary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateGlossary.Click
            Try
                ' this is used to update or add a table item 
                ' depending on if the current ID is 0 or existing
                ' when the page loads
                Dim sysMessage As String = "", tmpID As Integer

                Dim ltrItem As ListItem, myLinkData As SqlDataReader
                ' creates string builder object to create the also see ID list

                If tblTable.Visible Then
                    ' builds the actual list so it matches what is expected in the database
                    For Each ltrItem In gAlsoSee.Items
                        ' Items 12 and 40 build ",12,40", and the next line drops the leading
                        ' comma to give "12,40". An empty list gives "".
                        sysMessage &= "," & ltrItem.Value
                    Next
                    If sysMessage.Length > 0 Then sysMessage = Right(sysMessage, sysMessage.Length - 1)

                    ' currentarticleID is an the current table row ID used if updating here.
                    ' sets up if the temp item id is new or existing

                    tmpID = 0
                    ' A non-numeric SuggestedFlag is saved as 0.
                    If IsNumeric(gSuggestedFlag.Text) Then
                        tmpID = gSuggestedFlag.Text
                    End If
                    ' An empty or "0" ID inserts. The returned ID is kept, so a second save
                    ' updates instead of inserting again.
                    If curGlossaryID.Text = "" Or curGlossaryID.Text = "0" Then
                        ' adds the new item
                        curGlossaryID.Text = objHub.Glossary.AddGlossary(gGlossaryType.IDGlobalType, portalModule.CurrentUser.UserID, Now, gTitle.Text, gWord.Text, gDefine.Text, gAutoActive.Checked, gRelease.SelectedValue, gPortalID.Text, sysMessage, tmpID)
                    Else

                        ' updates current item
                        objHub.Glossary.UpdateGlossary(curGlossaryID.Text, gGlossaryType.IDGlobalType, portalModule.CurrentUser.UserID, Now, gTitle.Text, gWord.Text, gDefine.Text, gAutoActive.Checked, gRelease.SelectedValue, gPortalID.Text, sysMessage, tmpID)
                    End If
                    ' The preview labels follow the saved word.
                    tGlossaryID.Text = curGlossaryID.Text
                    tGlossaryType.Text = gGlossaryType.Title
                    tGlossaryTitle.Text = gTitle.Text

                    tGlossaryRelease.Text = gRelease.SelectedItem.Text
                    CountItems()
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "The word was updated"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "The word was updated"


                ElseIf tblLink.Visible Then

                    ' A link needs a word: a missing Value or "0" is rejected and nothing is
                    ' saved.
                    If lgGlossary.Value Is Nothing OrElse lgGlossary.Value = "0" Then
                        theMessage.MessageType = TypMessages.Err
                        theMessage.TextMessage = "A word must be selected to link to"
                        theMessage2.MessageType = TypMessages.Err
                        theMessage2.TextMessage = "A word must be selected to link to"
                    Else
                        ' updates the item based on current item ID
                        If Not IsNumeric(lgRelease.Text) Then
                            ' A non-numeric release falls back to "0" before the update.
                            lgRelease.Text = "0"
                        End If
                        If curGlossaryID.Text = "" Or curGlossaryID.Text = "0" Then
                            ' New links get sort 999 and do not use lgSort.
                            curGlossaryID.Text = objHub.Glossary.AddGlossaryLink(lgAltTitle.Text, 999, lgGlossary.Value, TreeIndex.SelectedValue, curGlossaryFocus.SelectedValue, lgGlossaryType.SelectedValue, 1, lgIsHome.SelectedValue, False)
                        Else
                            objHub.Glossary.UpdateGlossaryLink(curGlossaryID.Text, lgAltTitle.Text, lgSort.Text, lgGlossary.Value, TreeIndex.SelectedValue, curGlossaryFocus.SelectedValue, lgGlossaryType.SelectedValue, lgRelease.Text, lgIsHome.SelectedValue)

                        End If
                        lgState.Text = ""
                        ' handle system messages
                        theMessage.MessageType = TypMessages.Information
                        theMessage.TextMessage = "The word link was updated"
                        theMessage2.MessageType = TypMessages.Information
                        theMessage2.TextMessage = "The word link was updated"
                    End If
                ElseIf tblItem.Visible Then

                    Dim myData As SqlDataReader = Nothing
                    ' Runs before the loop, and DeleteGlossaryLinks runs after it, for the same
                    ' list, word and portal. The loop in between only adds or updates links for
                    ' the tree items selected in linkList, so keep the three steps in this order.
                    objHub.Glossary.PrepGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, PortalList.SelectedValue)
                    ' Nothing is added when no tree item is selected or the first selected entry
                    ' has value -1. The calls before and after the loop still run.
                    If Not linkList.SelectedItem Is Nothing AndAlso linkList.SelectedItem.Value <> "-1" Then

                        ' sets temporary data reader with data item from database
                        Try
                        myData = objHub.Glossary.GetSingleGlossary(tGlossaryID.Text)

                        If myData.Read Then
                            ' insert active data
                            ' requests information for each active item in the item list
                            ' clear current entries.
                            ' turn on the new ones, make new ones and re-release new ones

                            For Each ltrItem In linkList.Items

                                If ltrItem.Selected = True Then
                                    myLinkData = objHub.Glossary.IsGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, ltrItem.Value)

                                    If Not myLinkData Is Nothing AndAlso myLinkData.Read Then
                                        ' An existing link with Release -1 is written back with 1,
                                        ' and any other existing link with 0. AltTitle, Sort, type
                                        ' and IsHome are kept.
                                        If myLinkData("Release") = -1 Then
                                            objHub.Glossary.UpdateGlossaryLink(myLinkData("IDGlossaryLink"), myLinkData("AltTitle"), myLinkData("Sort"), tGlossaryID.Text, ltrItem.Value, linkGlossaryFocus.SelectedValue, myLinkData("GlossaryTypeID"), 1, myLinkData("IsHome"))
                                        Else

                                            objHub.Glossary.UpdateGlossaryLink(myLinkData("IDGlossaryLink"), myLinkData("AltTitle"), myLinkData("Sort"), tGlossaryID.Text, ltrItem.Value, linkGlossaryFocus.SelectedValue, myLinkData("GlossaryTypeID"), 0, myLinkData("IsHome"))
                                        End If
                                    Else
                                        ' A new link takes the word's title and type.
                                        objHub.Glossary.AddGlossaryLink(myData("Title"), 999, tGlossaryID.Text, ltrItem.Value, linkGlossaryFocus.SelectedValue, myData("GlossaryTypeID"), 1, 0, False)

                                    End If

                                    myLinkData.Close()
                                End If
                            Next
                        End If
                        Finally
                            If Not myLinkData Is Nothing Then myLinkData.Close()
                            If Not myData Is Nothing Then myData.Close()
                        End Try
                    End If

                    objHub.Glossary.DeleteGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, PortalList.SelectedValue)
                End If


                ' Every branch returns to the view pane, so SetReturn also refreshes the grid.
                ViewGlossaryPane.Visible = True
                EditGlossaryPane.Visible = False

                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                SetReturn()


            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub UpDownBtn_Click(ByVal sender As System.Object, ByVal e As ImageClickEventArgs) Handles GlossaryDownBtn.Click, GlossaryUpBtn.Click
            Try
                Dim direction As String = CType(sender, ImageButton).CommandName
                ' this pulls in the current sort number
                ' of the current item in the list box
                ' to be used for moving up or down in the order.
                If Not GlossaryList.SelectedItem Is Nothing Then
                    Dim thePosition As Integer, arlItems As ArrayList, TempMover As GlossaryItem, changeUp As Integer = -1


                    ' sets up the temp direction change
                    ' temp direction change set to move
                    ' an item down by default
                    If direction = "down" Then

                        ' Any CommandName other than "down" is treated as a move up.
                        thePosition = 3
                        If GlossaryList.SelectedIndex < GlossaryList.Items.Count - 1 Then
                            changeUp = GlossaryList.SelectedIndex + 1
                        End If
                    Else

                        thePosition = -3
                        If GlossaryList.SelectedIndex > 0 Then
                            changeUp = GlossaryList.SelectedIndex - 1
                        End If
                    End If

                    Dim objItems As New GlossaryItem

                    ' The selected link is found in arlItems by its ID, because GlossaryList may
                    ' be narrowed by the type filter. A link not found there throws and is
                    ' published by the catch.
                    arlItems = objItems.GetWords(Me.Context.Items("connectionString"), TreeIndex.SelectedValue, curGlossaryFocus.SelectedValue)
                    TempMover = Nothing
                    For Each objFind As GlossaryItem In arlItems
                        If CStr(objFind.Id) = GlossaryList.SelectedValue Then TempMover = objFind
                    Next

                    ' The selected item's Order moves by 3, e.g. Order 20 becomes 23 going down or
                    ' 17 going up, before OrderItems is run on the whole list. Every item's Order
                    ' is then written back, not only the moved one.
                    TempMover.Order = TempMover.Order + thePosition
                    objItems.OrderItems(arlItems)
                    Dim objOrd As GlossaryItem
                    For Each objOrd In arlItems
                        objHub.Glossary.UpdateGlossaryLinkOrder(objOrd.Id, objOrd.Order)
                    Next

                    ' displays system message
                    theMessage.MessageType = TypMessages.State
                    theMessage.TextMessage = "Item has been moved."
                    theMessage2.MessageType = TypMessages.State
                    theMessage2.TextMessage = "Item has been moved."
                Else
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select an item to move"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select an item to move"
                End If

                SetReturn()
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
        ''' <summary>
        ''' Fills the preview labels for one word. Release 0 shows Not Released and any other value,
        ''' 1 included, shows External.
        ''' </summary>
        Private Sub SetGlossaryPreview(ByVal IDGlossary As Integer)
            ' This displays the preview values of the selected word:
            ' its title, its type and whether it was released.

            Try
                Dim myData As SqlDataReader

                myData = objHub.Glossary.GetSingleGlossaryShort(IDGlossary, portalModule.SectionTypes.Section("Glossary").GlobalType)
                ' Set before the lookup, so the ID counts as a selected word even when no row is
                ' found.
                tGlossaryID.Text = IDGlossary
                If Not myData Is Nothing Then
                    If myData.Read Then
                        tGlossaryTitle.Text = myData("Title")
                        tGlossaryType.Text = myData("TypeTitle")
                        Select Case myData("Release")

                            Case 0
                                tGlossaryRelease.Text = "Not Released"
                            Case Else
                                tGlossaryRelease.Text = "External"

                        End Select

                    Else
                        ' With no row, the title falls back to the combo's text.
                        tGlossaryTitle.Text = tGlossarys.Text
                        tGlossaryType.Text = "Unknown"
                        tGlossaryRelease.Text = "Unknown"

                    End If
                Else
                    tGlossaryTitle.Text = tGlossarys.Text
                    tGlossaryType.Text = "Unknown"
                    tGlossaryRelease.Text = "Unknown"

                End If
                If Not myData Is Nothing Then myData.Close()
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        Private Sub lgGlossary_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lgGlossary.SelectedItemChanged
            Try
                ' Acts only while a link form was opened by Add or Edit (lgState "1"). Save,
                ' Delete, Release, Release All and Sync clear it.
                If lgState.Text = "1" And IsNumeric(lgGlossary.Value) Then

                    Dim dr As SqlDataReader, liGlc As ListItem

                    ' -1 looks the word up without restricting the type.
                    dr = objHub.Glossary.GetSingleGlossaryShort(lgGlossary.Value, -1)
                    If Not dr Is Nothing Then
                        If dr.Read Then

                            lgAltTitle.Text = dr("Title")
                            ' The type is copied only when the type dropdown is enabled and
                            ' curFilterTypeID equals the section's global type. That holds when no
                            ' list is chosen, no list row was found, or the list's type is the
                            ' section type.
                            If IsNumeric(curFilterTypeID.Text) And lgGlossaryType.Enabled Then
                                If CType(curFilterTypeID.Text, Integer) = portalModule.SectionTypes.Section("Glossary").GlobalType Then

                                    ' FindByValue returns Nothing when the word's type is not in
                                    ' the dropdown, and the selection is then left alone.
                                    liGlc = lgGlossaryType.Items.FindByValue(dr("GlossaryTypeID"))
                                    If Not IsNothing(liGlc) Then
                                        lgGlossaryType.ClearSelection()
                                        liGlc.Selected = True
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If Not dr Is Nothing Then dr.Close()
                    ' Keeps the link form showing after the combo's postback.
                    EditGlossaryPane.Visible = True
                    ViewGlossaryPane.Visible = False


                End If
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub tGlossarys_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tGlossarys.SelectedItemChanged
            Try
                ' A non-numeric combo value previews -1, which shows the fallback labels.
                If IsNumeric(tGlossarys.Value) Then
                    SetGlossaryPreview(CType(tGlossarys.Value, Integer))
                Else
                    SetGlossaryPreview(-1)
                End If

                ' The edit form closes whenever another word is picked.
                EditGlossaryPane.Visible = False
                ViewGlossaryPane.Visible = True

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
        Private Sub GlossaryViewBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryViewBtn.Click
            Try
                ' this allows you to begin editing of a table item.

                ' sets object to the current table ID used for the calling module

                Dim sysMessage As String = "", tempVal As String = ""

                If Not GlossaryList.SelectedItem Is Nothing Then

                    Dim myData As SqlDataReader
                    myData = objHub.Glossary.GetSingleGlossaryLink(GlossaryList.SelectedValue)

                    If Not myData Is Nothing AndAlso myData.Read Then
                        ' Opens the word behind the selected link in the word form. TreeIndex is
                        ' left as it is.
                        LoadGlossary(myData("GlossaryID"))

                    Else

                        ' handle system messages
                        theMessage.MessageType = TypMessages.Exclamation
                        theMessage.TextMessage = "Error locating actual word"
                        theMessage2.MessageType = TypMessages.Exclamation
                        theMessage2.TextMessage = "Error locating actual word"

                        SetReturn()
                    End If
                    If Not myData Is Nothing Then myData.Close()
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True

                Else
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select a word link to view actual word"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select a word link to view actual word"
                    SetReturn()

                End If

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try


        End Sub
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged

            Try
                ' Forms are closed before the rebind so that BindData also refreshes the grid for
                ' the new portal.
                ViewGlossaryPane.Visible = True
                EditGlossaryPane.Visible = False
                tblLink.Visible = False
                tblItem.Visible = False
                tblTable.Visible = False

                ' The count falls back to all types while the filter has no selection.
                If itemFilter.SelectedItem Is Nothing Then
                    GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, -1)
                Else
                    GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, itemFilter.SelectedValue)
                End If
                SetReturn()

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub itemFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itemFilter.SelectedIndexChanged
            Try
                SetReturn()

                CountItems()


            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
        Private Sub CountItems()
            Try
                GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, itemFilter.SelectedValue)
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub gAddWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gAddWord.Click
            Try
                If IsNumeric(gGlossary.Value) Then

                    ' "(NEW) " only marks entries added in this session. The saved string keeps
                    ' only the values.
                    gAlsoSee.Items.Add(New ListItem("(NEW) " & gGlossary.Text, gGlossary.Value))
                    gGlossary.Reset()
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "The word was added"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "The word was added"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True


                Else
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select a word to add to 'See Also'"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select a word to add to 'See Also'"

                End If
                ' Disabled again until gGlossary_SelectedItemChanged reports a new pick, which
                ' stops the same word from being added twice by repeated clicks.
                gAddWord.Enabled = False


            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub gRemoveWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gRemoveWord.Click
            Try

                If Not gAlsoSee.SelectedItem Is Nothing Then
                    gAlsoSee.Items.Remove(gAlsoSee.SelectedItem)

                    ' handle system messages
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "The word was removed"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "The word was removed"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True


                Else
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Please select a word to remove from 'See Also'"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Please select a word to remove from 'See Also'"
                End If
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub gGlossary_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gGlossary.SelectedItemChanged
            Try


                gAddWord.Enabled = True
            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub GlossarySyncAll_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossarySyncAll.Click
            Try
                Dim ii As Integer, jj As Integer, dsSource As DataSet, dsData As DataSet

                Dim tmpDV As DataView

                If TreeIndex.SelectedValue <> "-1" Then
                    ' syncs the lists so that items within the tree 
                    dsSource = objHub.Glossary.GetGlossaryDS(0, PortalList.SelectedValue, -1, False)
                    dsData = objHub.Glossary.GetGlossaryByTreeItemDS(curGlossaryFocus.SelectedValue, TreeIndex.SelectedValue, -1, True)


                    tmpDV = New DataView(dsData.Tables(0))
                    ' jj starts at the number of links already at this tree item, and each added
                    ' word takes jj + 2, stepping by 2. With 5 existing links and 3 missing words,
                    ' the new sorts are 7, 9 and 11.
                    jj = tmpDV.Count
                    If Not dsSource.Tables(0) Is Nothing Then
                        For ii = 0 To dsSource.Tables(0).Rows.Count - 1

                            ' A word already linked here is skipped, so running the sync twice
                            ' adds nothing new.
                            tmpDV.RowFilter = "IDGlossary=" & dsSource.Tables(0).Rows(ii).Item("IDGlossary")
                            If tmpDV.Count = 0 Then
                                ' adds the glossary items into the tree
                                objHub.Glossary.AddGlossaryLink(dsSource.Tables(0).Rows(ii).Item("Title"), jj + 2, dsSource.Tables(0).Rows(ii).Item("IDGlossary"), TreeIndex.SelectedValue, curGlossaryFocus.SelectedValue, dsSource.Tables(0).Rows(ii).Item("GlossaryTypeID"), 1, 0, False)
                                jj += 2
                            End If

                            tmpDV.RowFilter = ""
                        Next
                    End If

                    ' handle system messages
                    lgState.Text = ""
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "The words have been synced"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "The words have been synced"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "You can not sync unless you choose a tree level"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "You can not sync unless you choose a tree level"
                End If
                SetReturn()


            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub GlossaryReleaseAllBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryReleaseAllBtn.Click
            Try

                If TreeIndex.SelectedValue <> "-1" Then
                    ' Releases every link at this tree item within the chosen list and type
                    ' filter.
                    objHub.Glossary.FlipGlossaryByTreeItem(1, curGlossaryFocus.SelectedValue, TreeIndex.SelectedValue, itemFilter.SelectedValue)
                    lgState.Text = ""
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "The glossary links have been released"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "The glossary links have been released"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True

                Else

                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "You must select a tree level to release"
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "You must select a tree level to release"
                End If
                SetReturn()

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
        Private Sub GlossaryLinkBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryLinkBtn.Click
            Try
                Dim doView As Boolean = True, dsData As SqlDataReader, dd As SqlDataReader, liGlc As ListItem, strBig As String
                theMessage.MessageType = TypMessages.State
                theMessage.TextMessage = "Link-mode enabled"
                theMessage2.MessageType = TypMessages.State
                theMessage2.TextMessage = "Link-mode enabled"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                ' In tree mode the word comes from the selected link, through the preview. In All
                ' Items mode the previewed word in tGlossaryID is used as it is.
                If TreeIndex.SelectedValue <> "-1" Then
                    If Not GlossaryList.SelectedItem Is Nothing Then

                        dsData = objHub.Glossary.GetSingleGlossaryLink(GlossaryList.SelectedValue)
                        If Not dsData Is Nothing AndAlso dsData.Read Then
                            SetGlossaryPreview(dsData("GlossaryID"))
                        Else
                            theMessage.MessageType = TypMessages.Exclamation
                            theMessage.TextMessage = "Glossary link not found."
                            theMessage2.MessageType = TypMessages.Exclamation
                            theMessage2.TextMessage = "Glossary link not found."
                            doView = False
                        End If
                        If Not dsData Is Nothing Then dsData.Close()
                    Else
                        theMessage.MessageType = TypMessages.Err
                        theMessage.TextMessage = "Select an item from the list to edit link properties"
                        theMessage2.MessageType = TypMessages.Err
                        theMessage2.TextMessage = "Select an item from the list to edit link properties"
                        doView = False
                    End If
                End If

                If doView Then
                    ' adds additional link option to the link list
                    EditGlossaryPane.Visible = True
                    ViewGlossaryPane.Visible = False
                    tblTable.Visible = False
                    tblLink.Visible = False
                    tblItem.Visible = True
                    ' The link form shows the title from the preview labels, so the preview must
                    ' be set first.
                    linkGlossaryTitle.Text = tGlossaryTitle.Text
                    objHub.Glossary.GlossaryFocusDropdown(curGlossaryFocus.SelectedValue, linkGlossaryFocus, PortalList.SelectedValue, "No Lists", "Not Specified", -1)
                    ' Every tree item of the portal is offered, starting from the root.
                    objControlUtils.TreeDropdown(linkList, -1, -1, True, PortalList.SelectedValue, "No Trees", "Not Specified", -1, True)

                    dd = objHub.Glossary.GetGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, PortalList.SelectedValue)


                    If Not dd Is Nothing Then
                        If dd.HasRows Then
                            linkList.ClearSelection()
                            While dd.Read
                                ' Entries are matched by TreeItemID. Links to tree items that are
                                ' not in the dropdown are skipped.
                                liGlc = linkList.Items.FindByValue(dd("TreeItemID"))
                                If Not liGlc Is Nothing Then
                                    liGlc.Selected = True
                                    strBig = ""

                                    ' this displays the alternative title if needed
                                    If dd("Title") <> dd("AltTitle") Then
                                        strBig = " [" & dd("AltTitle") & "]"
                                    End If

                                    ' this shows different types in the item list 
                                    If dd("GlossaryTypeID") <> dd("TypeID") Then
                                        strBig = " (Types Differ) " & strBig
                                    End If
                                    If dd("LinkRelease") = 1 Then
                                        liGlc.Text = liGlc.Text & " ( ON ) " & strBig
                                    Else
                                        liGlc.Text = liGlc.Text & " (OFF) " & strBig
                                    End If
                                End If

                            End While
                        End If

                    End If

                    dd.Close()


                End If


            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub linkGlossaryFocus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles linkGlossaryFocus.SelectedIndexChanged
            Try
                Dim strBig As String = "", rdrPRelease As SqlDataReader, liGlink As ListItem


                ' Works only in All Items mode with a previewed word ID other than 0.
                If IsNumeric(tGlossaryID.Text) And Not tGlossaryID.Text = "0" And TreeIndex.SelectedValue = "-1" Then


                    theMessage.MessageType = TypMessages.State
                    theMessage.TextMessage = "Link-mode enabled"
                    theMessage2.MessageType = TypMessages.State
                    theMessage2.TextMessage = "Link-mode enabled"
                    EditGlossaryPane.Visible = True
                    ViewGlossaryPane.Visible = False
                    tblTable.Visible = False
                    tblLink.Visible = False
                    tblItem.Visible = True

                    objHub.Glossary.GlossaryFocusDropdown(linkGlossaryFocus.SelectedValue, linkGlossaryFocus, PortalList.SelectedValue, "No Lists", "Not Specified", -1)
                    ' Here the tree starts at the chosen list's start item instead of the root.
                    objControlUtils.TreeDropdown(linkList, -1, objHub.Glossary.GetStartItemByGlossaryList(linkGlossaryFocus.SelectedValue), True, PortalList.SelectedValue, "No Trees", "Not Specified", -1, True)
                    rdrPRelease = objHub.Glossary.GetGlossaryLinks(linkGlossaryFocus.SelectedValue, tGlossaryID.Text, PortalList.SelectedValue)


                    If Not rdrPRelease Is Nothing Then
                        If rdrPRelease.HasRows Then
                            linkList.ClearSelection()
                            While rdrPRelease.Read
                                liGlink = linkList.Items.FindByValue(rdrPRelease("TreeItemID"))
                                If Not liGlink Is Nothing Then
                                    liGlink.Selected = True
                                    strBig = ""

                                    If rdrPRelease("Title") <> rdrPRelease("AltTitle") Then
                                        strBig = " [" & rdrPRelease("AltTitle") & "]"
                                    End If

                                    ' this shows different types in the item list 
                                    If rdrPRelease("GlossaryTypeID") <> rdrPRelease("TypeID") Then
                                        strBig = " (Types Differ) " & strBig
                                    End If
                                    If rdrPRelease("LinkRelease") = 1 Then
                                        liGlink.Text = liGlink.Text & " ( ON ) " & strBig
                                    Else
                                        liGlink.Text = liGlink.Text & " (OFF) " & strBig
                                    End If
                                End If
                            End While
                        End If
                    End If
                    rdrPRelease.Close()
                Else

                    theMessage.MessageType = TypMessages.Exclamation
                    theMessage.TextMessage = "Please select an Glossary from the dropdown before trying to link."
                    theMessage2.MessageType = TypMessages.Exclamation
                    theMessage2.TextMessage = "Please select an Glossary from the dropdown before trying to link."
                    EditGlossaryPane.Visible = False
                    ViewGlossaryPane.Visible = True
                End If

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub curGlossaryFocus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles curGlossaryFocus.SelectedIndexChanged
            Try

                ViewGlossaryPane.Visible = True
                EditGlossaryPane.Visible = False
                tblLink.Visible = False
                tblItem.Visible = False
                tblTable.Visible = False
                If itemFilter.SelectedItem Is Nothing Then
                    GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, -1)
                Else
                    GlossaryCount.Text = objHub.Glossary.CountGlossary(PortalList.SelectedValue, itemFilter.SelectedValue)
                End If
                ' -3 asks for the first tree entry of the newly chosen list.
                SetReturn(-3)

            Catch ex As Exception
                ' catches errors and writes them to the Event log, adds additional info to the page if needed. 
                '  Additonal Info can be info that can help with debugging or addtional information for a user on how to fix the problem
                '  info can be plain text or html
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
        ''' <summary>
        ''' curSort is applied as the DataView sort in BindListing. An empty value leaves the stored
        ''' order.
        ''' </summary>
        Public Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles displayGrid.SortCommand
            ' This is called when ever the grid associated 
            ' to this subroutine is sortable and is clicked
            ' in the header to sort the grid based on the header.

            ' this sets the current sort type to the expression pass in from the grid
            ' basically the database call is made with that sort type.
            curSort.Text = e.SortExpression

            ' sets return values
            SetReturn()
        End Sub

        Public Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles NextSet.Click, First.Click, Previous.Click, Last.Click
            '           It is called by any Pager button that is associated to the function in the Handles clause
            ' arguments:
            '               sender = linkbutton that was clicked to call the function
            Dim arg As String = CStr(CallByName(sender, "CommandArgument", vbGet))

            ' This changes the paging number based on what button was pressed in the pager
            Select Case arg
                ' "next" stops on the last page and "prev" stops at page 0. Any other argument,
                ' "first" included, goes to page 0. The index takes effect when SetReturn rebinds
                ' with the view pane showing.
                Case "next"
                    If displayGrid.CurrentPageIndex < (displayGrid.PageCount - 1) Then
                        displayGrid.CurrentPageIndex += 1
                    End If
                Case "prev"
                    If displayGrid.CurrentPageIndex > 0 Then displayGrid.CurrentPageIndex -= 1
                Case "last"
                    displayGrid.CurrentPageIndex = displayGrid.PageCount - 1
                Case Else
                    displayGrid.CurrentPageIndex = 0
            End Select
            ' sets return values
            SetReturn()
        End Sub
        ''' <summary>
        ''' A larger page size can leave the index past the last page, so paging restarts at page 0.
        ''' </summary>
        Public Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click
            ' change the page to the 1st page when a new per page button is pressed
            displayGrid.CurrentPageIndex = 0

            ' sets return values
            SetReturn()
        End Sub


        ''' <summary>
        ''' Loads every word of the portal once and filters in a DataView. Status -2 means any
        ''' status and type -1 means all types.
        ''' </summary>
        Public Sub BindListing(ByVal TheID As Integer)
            ' Called during pageload from the initial query builder and Anytime a filter sort or per page is changed
            Dim objGlossary As DataSet
            Dim objDbSwitcher As DataView
            Dim tempID As Integer = -1, ltCat As ListItem
            Try

                ' This checks if a release filter was not selected if so with the following code applied
                If filterStatus.SelectedItem Is Nothing Then
                    StatusFilterDropdown(filterStatus, -2, True, True)
                Else
                    StatusFilterDropdown(filterStatus, filterStatus.SelectedValue, True, True)
                End If

                If filterType.SelectedItem Is Nothing Then
                    portalModule.SectionTypes.Section("Glossary").GlobalTypeDropdown(-1, filterType, portalModule.PortalID, "No Types", "All Types", False, True, False, False)
                Else
                    portalModule.SectionTypes.Section("Glossary").GlobalTypeDropdown(filterType.SelectedValue, filterType, portalModule.PortalID, "No Types", "All Types", False, True, False, False)
                End If



                ' Execute SP to get a record set
                objGlossary = objHub.Glossary.GetAllGlossary(portalModule.SectionTypes.Section("Glossary").GlobalType, 0, "", PortalList.SelectedValue, 0, -1, 3, False, False, 0, portalModule.SectionTypes.Section("Glossary").Value, True)

                ' The row filters below are set from the status and type dropdowns
                objDbSwitcher = New DataView(objGlossary.Tables(0))

                ' This is to sort the grid based on the current sort option
                objDbSwitcher.Sort = curSort.Text

                ' This is the filter template when filters are turned on
                If filterStatus.SelectedValue() = "-2" Then
                    If filterType.SelectedValue = "-1" Then
                        objDbSwitcher.RowFilter = ""
                        no.Text = "No words are available"
                    Else
                        objDbSwitcher.RowFilter = "GlossaryTypeID=" & filterType.SelectedValue
                        no.Text = "No words are available - Remove type to locate more."
                    End If
                Else
                    If filterType.SelectedValue() = "-1" Then
                        objDbSwitcher.RowFilter = "Release=" & filterStatus.SelectedValue
                        no.Text = "No words are available - Remove filter to locate more."
                    Else
                        ' Status 1 with type 7 gives "Release=1 AND GlossaryTypeID=7".
                        objDbSwitcher.RowFilter = "Release=" & filterStatus.SelectedValue & " AND GlossaryTypeID=" & filterType.SelectedValue
                        no.Text = "No words are available - Remove filter and type to locate more."
                    End If
                End If

                ' this is the database to be displayed on the page
                displayGrid.DataSource = objDbSwitcher
                ' gathers grid record count
                ResultCount = objDbSwitcher.Count
                ' Displays the record count

                lblPageCount2.Visible = True
                RecordCount2.Visible = True


                If ResultCount > 0 Then
                    ' Write in record count as 1 item found if it is 1, else it is witten as items found
                    If ResultCount = 1 Then
                        RecordCount2.Text = ResultCount & " word found"
                    Else
                        RecordCount2.Text = ResultCount & " words found"
                    End If
                    no.Visible = False
                    displayGrid.Visible = True
                Else
                    lblPageCount2.Visible = False
                    RecordCount2.Visible = False
                    no.Visible = True
                    displayGrid.Visible = False
                End If


                ' Pager Dropdown will add all pages as options in the dropdownlist
                PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

                ' The first load shows 10 rows per page.
                If Not Page.IsPostBack Then
                    displayGrid.PageSize = 10
                    displayGrid.CurrentPageIndex = 0
                Else

                    If IsNumeric(ps.SelectedValue) Then
                        ' The page-size value is multiplied by ten, so 3 gives 30 rows.
                        displayGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                    Else
                        displayGrid.PageSize = 10
                    End If
                End If

                If displayGrid.CurrentPageIndex > 0 And displayGrid.CurrentPageIndex * displayGrid.PageSize >= ResultCount Then
                    displayGrid.CurrentPageIndex = Math.Max(0, (ResultCount - 1) \ displayGrid.PageSize)
                End If
                ' binds data to the display grid object for this function
                displayGrid.DataBind()


                If displayGrid.CurrentPageIndex <> 0 Then
                    First.Visible = True
                    Previous.Visible = True
                Else
                    First.Visible = False
                    Previous.Visible = False
                End If

                ' With one page, index 0 equals PageCount - 1, so Next and Last are hidden.
                If displayGrid.CurrentPageIndex <> displayGrid.PageCount - 1 Then
                    NextSet.Visible = True
                    Last.Visible = True
                Else
                    NextSet.Visible = False
                    Last.Visible = False
                End If

                ' Page index 1 of 5 reads "Page 2 of 5 - ".
                lblPageCount2.Text = "Page " & (displayGrid.CurrentPageIndex + 1) & " of " & displayGrid.PageCount & " - "

                ' The pager shows whenever the listing was built, even with no rows.
                PageOptions.Visible = True
                ps.Visible = True

                ' turns this on to show the next page buttom (this function is 
                ' considered a page refresh) 
                updatebutton.Visible = True
            Catch ex As Exception
                ' if the find type dropdowns become not active then all values should be showing up until 
                ' one is selected
                ' at the least reset the page of this grid back to 0
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
                displayGrid.CurrentPageIndex = 0
            End Try

        End Sub

        ''' <summary>
        ''' Only data rows are styled, so header, footer and pager rows are left alone.
        ''' </summary>
        Public Sub Grid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles displayGrid.ItemDataBound
            ' Each line in the grid is checked here as it is added to the grid
            ' this function handles most of the work for creating a line from the database row information
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                '	adds grid item highlighting to active the active row in the grid
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")

                '	adds grid item highlighting to deactive the active row in the grid
                ' depending on what type of item it is. This item is regular or alternate style:
                If e.Item.ItemType = ListItemType.Item Then
                    ' Mouse-out restores the row's own style class, which differs for alternating
                    ' rows.
                    e.Item.Attributes.Add("onmouseout", "this.className='" & displayGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & displayGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                ' sets objects for that specific item in the row
                Dim objStatus As Label = CType(e.Item.FindControl("wrdStatus"), Label)
                Dim objName As Label = CType(e.Item.FindControl("wrdTitle"), Label)
                Dim objType As Label = CType(e.Item.FindControl("wrdType"), Label)
                Dim objLastUpdated As Label = CType(e.Item.FindControl("wrdDate"), Label)
                Dim objView As ImageButton = CType(e.Item.FindControl("wrdEdit"), ImageButton)
                Dim objDelete As ImageButton = CType(e.Item.FindControl("wrdDelete"), ImageButton)
                Dim objLink As ImageButton = CType(e.Item.FindControl("wrdLink"), ImageButton)

                ' if the is a name objects (it really is) it sets the value for that object based on
                ' column in the database object from the row specified 
                If Not objName Is Nothing Then
                    objName.Text = DataBinder.Eval(e.Item.DataItem, "Title")
                End If

                ' sets the type object values and tool tip
                Try
                    ' A failed type lookup is ignored and leaves the label empty.
                    If Not objType Is Nothing Then
                        objType.Text = portalModule.SectionTypes.Section("Glossary").ReadType(DataBinder.Eval(e.Item.DataItem, "GlossaryTypeID"), beldaVan.Data.GlobalType.Title, portalModule.PortalID, False, False)
                        ' A trailing colon is removed from the type title.
                        If objType.Text.EndsWith(":") Then
                            objType.Text = objType.Text.TrimEnd(":")
                        End If

                        objType.ToolTip = portalModule.SectionTypes.Section("Glossary").ReadType(DataBinder.Eval(e.Item.DataItem, "GlossaryTypeID"), beldaVan.Data.GlobalType.InfoText, portalModule.PortalID, False, False)
                    End If
                Catch ex As Exception

                End Try


                ' sets the last updated value for the row
                If Not objLastUpdated Is Nothing Then
                    objLastUpdated.Text = DataBinder.Eval(e.Item.DataItem, "LastUpdated")
                End If

                ' sets the status value for the row based on the status value of the row
                If Not objStatus Is Nothing Then
                    ' Status labels follow the same codes as the list prefixes: -1 New, 0 Hidden,
                    ' 1 Internal, 2 External.
                    Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                        Case -1
                            objStatus.Text = "New"
                        Case 0
                            objStatus.Text = "Hidden"
                        Case 1
                            objStatus.Text = "Internal"
                        Case 2
                            objStatus.Text = "External"
                        Case Else
                            objStatus.Text = "Unknown"
                    End Select

                End If
                If Not objView Is Nothing Then
                    ' Edit_Click reads the word ID from here.
                    objView.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGlossary")
                End If

                ' checks if the link image needs to be hidden
                If Not objLink Is Nothing Then
                    ' Visible reads false whenever a parent control such as rowList is hidden. So
                    ' the link icon and its column only appear while the tree-item list is
                    ' showing.
                    If GlossaryList.Visible Then
                        ' sets the link out value for the row
                        If idHash.ContainsKey(DataBinder.Eval(e.Item.DataItem, "IDGlossary")) Then
                            objLink.ImageUrl = objPageUtils.BuildImagePath("admin/linkdelete.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                            objLink.CommandArgument = idHash.Item(DataBinder.Eval(e.Item.DataItem, "IDGlossary"))
                        Else
                            objLink.ImageUrl = objPageUtils.BuildImagePath("admin/linkadd.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                            objLink.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGlossary")
                            objLink.AlternateText = DataBinder.Eval(e.Item.DataItem, "Title")
                        End If
                    End If
                    objLink.Visible = GlossaryList.Visible
                End If

                ' sets the command argument for the delete button of that row and creates
                ' the javascript for the ugly confirm box
                If Not objDelete Is Nothing Then
                    objDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGlossary")
                    ' The confirm stops the row delete postback on cancel.
                    objDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                End If
            End If
        End Sub

        ' this is a basic delete item sub that passes the current item ID to the stored proc to have something be deleted
        Public Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
            ' Deletes the word by the ID set in Grid_ItemDataBound.
            If Not CType(sender, ImageButton).CommandName Is Nothing AndAlso IsNumeric(CType(sender, WebControls.ImageButton).CommandArgument) Then
                objHub.Glossary.DeleteGlossary(CType(sender, WebControls.ImageButton).CommandArgument)
                ' handle system messages
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = " Glossary deleted"
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = " Glossary deleted"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

            End If
            SetReturn()

            EditGlossaryPane.Visible = False
            ViewGlossaryPane.Visible = True

        End Sub

        ' this is a update Edit page wrapper for a single table item
        ' checks if a the command argument is a number first before clicking the button
        Public Sub Edit_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
            ' TreeIndex is switched to the "-1" entry so the SetReturn rebind shows word mode
            ' around the loaded word.
            If IsNumeric(CType(sender, WebControls.ImageButton).CommandArgument) Then
                ' sets dropdown back to 0
                TreeIndex.ClearSelection()
                Dim myLi As ListItem
                myLi = TreeIndex.Items.FindByValue("-1")
                myLi.Selected = True
                LoadGlossary(CType(sender, WebControls.ImageButton).CommandArgument)
            End If
            SetReturn()
        End Sub

        ' this is a basic URL link/delink item sub that passes the current item ID to the stored proc to have something be linked/delinked
        Public Sub Link_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
            If IsNumeric(CType(sender, WebControls.ImageButton).CommandArgument) Then
                ' The action depends on the image URL ending in linkadd.gif as set in
                ' Grid_ItemDataBound. In that case CommandArgument is a word ID, otherwise it is a
                ' link ID.
                If CType(sender, WebControls.ImageButton).ImageUrl.EndsWith("linkadd.gif") Then
                    ' adds the item if the button is set to add
                    objHub.Glossary.AddGlossaryLink(CType(sender, WebControls.ImageButton).AlternateText, 999, CType(sender, WebControls.ImageButton).CommandArgument, TreeIndex.SelectedValue, curGlossaryFocus.SelectedValue, -1, 1, 0, False)
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "URL link added"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "URL link added"
                Else
                    ' removes the item if the button is set to remove

                    objHub.Glossary.DeleteGlossaryLink(CType(sender, WebControls.ImageButton).CommandArgument, False)
                    ' handle system messages
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "URL link deleted"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "URL link deleted"

                End If
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

            End If
            SetReturn()
        End Sub

        Private Sub filterType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filterType.SelectedIndexChanged
            ' Rebinds so the grid applies the new type filter.
            SetReturn()
        End Sub
    End Class
End Namespace
