' Edits scripts and their script blocks for a portal through the Script API of BrivaVan.Data.Hub.
' Page_Init gets or creates shared helper objects. Page_Load draws the script view on the first
' request only. Each postback handler changes the state held in the curScriptID and
' curScriptBlockID labels, then calls SetReturn. SetReturn picks a view and calls GetProperty,
' which rebuilds the portal, script and block lists. Add and edit handlers fill the edit panes,
' and the update handlers write through the Hub and keep the returned ID current.
Imports System.web.httputility
Imports beldaVan
Namespace BrivaVan.EditMods
	'''<summary>
	'''		Summary of EditScripts.
	'''</summary>
    Public Class EditScripts
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' Stays 0 in this code, so the non-single-item first load calls GetProperty(0, 0, Script)
        ''' and curScriptID starts as "0", which is numeric and so lets the script list load.
        ''' </summary>
        Private itemId As Integer = 0
        ''' <summary>
        ''' Section selectors for GetProperty and SetReturn.
        ''' </summary>
        Private Const Script As Integer = 1
        Private Const ScriptBlock As Integer = 2

#Region " Other Controls "
        ''' <summary>
        ''' Declared here but never assigned or read in this class.
        ''' </summary>
        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' The control itself, reached through its PortalModuleControl members (ReadObject,
        ''' SetObject, ReturnInt, ModuleConfiguration, CurrentUser).
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me
#End Region

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'The following placeholder declaration is required by the Web Form Designer.
        Private designerPlaceholderDeclaration As System.Object

        ''' <summary>
        ''' Runs before Page_Load, so the three helpers are ready before Page_Load calls
        ''' objPageUtils and GetProperty uses objControlUtils and objHub.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' ReadObject fills objControlUtils with a stored object under the key
            ' "System.Dropdowns" when it returns True. When it returns False, a new DropDowns is
            ' built and the value returned by SetObject is kept. Context.Items("connectionString")
            ' must be set before Init.
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request))
            End If
            ' Same get-or-create pattern under the key "System.Utilities". This helper also
            ' receives Application and Server.
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server))
            End If
            ' Same pattern for the data hub. Every list read and every write in this control goes
            ' through objHub.Script.
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub) Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")))
            End If
        End Sub

#End Region

#Region " Code Behind Controls "

        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        ''' <summary>
        ''' theMessage and theMessage2 always get the same type and text. SystemMSG1 and SystemMSG2
        ''' are the panels each handler makes visible so that both copies are shown.
        ''' </summary>
        Protected WithEvents theMessage As beldaVan.Control.MessageControl

        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel

        ''' <summary>
        ''' The labels and the block-name text box below act as the page state between postbacks.
        ''' curScriptID and curScriptBlockID decide which view SetReturn rebuilds.
        ''' </summary>
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
        Protected WithEvents titleRelease As System.Web.UI.WebControls.Label
        Protected WithEvents curScriptID As System.Web.UI.WebControls.Label
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList

        Protected WithEvents ScriptList As System.Web.UI.WebControls.ListBox
        Protected WithEvents ScriptReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptGroupBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents sTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents sRelease As System.Web.UI.WebControls.Label
        Protected WithEvents sLanguage As System.Web.UI.WebControls.TextBox
        Protected WithEvents sSource As System.Web.UI.WebControls.TextBox
        Protected WithEvents sType As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateScript As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelScript As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditScriptPane As System.Web.UI.WebControls.Panel
        Protected WithEvents curScriptBlockID As System.Web.UI.WebControls.Label
        Protected WithEvents curScriptBlockName As System.Web.UI.WebControls.TextBox
        Protected WithEvents ScriptBlockList As System.Web.UI.WebControls.ListBox
        Protected WithEvents ScriptBlockReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptBlockEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptBlockAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ScriptBlockDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents sbTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents sbRelease As System.Web.UI.WebControls.Label
        Protected WithEvents sbType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sbBody As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateScriptBlock As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelScriptBlock As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditScriptBlockPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl

        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel

        Protected WithEvents tblScript As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblScriptBlock As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
#End Region

        ''' <summary>
        ''' In ASP.NET, Load runs before the click and change handlers. Postbacks skip the loading
        ''' block here, so each handler must call SetReturn itself to rebuild the lists.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' confirm returns false when the user cancels, and returning false from onClick stops
            ' the image button from posting back, so no delete handler runs.
            ScriptDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            ScriptBlockDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' The help startup script is registered only when ReturnHelpEditLink reports True for
            ' helpImage. The IsStartupScriptRegistered check registers it once per page, even if
            ' several controls ask for it.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
                End If
            End If

            'Check if this is the 1st page load
            If Not Page.IsPostBack Then

                'Get Params
                If Not Request.Params("Mid") Is Nothing Then
                    ' Integer.Parse throws on a non-numeric Mid value. The parsed number is stored
                    ' back as label text.
                    curModuleID.Text = Integer.Parse(Request.Params("Mid"))
                End If

                ' AndAlso keeps SingleItem from being read when ModuleConfiguration is Nothing. In
                ' single-item mode GetProperty takes the configured ItemID as the script ID, with
                ' the defaults Script and 0.
                If (Not portalModule.ModuleConfiguration Is Nothing) AndAlso (portalModule.ModuleConfiguration.SingleItem = True) Then
                    '' If the module has been set to "single item mode" then load the
                    'info for the module (the portalModule.ModuleConfiguration.ItemID
                    'value will be set in this mode to the ItemID of the first item and
                    'can be used to load it).
                    GetProperty(portalModule.ModuleConfiguration.ItemID)
                Else
                    'Load the information for this module from the db

                    GetProperty(itemId, 0, Script)
                End If
            End If 'not post back block
        End Sub

        ''' <summary>
        ''' Chooses the view to rebuild. The block view is used only when ScriptBlock is asked for
        ''' and curScriptBlockID holds a number. Example: "0" with ScriptBlock gives GetProperty(0,
        ''' , ScriptBlock), and "-1" or "" falls to the script view. Any other case needs
        ''' curScriptID.Text to convert to an Integer, or CType throws.
        ''' </summary>
        Private Sub SetReturn(Optional ByVal aSection As Integer = Script)

            If IsNumeric(curScriptBlockID.Text) And aSection = ScriptBlock Then
                GetProperty(CType(curScriptBlockID.Text, Integer), , ScriptBlock)
            Else
                GetProperty(CType(curScriptID.Text, Integer))
            End If
        End Sub

        ''' <summary>
        ''' theSelectedItem is not read in the body. The block list loads whenever curScriptBlockID
        ''' is numeric and not -1, even in the Script section. It is then filled but its table stays
        ''' hidden.
        ''' </summary>
        Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = Script)

            Select Case aSection
                Case ScriptBlock
                    ' theID becomes the current block ID and both tables show. For this section
                    ' the script ID is left as it was, because the block list below is loaded by
                    ' curScriptID.
                    curScriptBlockID.Text = theID
                    tblScriptBlock.Visible = True
                    tblScript.Visible = True

                Case Script
                    ' An empty or non-numeric block ID becomes "-1", the marker that skips the
                    ' block list and hides its table below. A numeric value such as "0" or a real
                    ' ID is kept.
                    If curScriptBlockID.Text = "" Or Not IsNumeric(curScriptBlockID.Text) Then
                        curScriptBlockID.Text = "-1"
                    End If
                    ' theID becomes the current script ID. Because of this, the script list below
                    ' always finds a numeric ID when it is reached through this section.
                    curScriptID.Text = theID
                    tblScriptBlock.Visible = False
                    tblScript.Visible = True

            End Select

            ''-----------------------------'
            ''-- LOAD ALL DROPDOWNS HERE --'
            ''-----------------------------'
            objControlUtils.PortalDropdown(PortalList, portalModule.ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, portalModule.ReturnInt(Context.Items("Common.PortalID"), -1))

            'Clear all Scripts
            ScriptList.Items.Clear()


            '' Re-Load Scripting
            If IsNumeric(curScriptID.Text) Then


                ' Scripts are filtered by the portal now selected in PortalList, not by
                ' curScriptID.
                Dim ScriptDR As SqlClient.SqlDataReader = objHub.Script.GetScriptsSR(PortalList.SelectedValue)

                If Not ScriptDR Is Nothing AndAlso ScriptDR.HasRows() Then
                    While ScriptDR.Read() 'replaces MoveNext

                        ' A Release of 1 or more shows as "( ON ) ", anything lower as "(OFF) ".
                        ' Example: Release 0 and Title "Menu" gives "(OFF) Menu". The item value
                        ' is IDScripts, which the handlers later convert with CType.
                        If ScriptDR.Item("Release") >= 1 Then
                            ScriptList.Items.Add(New ListItem("( ON ) " & ScriptDR.Item("Title"), ScriptDR.Item("IDScripts")))
                        Else
                            ScriptList.Items.Add(New ListItem("(OFF) " & ScriptDR.Item("Title"), ScriptDR.Item("IDScripts")))
                        End If

                        ' The row matching the current script copies its title into
                        ' curScriptBlockName, the name shown with the block view. If no row
                        ' matches, the name from before is kept.
                        If ScriptDR.Item("IDScripts") = CType(curScriptID.Text, Integer) Then
                            curScriptBlockName.Text = ScriptDR.Item("Title")
                        End If

                    End While
                Else
                    ' This placeholder carries the value 0, which matches no script.
                    ScriptList.Items.Add(New ListItem("No Scripts", "0"))
                End If
                ' Close the list
                If Not ScriptDR Is Nothing Then
                    ' The reader is closed on both the rows and no-rows paths, so the connection
                    ' behind it is not left open.
                    ScriptDR.Close()
                End If
            Else
                ' Reached only when curScriptID is not numeric, which the Script section rules
                ' out. A non-empty value adds an error item. An empty one hides the script table.
                If (curScriptID.Text <> "") Then
                    ScriptList.Items.Add(New ListItem("Error reading Scripts", "0"))
                Else
                    tblScript.Visible = False
                End If
            End If

            'Clear all ScriptBlocks
            ScriptBlockList.Items.Clear()

            '' Re-Load ScriptBlocks
            If IsNumeric(curScriptBlockID.Text) AndAlso CType(curScriptBlockID.Text, Integer) <> -1 Then

                ' Blocks are fetched for the current script ID. curScriptBlockID only decides
                ' whether this list loads at all.
                Dim ScriptBlocksDR As SqlClient.SqlDataReader = objHub.Script.GetScriptBlocksSR(curScriptID.Text)

                If Not ScriptBlocksDR Is Nothing AndAlso ScriptBlocksDR.HasRows() Then
                    While ScriptBlocksDR.Read() 'replaces MoveNext

                        ' Uses the same ON/OFF rule as the script list, with IDScriptBlocks as the
                        ' item value.
                        If ScriptBlocksDR.Item("Release") >= 1 Then
                            ScriptBlockList.Items.Add(New ListItem("( ON ) " & ScriptBlocksDR.Item("Title"), ScriptBlocksDR.Item("IDScriptBlocks")))
                        Else
                            ScriptBlockList.Items.Add(New ListItem("(OFF) " & ScriptBlocksDR.Item("Title"), ScriptBlocksDR.Item("IDScriptBlocks")))
                        End If
                    End While
                Else
                    ' This placeholder carries the value 0, so a handler that converts it gets
                    ' block ID 0.
                    ScriptBlockList.Items.Add(New ListItem("No items", "0"))
                End If
                ' Close the list
                If Not ScriptBlocksDR Is Nothing Then
                    ScriptBlocksDR.Close()
                End If
            Else
                ' A numeric -1 hides the block table. Any other non-numeric text adds an error
                ' item instead and leaves the table as the Select Case set it.
                If curScriptBlockID.Text <> -1 Then
                    ScriptBlockList.Items.Add(New ListItem("Error reading items", "0"))
                    Return
                Else
                    tblScriptBlock.Visible = False
                End If
            End If

        End Sub

        ''-------------------------- ScriptBlock LEVEL MODULE ------------------------------'
        Private Sub cancelScriptBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelScriptBlock.Click
            ' The pane is only hidden and no data is written. The block view comes back if
            ' curScriptBlockID is still numeric, and otherwise SetReturn falls back to the script
            ' view.
            EditScriptBlockPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(ScriptBlock)
        End Sub

        ''' <summary>
        ''' Returns to the script view for curScriptID, which hides the block table and discards the
        ''' typed changes.
        ''' </summary>
        Private Sub cancelScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelScript.Click
            EditScriptPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()
        End Sub

        ''' <summary>
        ''' Puts the block form into add mode. The "0" block ID is what makes
        ''' updateScriptBlock_Click call AddScriptBlocks instead of UpdateScriptBlocks.
        ''' </summary>
        Private Sub ScriptBlockAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptBlockAddBtn.Click

            curScriptBlockID.Text = "0"

            '' Display a message 
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "Add-mode enabled"
            EditScriptBlockPane.Visible = True
            'Zero-out all form fields
            curScriptBlockID.Text = "0"
            sbTitle.Text = ""
            ' A new block starts with release 0, so after it is saved it is listed as "(OFF)"
            ' until it is switched on.
            sbRelease.Text = "0"
            ' Rebuilds the type dropdown with 0 as the value to select.
            beldaVan.Support.DropDowns.ScriptTypeDropdown(sbType, 0)
            sbBody.Text = ""
            tblTable.Visible = True
            ' GetProperty(0, , ScriptBlock) keeps the block table open for the current script while the form
            ' is in add mode.
            SetReturn(ScriptBlock)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' Deletes by the list item's value, so selecting the "No items" placeholder passes 0 to
        ''' DeleteScriptBlocks.
        ''' </summary>
        Private Sub ScriptBlockDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptBlockDeleteBtn.Click
            If Not (ScriptBlockList.SelectedItem Is Nothing) Then
                objHub.Script.DeleteScriptBlocks(CType(ScriptBlockList.SelectedValue, Integer))
                'Display a Success message
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "Item deleted"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "Item deleted"

                ' "0" keeps the block view open for the same script after the reload, because
                ' SetReturn(ScriptBlock) sees a numeric ID.
                curScriptBlockID.Text = "0"
            Else
                'Display Missing ScriptBlock ID crash message
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a item to delete first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a item to delete first"
                EditScriptBlockPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(ScriptBlock)
        End Sub

        ''' <summary>
        ''' Loads one block into the edit form. Read() returns False when no row comes back, and
        ''' that case shows the error text instead of the form.
        ''' </summary>
        Private Sub ScriptBlockEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptBlockEditBtn.Click
            If Not (ScriptBlockList.SelectedItem Is Nothing) Then
                ' The selected list value (IDScriptBlocks) is the key for the single-row read.
                Dim ScriptBlockDR As SqlClient.SqlDataReader = objHub.Script.GetSingleScriptBlocks(CType(ScriptBlockList.SelectedValue, Integer))

                If Not ScriptBlockDR Is Nothing AndAlso ScriptBlockDR.Read() Then

                    '' Feed tabular data into the Edit a ScriptBlock form.

                    curScriptBlockID.Text = ScriptBlockDR.Item("IDScriptBlocks")
                    sbTitle.Text = ScriptBlockDR.Item("Title")
                    ' Release goes into a label, not an input. updateScriptBlock_Click converts
                    ' this text back with CType, so it must stay numeric.
                    sbRelease.Text = ScriptBlockDR.Item("Release")
                    ' Selects the stored ScriptType in the rebuilt dropdown, whose SelectedValue
                    ' is written back on update.
                    beldaVan.Support.DropDowns.ScriptTypeDropdown(sbType, ScriptBlockDR.Item("ScriptType"))

                    sbBody.Text = ScriptBlockDR.Item("ScriptBody")

                    ' Display Edit ScriptBlock form
                    EditScriptBlockPane.Visible = True
                    'Display a Success message
                    theMessage.MessageType = TypMessages.Info
                    theMessage.TextMessage = "item edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Info
                    theMessage2.TextMessage = "item edit-mode enabled."
                Else
                    'Display Missing Script ID crash message
                    theMessage.MessageType = TypMessages.Error
                    theMessage.TextMessage = "Error reading the item."
                    theMessage2.MessageType = TypMessages.Error
                    theMessage2.TextMessage = "Error reading the item."
                    EditScriptBlockPane.Visible = False
                End If
                ' Close the list
                If Not ScriptBlockDR Is Nothing Then
                    ' Closed on both the read-success and read-failure paths.
                    ScriptBlockDR.Close()
                End If
            Else
                'Display Missing ScriptBlock ID crash message
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a item to edit first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a item to edit first"
                EditScriptBlockPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(ScriptBlock)
        End Sub

        ''' <summary>
        ''' Acts only on the database. Whether or not an item is selected, SetReturn rebuilds the
        ''' lists so the new state shows.
        ''' </summary>
        Private Sub ScriptBlockReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptBlockReleaseBtn.Click
            If Not (ScriptBlockList.SelectedItem Is Nothing) Then

                ' Flips the stored on/off state of the selected block. The list prefix shows the
                ' new state after SetReturn(ScriptBlock) reloads it.
                objHub.Script.FlipScriptBlocksRelease(CType(ScriptBlockList.SelectedValue, Integer))
                ' Notify
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The item was updated"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The item was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                'Display a Failure message
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a item to enable/disable"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a item to enable/disable"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            End If

            SetReturn(ScriptBlock)
        End Sub

        ''' <summary>
        ''' Sets the script add mode. The "0" in curScriptID routes updateScript_Click to
        ''' AddScripts.
        ''' </summary>
        Private Sub ScriptAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptAddBtn.Click

            curScriptID.Text = "0"

            '' Display a message 
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "Add-mode enabled"
            EditScriptPane.Visible = True
            'Zero-out all form fields
            curScriptID.Text = "0"
            sTitle.Text = ""
            sRelease.Text = "0"
            sLanguage.Text = ""
            sSource.Text = ""
            sType.Text = ""

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' curScriptID is now "0", so GetProperty(0) sets the script view and hides the block
            ' table. The script list still lists the selected portal's scripts.
            SetReturn()
        End Sub

        Private Sub ScriptDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptDeleteBtn.Click
            If Not (ScriptList.SelectedItem Is Nothing) Then
                ' Deletes the selected script by its list value.
                objHub.Script.DeleteScripts(CType(ScriptList.SelectedValue, Integer))
                'Display a Success message
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "ScriptBlock List deleted"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "ScriptBlock List deleted"

                ' Resets the current script to 0 so the reload does not refer to the deleted row.
                curScriptID.Text = "0"
            Else
                'Display Missing Script ID crash message
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a Script list to delete first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a Script list to delete first"
                EditScriptPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn()
        End Sub

        ''-------------------------- SCRIPT LIST LEVEL MODULE ------------------------------'
        Private Sub ScriptEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptEditBtn.Click

            If Not (ScriptList.SelectedItem Is Nothing) Then

                ' Loads one script into the edit form, keyed by the selected IDScripts value.
                Dim ScriptsDR As SqlClient.SqlDataReader = objHub.Script.GetSingleScripts(CType(ScriptList.SelectedValue, Integer))

                If Not ScriptsDR Is Nothing AndAlso ScriptsDR.Read() Then

                    '' Feed tabular data into the Edit a Script form.

                    curScriptID.Text = ScriptsDR.Item("IDScripts")
                    sTitle.Text = ScriptsDR.Item("Title")
                    ' As with blocks, Release is carried as label text and is converted back to
                    ' Integer on update.
                    sRelease.Text = ScriptsDR.Item("Release")
                    sLanguage.Text = ScriptsDR.Item("ScriptLang")
                    sSource.Text = ScriptsDR.Item("ScriptSrc")
                    sType.Text = ScriptsDR.Item("ScriptType")

                    '' Display Edit Script form
                    EditScriptPane.Visible = True
                    'Display a Success message
                    theMessage.MessageType = TypMessages.Info
                    theMessage.TextMessage = "Script edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Info
                    theMessage2.TextMessage = "Script edit-mode enabled."

                Else
                    'Display Missing Script ID crash message
                    theMessage.MessageType = TypMessages.Error
                    theMessage.TextMessage = "Error reading the Script."
                    theMessage2.MessageType = TypMessages.Error
                    theMessage2.TextMessage = "Error reading the Script."
                    EditScriptPane.Visible = False
                End If
                ' Close the list
                If Not ScriptsDR Is Nothing Then
                    ' Closed on both paths once the fields are copied.
                    ScriptsDR.Close()
                End If
            Else
                'Display Missing Script ID crash message
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a Script to edit first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a Script to edit first"
                EditScriptPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn()
        End Sub

        ''' <summary>
        ''' Opens the block view for the selected script. The edit panes are hidden so that a form
        ''' for another script is not left open.
        ''' </summary>
        Private Sub ScriptGroupBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptGroupBtn.Click

            If Not (ScriptList.SelectedItem Is Nothing) Then
                curScriptID.Text = CType(ScriptList.SelectedValue, Integer)
                ' Setting "0" rather than -1 makes the SetReturn(ScriptBlock) below pass a number into the
                ' block section, so the blocks of the chosen script load. A -1 here would leave
                ' the block table hidden.
                curScriptBlockID.Text = "0"

                'Hide forms
                EditScriptPane.Visible = False
                EditScriptBlockPane.Visible = False

                '' Display a message 
                theMessage.MessageType = TypMessages.Info
                theMessage.TextMessage = "View Script items."
                theMessage2.MessageType = TypMessages.Info
                theMessage2.TextMessage = "View Script items."
                SetReturn(ScriptBlock)
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a Script to view items"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a Script to view items"
                ' With nothing selected, the page falls back to the script view for whatever
                ' curScriptID holds.
                SetReturn()
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Title is the only field checked. On failure nothing is written and no reload happens, so
        ''' the form stays as typed.
        ''' </summary>
        Private Sub updateScriptBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateScriptBlock.Click

            ''------------------------------------------------'
            '' VALIDATION
            ''------------------------------------------------'
            If sbTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "The script block title can not be blank"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "The script block title can not be blank"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                ''------------------------------------------------'
                '' ADD/EDIT
                ''------------------------------------------------'
                If (curScriptBlockID.Text <> "" And curScriptBlockID.Text <> "0") Then
                    ' curScriptID, sbType.SelectedValue and sbRelease.Text must all convert to
                    ' Integer here, or CType throws before the write.
                    objHub.Script.UpdateScriptBlocks(CType(curScriptBlockID.Text, Integer), CType(curScriptID.Text, Integer), sbTitle.Text, CType(sbType.SelectedValue, Integer), sbBody.Text, CType(sbRelease.Text, Integer))
                Else
                    ' The new ID is stored so that SetReturn(ScriptBlock) below reloads the block view with
                    ' this block as current instead of falling back to the add marker.
                    curScriptBlockID.Text = objHub.Script.AddScriptBlocks(CType(curScriptID.Text, Integer), sbTitle.Text, CType(sbType.SelectedValue, Integer), sbBody.Text, CType(sbRelease.Text, Integer))
                End If

                '' Hide form
                EditScriptBlockPane.Visible = False
                '' Notify
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The script block was updated"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The script block was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                ' Reloads the block view, which now lists the saved block with its ON/OFF prefix.
                SetReturn(ScriptBlock)
            End If ' Validation
        End Sub

        ''' <summary>
        ''' Saves a script from EditScriptPane after checking that the title is not empty.
        ''' </summary>
        Private Sub updateScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateScript.Click

            ''------------------------------------------------'
            '' VALIDATION
            ''------------------------------------------------'
            If sTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "The script title can not be blank"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "The script title can not be blank"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                ''------------------------------------------------'
                '' ADD/EDIT
                ''------------------------------------------------'
                If (curScriptID.Text <> "" And curScriptID.Text <> "0") Then
                    ' The current user's ID and the server time (Now) are sent with the update.
                    ' The script is assigned to the portal now selected in PortalList, so changing
                    ' the portal before saving moves it.
                    objHub.Script.UpdateScripts(CType(curScriptID.Text, Integer), portalModule.CurrentUser.UserID, Now, sTitle.Text, sLanguage.Text, sSource.Text, sType.Text, CType(PortalList.SelectedValue, Integer), CType(sRelease.Text, Integer))
                Else
                    ' The new ID goes into curScriptID, so SetReturn reloads with the new script
                    ' as current, and its title is copied into curScriptBlockName.
                    curScriptID.Text = objHub.Script.AddScripts(portalModule.CurrentUser.UserID, Now, sTitle.Text, sLanguage.Text, sSource.Text, sType.Text, CType(PortalList.SelectedValue, Integer), CType(sRelease.Text, Integer))
                End If

                '' Hide form
                EditScriptPane.Visible = False
                '' Notify
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The Script was updated"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The Script was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                SetReturn()
            End If ' Validation
        End Sub
        ''' <summary>
        ''' Flips the stored release state of the selected script, then rebuilds the script view to
        ''' show the new ON/OFF prefix.
        ''' </summary>
        Private Sub ScriptReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ScriptReleaseBtn.Click
            If Not ScriptList.SelectedItem Is Nothing Then

                objHub.Script.FlipScriptsRelease(CType(ScriptList.SelectedValue, Integer))
                ' Notify
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The Script was updated"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The Script was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                'Display a Failure message
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a Script to enable/disable"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a Script to enable/disable"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            End If
            SetReturn()
        End Sub

        ''' <summary>
        ''' PortalList posts back on change. SetReturn keeps the new selection, because GetProperty
        ''' passes PortalList.SelectedValue back into PortalDropdown, and it lists that portal's
        ''' scripts. The message panels are not made visible here.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            ' Display a message 
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "Switched Portals"
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "Switched Portals"

            SetReturn()
        End Sub

	End Class
End Namespace
