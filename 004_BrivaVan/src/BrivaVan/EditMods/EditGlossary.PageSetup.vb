Imports System.Web
Imports System.Web.UI.WebControls
Imports PriteLix.UserSecurity
Imports beldaVan.WorkSpace
Imports beldaVan.Support
Imports BrivaVan.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace BrivaVan.EditMods
Partial Public Class EditGlossary
    Inherits beldaVan.PortalModuleControl

#Region " General Code "

    ' The Page_Init sub is a boilerplate method that instantiates your objControlUtils, objPageUtils
    ' and objHub objects. This sub is always the same.

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' Instantiate the objControlUtils object
        If Not portalModule.ReadObject("System.Dropdowns", GetType(DropDowns), objControlUtils, 0) Then
            ' When ReadObject finds nothing stored under the key, a new object is built from the
            ' request's connection string. The object returned by SetObject becomes the field, so
            ' later reads under the same key get that instance.
            objControlUtils = CType(portalModule.SetObject("System.Dropdowns", New DropDowns(CStr(Context.Items("connectionString")), Context, Request), 0), DropDowns)
        End If

        If Not portalModule.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) Then
            objPageUtils = CType(portalModule.SetObject("System.Utilities", New Utilities(CStr(Context.Items("connectionString")), Context, Request, Application, Server), 0), Utilities)
        End If

        If Not portalModule.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then
            objHub = CType(portalModule.SetObject("System.Hub", New Hub(CStr(Context.Items("connectionString"))), 0), Hub)
        End If
    End Sub

#End Region

#Region " General Tab Code "

    'This region contains the code necessary to manage the General tab in the Edit GUI

    Private Sub SetListTab()
        ' This sub initializes the tabList Ultra WebTab in the Edit GUI
        objPageUtils.SetInfragistics(tabList, "")

        ' The tabList FindControl properites need to be set for every control in the Tab

        glPortalList = CType(tabList.FindControl("glPortalList"), DropDownList)
        ' CType on a control FindControl did not locate gives Nothing, and using that field later
        ' throws. A control of another type throws InvalidCastException here.
        glTitle = CType(tabList.FindControl("glTitle"), TextBox)
        glIName = CType(tabList.FindControl("glIName"), TextBox)
        glNumElements = CType(tabList.FindControl("glNumElements"), TextBox)
        glShowPaging = CType(tabList.FindControl("glShowPaging"), CheckBox)
        glForceTitle = CType(tabList.FindControl("glForceTitle"), CheckBox)
        glKeyValue = CType(tabList.FindControl("glKeyValue"), TextBox)
        glDescription = CType(tabList.FindControl("glDescription"), TextBox)
        ccPageType = CType(tabList.FindControl("ccPageType"), PageControl)
        glFocusType = CType(tabList.FindControl("glFocusType"), DropDownList)
        glIGFilter = CType(tabList.FindControl("glIGFilter"), DropDownList)
        glAlphaSelect = CType(tabList.FindControl("glAlphaSelect"), DropDownList)
        glListType = CType(tabList.FindControl("glListType"), DropDownList)
        glFilterType = CType(tabList.FindControl("glFilterType"), GlobalControl)
        glGlossaryType = CType(tabList.FindControl("glGlossaryType"), GlobalControl)
        glStartLocation = CType(tabList.FindControl("glStartLocation"), DropDownList)
        glCSSHighlight = CType(tabList.FindControl("glCSSHighlight"), CssControl)
        glModuleID = CType(tabList.FindControl("glModuleID"), Label)
        glAppendVars = CType(tabList.FindControl("glAppendVars"), TextBox)
        hypTree = CType(tabList.FindControl("hypTree"), HyperLink)

        glOK = CType(tabList.FindControl("glOK"), Button)
        ' These buttons are looked up with FindControl inside the tab rather than declared with
        ' events, so their Click handlers must be attached on every request, postbacks included.
        ' Load runs before postback events are raised, so a skipped SetListTab means OK and Cancel
        ' clicks are silently ignored.
        AddHandler glOK.Click, AddressOf glOK_Click
        glCancel = CType(tabList.FindControl("glCancel"), Button)
        AddHandler glCancel.Click, AddressOf glCancel_Click

        glGlossaryTypeID = CType(tabList.FindControl("glGlossaryTypeID"), Label)
    End Sub

    ' This sub is always the same. It is fired when the Page Loads
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' One Try covers the whole Load. If any step throws, such as CInt on a non-numeric portal
        ' value, every later step is skipped, including the lgGlossary and gGlossary setup.
        Try
            SetListTab()

            ' ADD TO OK/OVERRIDE TO CANCEL BUTTONS THAT ARE NOT INSIDE DBCOMBO
            GlossaryReleaseAllBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            GlossarySyncAll.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' Delete is confirmed the same way, so a cancelled dialog never posts back.
            listGlossaryDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            GlossaryDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            tGlossarys.ServerDir = Context.Items("System.Address")
            ' Server state is cleared and rebuilt on every request, so values from an earlier
            ' portal or filter selection never carry over. SaveServerState must come after the
            ' last AddServerState call.
            tGlossarys.ClearAllServerState()
            tGlossarys.AddServerState("EnumValue", portalModule.SectionTypes.Section("Glossary").Value)

            tGlossarys.AddServerState("GlobalType", portalModule.SectionTypes.Section("Glossary").GlobalType)

            tGlossarys.AddServerState("Connection", Context.Items("connectionString"))


            ' When nothing is selected in PortalList, the list falls back to the module's own
            ' portal.
            If PortalList.SelectedItem Is Nothing Then

                tGlossarys.AddServerState("PortalID", portalModule.PortalID)
            Else

                tGlossarys.AddServerState("PortalID", CInt(PortalList.SelectedValue))
            End If


            ' A missing or non-numeric filter value becomes -1 rather than reaching the list.
            If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
                tGlossarys.AddServerState("ItemFilter", itemFilter.SelectedValue)
            Else

                tGlossarys.AddServerState("ItemFilter", -1)
            End If
            tGlossarys.SaveServerState()
            tGlossarys.ServerMethod = "DbComboMethod"
            tGlossarys.ServerType = "BrivaVan.EditMods.EditGlossary.DbComboMethod"

            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                ' If the QS: helpEdit exists, then register a startup script that pops open the help window on document load
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If

            If Not Page.IsPostBack Then
                ' This region populates the Auto properites set
                ' The entire Edit GUI is based around a selected Item in the Auto Databound DropDowns ItemFilter or ListBox ItemList

                If Not Request.Params("Mid") Is Nothing Then curModuleID.Text = Integer.Parse(Request.Params("Mid"))


                ' Only the first request selects an item; postbacks keep the current selection.
                ' Precedence runs from a single-item module configuration, to a numeric Glossary
                ' code in the request, to a numeric Word code, and finally to itemId.
                If Not portalModule.ModuleConfiguration Is Nothing AndAlso portalModule.ModuleConfiguration.SingleItem Then
                    ' Modules should only ever display a list or a single item. It is possible to configure a module to only display one item, this 
                    ' code runs accordingly
                    GetProperty(portalModule.ModuleConfiguration.ItemID, 0, portalModule.SectionTypes.Section("Glossary", True).Value)
                ElseIf Not Request(portalModule.SectionTypes.Section("Glossary", True).Code) Is Nothing AndAlso IsNumeric(Request(portalModule.SectionTypes.Section("Glossary", True).Code)) Then
                    ' When browsing the resulting item (Tree or ItemList), the link should activate the selected item
                    ' The Tree and ItemList should pass a useless paramater to the edit UI
                    GetProperty(CInt(Request(portalModule.SectionTypes.Section("Glossary", True).Code)), 0, portalModule.SectionTypes.Section("Glossary", True).Value)
                ElseIf Not Request(portalModule.SectionTypes.Section("Word", True).Code) Is Nothing AndAlso IsNumeric(Request(portalModule.SectionTypes.Section("Word", True).Code)) Then
                    ' When browsing the resulting item (Tree or ItemList), the link should activate the selected item
                    ' The Tree and ItemList should pass a useless paramater to the edit UI
                    GetProperty(CInt(Request(portalModule.SectionTypes.Section("Word", True).Code)), 0, portalModule.SectionTypes.Section("Word", True).Value)
                Else
                    ' 0 is passed as the Item Index which forces the ItemList to return to the first page of Items
                    GetProperty(itemId, 0, portalModule.SectionTypes.Section("Glossary", True).Value)
                End If


            End If

            lgGlossary.ServerDir = Context.Items("System.Address")
            lgGlossary.ClearAllServerState()
            lgGlossary.AddServerState("EnumValue", portalModule.SectionTypes.Section("Glossary").Value)

            lgGlossary.AddServerState("GlobalType", portalModule.SectionTypes.Section("Glossary").GlobalType)

            lgGlossary.AddServerState("Connection", Context.Items("connectionString"))

            If PortalList.SelectedItem Is Nothing Then

                lgGlossary.AddServerState("PortalID", portalModule.PortalID)
            Else

                lgGlossary.AddServerState("PortalID", CInt(PortalList.SelectedValue))
            End If


            ' This list always gets ItemFilter -1, whatever itemFilter holds. Only tGlossarys
            ' follows the filter selection.
            lgGlossary.AddServerState("ItemFilter", -1)

            lgGlossary.SaveServerState()
            lgGlossary.ServerType = "BrivaVan.EditMods.EditGlossary.DbComboMethod"

            gGlossary.ServerDir = Context.Items("System.Address")
            gGlossary.ClearAllServerState()
            gGlossary.AddServerState("EnumValue", portalModule.SectionTypes.Section("Glossary").Value)

            gGlossary.AddServerState("GlobalType", portalModule.SectionTypes.Section("Glossary").GlobalType)

            gGlossary.AddServerState("Connection", Context.Items("connectionString"))

            If PortalList.SelectedItem Is Nothing Then

                gGlossary.AddServerState("PortalID", portalModule.PortalID)
            Else

                gGlossary.AddServerState("PortalID", CInt(PortalList.SelectedValue))
            End If


            ' This list is always unfiltered, the same as lgGlossary.
            gGlossary.AddServerState("ItemFilter", -1)

            gGlossary.SaveServerState()
            gGlossary.ServerType = "BrivaVan.EditMods.EditGlossary.DbComboMethod"

        Catch ex As Exception
            ' Errors are published and swallowed, so the page still renders with whatever setup
            ' finished before the failure.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub


    ''' <summary>
    ''' A SelectedItem of -2 means no index was passed. It is kept apart from 0, which sends the
    ''' list back to its first page.
    ''' </summary>
    Private Sub SetReturn(ByVal aSection As Integer, Optional ByVal SelectedItem As Integer = -2)
        Try
            ' The SetReturn sub is fired whenever browsing from Tree to Edit or ItemList to Edit
            ' aSection references the Enumerated Section Value of the Selected Item
            ' SelectedItem is optional.
            If IsNumeric(Me.curGlossaryID.Text) And aSection = portalModule.SectionTypes.Section("Word", True).Value Then
                ' Glossary linked to from Tree
                If SelectedItem <> -2 Then
                    ' GetProperty activates the Property sub, populating the Edit GUI with Property.ItemID
                    GetProperty(CInt(Me.curGlossaryID.Text), SelectedItem, portalModule.SectionTypes.Section("Word", True).Value)
                ElseIf Me.TreeIndex.SelectedValue <> "" Then
                    ' GetProperty activates the Property sub, populating the Edit GUI with Property.ItemID
                    GetProperty(CInt(Me.curGlossaryID.Text), CInt(Me.TreeIndex.SelectedValue), portalModule.SectionTypes.Section("Word", True).Value)
                Else
                    ' With no index passed and nothing selected in TreeIndex, the word list opens
                    ' at index 0.
                    GetProperty(CInt(Me.curGlossaryID.Text), 0, portalModule.SectionTypes.Section("Word", True).Value)
                End If
            Else
                ' When a Glossary is access from the Tree, this code fires
                If SelectedItem <> -2 Then
                    ' GetProperty activates the Property sub, populating the Edit GUI with Property.ItemID
                    GetProperty(CInt(Me.curlistGlossaryID.Text), SelectedItem, portalModule.SectionTypes.Section("Glossary", True).Value)
                Else
                    ' GetProperty activates the Property sub, populating the Edit GUI with Property.ItemID
                    GetProperty(CInt(Me.curlistGlossaryID.Text), 0, portalModule.SectionTypes.Section("Glossary", True).Value)
                End If
            End If

            ' This region is a catch all for all errors.
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub


#End Region

End Class
End Namespace
