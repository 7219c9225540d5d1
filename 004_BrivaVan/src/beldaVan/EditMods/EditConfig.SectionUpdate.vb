' Saves configuration records and their sections for this edit control, and helps put the right
' module onto a portal page. The click handlers validate the form, fill in defaults, then call
' objHub.Config to add or update a row, choosing between the two by whether the current-ID text
' box (curcfID or curSectionsID) holds an ID other than "0". Every outcome writes the same text to
' both message controls and makes both message panels visible. The cfPortals selection steers the
' rules: -1 means a base configuration that must be unique, while any portal means a copy synced
' from the master chosen in cfMaster. setPageBind fills lstTabs and lstPages, which the locate,
' generate and add-module buttons then read and select in.
Imports System
Imports System.Configuration
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Data
Imports beldaVan.Support
Imports beldaVan
Imports BrivaVan
Imports BrivaVan.Functions

Namespace beldaVan.EditMods

  Partial Public Class EditConfig
    Inherits PortalModuleControl

#Region " Configuration Setup "

#Region " Sections "

    ''' <summary>
    ''' Validates and saves one configuration section. On insert, the new ID returned by
    ''' AddConfigSections is written back into curSectionsID. Any exception is published with the
    ''' page context, and the panes and messages are then left as they were.
    ''' </summary>
    Private Sub updateSections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateSections.Click
      'Adds or updates a Section
      Try

        Dim iReturn As Boolean = True
        'First do any edits that are needed
        If cName.Text.Length = 0 Or cCode.Text.Length = 0 Or cEnum.Text.Length = 0 Then
          ' Blank name, code or enum stops the save. SetReturn is still called so the sections
          ' view is reset the same way as after a successful save.
          Me.theMessage.MessageType = TypMessages.PublicErrorMessage
          Me.theMessage.TextMessage = "The configuration section <b>name</b> and <b>code</b> and <b>enum</b> can not be blank."
          Me.theMessage2.MessageType = TypMessages.PublicErrorMessage
          Me.theMessage2.TextMessage = "The configuration section <b>name</b> and <b>code</b> and <b>enum</b> can not be blank."
          Me.SystemMSG1.Visible = True
          Me.SystemMSG2.Visible = True
          Me.SetReturn(TypHelp.Sections, -1)
          Exit Sub
        Else
          'Get some info
          If cTitle.Text.Length = 0 Then cTitle.Text = cName.Text 'Use name if title not specified
          ' Non-numeric text is replaced with "0" so the CInt calls below cannot throw. For
          ' example, an enum of "abc" is saved as 0, and a blank curSectionsID becomes "0", which
          ' selects the insert branch.
          If IsNumeric(Me.cEnum.Text) = False Then Me.cEnum.Text = "0"
          If IsNumeric(Me.curSectionsID.Text) = False Then Me.curSectionsID.Text = "0"
          If IsNumeric(Me.cCacheData.Text) = False Then Me.cCacheData.Text = "0"
          'Validate the new info for a pre saved config only
          If CInt(Me.cfPortals.SelectedValue) = -1 Then
            ' The uniqueness check only runs for base configurations (cfPortals = -1); portal
            ' copies skip it. A return of 0 is treated as a clash, and any other value lets the
            ' save go ahead.
            If objHub.Config.IsConfigSectionsUnique(Me.cName.Text, Me.cCode.Text, CInt(Me.cEnum.Text), CInt(Me.curSectionsID.Text)) = 0 Then
              Me.theMessage.MessageType = TypMessages.PublicErrorMessage
              Me.theMessage.TextMessage = "The configuration setting <b>name</b> and <b>code</b> and <b>enum</b> must be unique.  Please correct your values."
              Me.theMessage2.MessageType = TypMessages.PublicErrorMessage
              Me.theMessage2.TextMessage = "The configuration setting <b>name</b> and <b>code</b> and <b>enum</b> must be unique.  Please correct your values."
              Me.SystemMSG1.Visible = True
              Me.SystemMSG2.Visible = True
              Me.SetReturn(TypHelp.Sections, -1)
              Exit Sub
            End If
          End If

          'Check if it is an update? or an Insert?
          If curSectionsID.Text <> "" And curSectionsID.Text <> "0" Then
            'Do Update
            objHub.Config.UpdateConfigSections(CInt(curSectionsID.Text), CInt(curcfID.Text), cTitle.Text, cName.Text, cCode.Text, CInt(cEnum.Text), Me.cConfigLink.Text, Me.cTitleField.Text, Me.cSearchField.Text, Me.cDescField.Text, Me.cFromField.Text, Me.cOrderBy.Text, Me.cPortalField.Text, Me.cIDField.Text, CInt(Me.cRelease.SelectedValue), Math.Abs(CInt(Me.cUseCTabIndex.Checked)), Math.Abs(CInt(Me.cUseCTabID.Checked)), CInt(Me.cUseStartDir.SelectedValue), CStr(Me.cDefaultIcon.Text), Me.cDescription.Text, Me.cGlobalType.IDGlobalType, CInt(Me.cRecordStats.Checked), Me.cTreeField.Text, Me.cListField.Text, Me.cDateField.Text, Me.cImageField.Text, CInt(Me.cCacheData.Text), Me.cAuthField.Text, Me.cPrintSrc.Text, CInt(Me.cConfigTablesID.SelectedValue), Me.cPanelSrc.Text, Me.cXMLSrc.Text, CInt(Me.cReleaseVal.SelectedValue), Me.cEditLink.Text)
          Else
            'Do Insert
            Me.curSectionsID.Text = CStr(objHub.Config.AddConfigSections(CInt(Me.curcfID.Text), Me.cTitle.Text, Me.cName.Text, Me.cCode.Text, CInt(Me.cEnum.Text), Me.cConfigLink.Text, Me.cTitleField.Text, Me.cSearchField.Text, Me.cDescField.Text, Me.cFromField.Text, Me.cOrderBy.Text, Me.cPortalField.Text, Me.cIDField.Text, CInt(Me.cRelease.SelectedValue), Math.Abs(CInt(Me.cUseCTabIndex.Checked)), Math.Abs(CInt(Me.cUseCTabID.Checked)), CInt(Me.cUseStartDir.SelectedValue), CStr(Me.cDefaultIcon.Text), Me.cDescription.Text, Me.cGlobalType.IDGlobalType, CInt(Me.cRecordStats.Checked), Me.cTreeField.Text, Me.cListField.Text, Me.cDateField.Text, Me.cImageField.Text, CInt(Me.cCacheData.Text), Me.cAuthField.Text, Me.cPrintSrc.Text, CInt(Me.cConfigTablesID.SelectedValue), Me.cPanelSrc.Text, Me.cXMLSrc.Text, CInt(Me.cReleaseVal.SelectedValue), Me.cEditLink.Text))
          End If

          'now edit the UI
          Me.EditSectionsPane.Visible = False
          ' The row has been written by this point. Checkbox values were sent through CInt, which
          ' turns True into -1. Math.Abs makes that 1 for the two tab options, while cRecordStats
          ' is sent as -1 or 0.
          Me.theMessage.MessageType = TypMessages.PublicMessage
          Me.theMessage.TextMessage = "The sections was updated"
          Me.theMessage2.MessageType = TypMessages.PublicMessage
          Me.theMessage2.TextMessage = "The sections was updated"
          Me.SystemMSG1.Visible = True
          Me.SystemMSG2.Visible = True

          'Clear the forms and caches
          Me.SetReturn(TypHelp.Sections, -1)
        End If
      Catch objException As Exception
        ' Some error that we have not thought of has occured
        ' Log the details of the exception and page state
        ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
      End Try

    End Sub

#End Region

#Region " Configuration "

    ''' <summary>
    ''' Validates and saves a configuration record. When a new configuration is created for a
    ''' portal, the module definitions of the chosen master configuration are copied into that
    ''' portal and linked to the new record.
    ''' </summary>
    Private Sub updateCF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatecf.Click
      'Adds or updates a Config record
      Try

        'First do any edits that are needed
        If CInt(Me.cfPortals.SelectedValue) <> -1 And CDbl(Me.cfMaster.SelectedValue) = -1 Then
          ' A portal-specific configuration has to name the master it syncs from, and cfMaster =
          ' -1 means none is chosen. This case is shown as a warning, not an error.
          Me.theMessage.MessageType = TypMessages.PublicWarningMessage
          Me.theMessage.TextMessage = "You must select a configuration to sync!"
          Me.theMessage2.MessageType = TypMessages.PublicWarningMessage
          Me.theMessage2.TextMessage = "You must select a configuration to sync!"
          Me.SystemMSG1.Visible = True
          Me.SystemMSG2.Visible = True
          Me.SetReturn(TypHelp.ConfigList, -1)
          Exit Sub
        Else
          'Get some info
          If CInt(Me.cfPortals.SelectedValue) = -1 Then
            ' Only base configurations (cfPortals = -1) need a unique name, and a return of 0
            ' means the name is taken. A blank curcfID makes this CInt throw; the Catch below
            ' publishes it and the form stays as it is.
            If objHub.Config.IsConfigUnique(cfName.Text, CInt(Me.curcfID.Text)) = 0 Then
              Me.theMessage.MessageType = TypMessages.PublicErrorMessage
              Me.theMessage.TextMessage = "The configuration name must be unique.  Please enter another name."
              Me.theMessage2.MessageType = TypMessages.PublicErrorMessage
              Me.theMessage2.TextMessage = "The configuration name must be unique.  Please enter another name."
              Me.SystemMSG1.Visible = True
              Me.SystemMSG2.Visible = True
              Me.SetReturn(TypHelp.ConfigList, -1)
              Exit Sub
            End If
          End If

          'Get some info
          If cfTitle.Text.Length = 0 Then cfTitle.Text = cfName.Text 'Use name if title not specified

          'Check if it is an update? or an Insert?
          If curcfID.Text <> "" And curcfID.Text <> "0" Then
            'Do Update
            objHub.Config.UpdateConfig(CInt(curcfID.Text), cfTitle.Text, cfName.Text, CInt(Me.cfPortals.SelectedValue), CInt(cfRelease.Text), cfDescription.Text, CInt(Me.cfMaster.SelectedValue), cfQPGUID.Text, CInt(cfMajor.Text), CInt(cfMinor.Text), CInt(cfRev.Text))
          Else
            'Do Insert
            Me.curcfID.Text = CStr(objHub.Config.AddConfig(cfTitle.Text, cfName.Text, CInt(Me.cfPortals.SelectedValue), CInt(cfRelease.Text), cfDescription.Text, CInt(Me.cfMaster.SelectedValue), cfQPGUID.Text, CInt(cfMajor.Text), CInt(cfMinor.Text), CInt(cfRev.Text)))
            'Add required portal module if this is not setup for core or base tables
            If CInt(Me.cfPortals.SelectedValue) <> -1 Then
              ' This must run after curcfID has been set by AddConfig, because each copied
              ' definition is linked to that new config ID. The master's original ModuleDefID is
              ' also passed along with each copy.
              Dim SR As System.Data.SqlClient.SqlDataReader = objHub.Modules.GetModuleDefByConfigSR(CInt(Me.cfMaster.SelectedValue), True)
              ' The Finally closes the reader even when AddModuleDef throws; the exception then
              ' reaches the outer Catch.
              Try
              If SR IsNot Nothing AndAlso SR.HasRows = True Then
                While SR.Read
                  ' Each column goes through CStr, CInt or CBool, so a null column throws partway
                  ' through the loop. Definitions copied before that row are not undone here.
                  objHub.Modules.AddModuleDef(CInt(Me.cfPortals.SelectedValue), CStr(SR.Item("FriendlyName")), CStr(SR.Item("DesktopSrc")), CStr(SR.Item("EditSrc")), CStr(SR.Item("MobileSrc")), CInt(SR.Item("Release")), Now, CStr(SR.Item("OrderBy")), CStr(SR.Item("TitleField")), CStr(SR.Item("PortalField")), CStr(SR.Item("IDField")), CInt(Me.curcfID.Text), CStr(SR.Item("Description")), CInt(SR.Item("ModuleDefID")), CStr(SR.Item("WhereField")), CStr(SR.Item("FromField")), CBool(SR.Item("defInternal")), CInt(SR.Item("defTabID")), CInt(SR.Item("defElementsID")), CInt(SR.Item("defPortalID")), CStr(SR.Item("mdGUID")), CInt(SR.Item("RequirePack")), CInt(SR.Item("ConfigTablesID")), CInt(SR.Item("defType")), CInt(SR.Item("ReleaseVal")))
                End While
              End If
              Finally
                If SR IsNot Nothing Then SR.Close()
              End Try
            End If
          End If

          'now edit the UI
          Me.EditcfPane.Visible = False
          ' Both the insert and the update paths reach this point; a validation failure exits
          ' earlier without hiding EditcfPane.
          Me.theMessage.MessageType = TypMessages.PublicMessage
          Me.theMessage.TextMessage = "The configuration was updated"
          Me.theMessage2.MessageType = TypMessages.PublicMessage
          Me.theMessage2.TextMessage = "The configuration was updated"
          Me.SystemMSG1.Visible = True
          Me.SystemMSG2.Visible = True

          'Clear the forms and caches
          Me.SetReturn(TypHelp.ConfigList, -1)
        End If
      Catch objException As Exception
        ' Some error that we have not thought of has occured
        ' Log the details of the exception and page state
        ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
      End Try

    End Sub

#End Region

#End Region

#Region "Section Listing"

    ''' <summary>
    ''' Rebuilds the tab and page lists for one portal from GetCompletePortals, using table 1 for
    ''' tabs and table 2 for pages. Each list starts with a "Not Specified" item of value 0, so the
    ''' default theTab and thePage of 0 select that item. Any other value selects the matching row
    ''' when the portal has it.
    ''' </summary>
    Public Sub setPageBind(ByVal PortalID As Integer, Optional ByVal theTab As Integer = 0, Optional ByVal thePage As Integer = 0)
      'Fill and select the page and tab values as needed.
      Dim ds As DataSet = objHub.Portal.GetCompletePortals()
      Dim DV As DataView
      Dim DRV As DataRowView
      Dim L As ListItem
      Dim selTab As ListItem = Nothing
      Dim selPage As ListItem = Nothing

      ' Each list is filled only if the control exists, so either list can be missing on its own.
      If Not Me.lstTabs Is Nothing Then
        Me.lstTabs.Items.Clear()
        L = New ListItem("Not Specified", CStr(0))
        Me.lstTabs.Items.Add(L)
        selTab = L
        ' The view holds rows for every portal; rows for other portals are skipped by comparing
        ' their PortalID.
        DV = New DataView(ds.Tables(1))
        For Each DRV In DV
          If PortalID = DRV("PortalID") Then
            L = New ListItem(CStr(DRV("TabName")), CStr(DRV("IDTab")))
            Me.lstTabs.Items.Add(L)
            If theTab = DRV("IDTab") Then selTab = L

          End If
        Next
        ' selTab starts as the "Not Specified" item and is replaced by the last tab whose IDTab
        ' equals theTab. Since the list was just cleared, only one item ends up selected.
        If Not selTab Is Nothing Then selTab.Selected = True
      End If

      If Not Me.lstPages Is Nothing Then
        Me.lstPages.Items.Clear()
        L = New ListItem("Not Specified", "0")
        Me.lstPages.Items.Add(L)
        selPage = L
        Dim objTypes As Object
        DV = New DataView(ds.Tables(2))
        ' The type list acts as a filter, with "-1" meaning all types. A value of "3", for
        ' example, gives the filter "PageTypeID=3". Pages are then sorted by name.
        If Me.lstTypes.SelectedValue <> "-1" Then
          DV.RowFilter = "PageTypeID=" & Me.lstTypes.SelectedValue
        Else
          DV.RowFilter = ""
        End If
        DV.Sort = "ElName"
        For Each DRV In DV
          If PortalID = DRV("PortalID") Then
            objTypes = DRV("Release")
            ' The Release value labels each page: 0 gives "(OFF) Home", 1 gives "(INT) Home", and
            ' any other value, such as 2, gives "(EXT) Home".
            Select Case objTypes
              Case 0 'Turned Off
                L = New ListItem("(OFF) " & DRV("ElName"), CStr(DRV("IDElements")))
              Case 1 'Turned on Internal
                L = New ListItem("(INT) " & DRV("ElName"), CStr(DRV("IDElements")))
              Case Else 'Turned on
                L = New ListItem("(EXT) " & DRV("ElName"), CStr(DRV("IDElements")))
            End Select
            Me.lstPages.Items.Add(L)
            If thePage = DRV("IDElements") Then selPage = L
          End If
        Next
        If Not selPage Is Nothing Then selPage.Selected = True
      End If

    End Sub

#End Region

#Region " Config Details PopUps "

    ''' <summary>
    ''' Switching portal hides every edit pane and the details table, so no pane keeps showing
    ''' values from the previous portal. GetProperty(-1, 0) then refreshes the display.
    ''' </summary>
    Private Sub cfPortals_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cfPortals.SelectedIndexChanged
      'Changes page display for the selected portal.
      Me.EditcfPane.Visible = False
      Me.EditSettingsPane.Visible = False
      Me.EditPagesPane.Visible = False
      Me.tblDetails.Visible = False
      Me.GetProperty(-1, 0)
    End Sub

    ''' <summary>
    ''' Copies the title, description and name from the master configuration. When no row comes
    ''' back, placeholder text is shown and cfRelease is set to "0", so the later
    ''' CInt(cfRelease.Text) in updateCF_Click still parses.
    ''' </summary>
    Private Sub cfMaster_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cfMaster.SelectedIndexChanged
      'Fills the configuration details from the selected master configuration
      Dim SR As SqlClient.SqlDataReader = objHub.Config.GetSingleConfig(CInt(Me.cfMaster.SelectedValue))
      If SR IsNot Nothing AndAlso SR.Read Then
        Me.cfTitle.Text = CStr(SR("Title"))
        Me.cfDescription.Text = CStr(SR("Description"))
        Me.cfName.Text = CStr(SR("Name"))
      Else
        Me.cfDescription.Text = "Error reading Configuration"
        Me.cfName.Text = "Error"
        Me.cfRelease.Text = "0"
      End If
      If SR IsNot Nothing Then SR.Close()
    End Sub

#End Region

#Region "Support"

#Region " Lookups "

    ''' <summary>
    ''' Finds the pages in the selected portal that already hold the required module. The first
    ''' match is selected in both lists, and every match is listed in findMessage.
    ''' </summary>
    Private Sub btnAutoLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoLocate.Click
      'Find a specific module on a page

      Dim SR As SqlDataReader
      Dim ct As Integer = 0
      Dim strMess As String = ""

      ' A pModule value of -1 means this page setting needs no module, so there is nothing to
      ' search for.
      If CInt(Me.pModule.SelectedValue) = -1 Then
        Me.findMessage.MessageType = TypMessages.AlertMessage
        Me.findMessage.TextMessage = "No module required for this page setting."
      Else
        SR = objHub.Modules.GetElementsByModuleDefID(CInt(Me.pModule.SelectedValue), CInt(Me.cfPortals.SelectedValue))
        If SR IsNot Nothing AndAlso SR.HasRows = True Then
          While SR.Read
            If ct = 0 Then
              'Make the first one selected
              Me.lstTabs.ClearSelection()
              Me.lstPages.ClearSelection()
              ' FindByValue returns Nothing when the tab or page is not in the list, for example
              ' when the page type filter hides the page. Only the items that are found get
              ' selected.
              Dim TL As ListItem = Me.lstTabs.Items.FindByValue(CStr(SR.Item("TabID")))
              Dim PL As ListItem = Me.lstPages.Items.FindByValue(CStr(SR.Item("IDElements")))
              If Not TL Is Nothing Then TL.Selected = True
              If Not PL Is Nothing Then PL.Selected = True
            End If
            strMess &= SR.Item("TabName") & " - " & SR.Item("ElName") & "<br>"
            ct += 1
          End While

          If ct = 1 Then
            Me.findMessage.MessageType = TypMessages.PublicMessage
            Me.findMessage.TextMessage = "A match was found and has been selected in the boxes above."
          Else
            ' This strips the final "<br>" (4 characters). For example, "A - X<br>B - Y<br>"
            ' becomes "A - X<br>B - Y".
            strMess = Left(strMess, strMess.Length - 4)
            Me.findMessage.MessageType = TypMessages.PublicMessage
            Me.findMessage.TextMessage = ct & " pages were found with the required module on them." & "<br><br>" & strMess
          End If
        Else
          Me.findMessage.MessageType = TypMessages.PublicErrorMessage
          Me.findMessage.TextMessage = "No pages were found with the required module on them.  Be sure to add the appropriate module for the section to function properly."
        End If
        If SR IsNot Nothing Then SR.Close()
      End If
    End Sub

    ''' <summary>
    ''' Copies the choice made in the section picker into sValue, but only for setting types 8 (the
    ''' section ID) and 9 (the selection text). Any other type leaves sValue unchanged.
    ''' </summary>
    Private Sub sSelectType_SectionChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sSelectType.SectionChange
      'Insert into sValue.Text when required.

      If CInt(Me.sType.SelectedValue) = 8 Then
        Me.sValue.Text = CStr(CType(sender, beldaVan.Support.SectionControl).SectionID)
      ElseIf CInt(Me.sType.SelectedValue) = 9 Then
        Me.sValue.Text = CType(sender, beldaVan.Support.SectionControl).SelectionText
      End If

    End Sub

    Private Sub cfFocus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cfFocus.SelectedIndexChanged
      SectionListings()
    End Sub

    Private Sub lstTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTypes.SelectedIndexChanged
      ' Rebinds the page list under the new type filter and keeps the tab and page held in aTabID
      ' and aElID selected. Both must hold numbers, or CInt throws.
      setPageBind(CInt(Me.cfPortals.SelectedValue), CInt(Me.aTabID.Text), CInt(Me.aElID.Text))
    End Sub

#End Region

#Region "Element Checker"

    ''' <summary>
    ''' Creates a page with the typed title, adds the required module to its ContentPane, and then
    ''' selects the new page. The page is created in portalModule.PortalID, but the lists are
    ''' rebuilt for the cfPortals portal, so the new page only appears there when the two match.
    ''' </summary>
    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
      ' Create a blank page for linking

      Dim intTabID As Integer
      Dim intElID As Integer

      intTabID = -1
      If Not Me.lstTabs.SelectedItem Is Nothing Then
        intTabID = CInt(Me.lstTabs.SelectedValue)
      End If
      ' When no tab is selected, -1 is passed as the tab. The title is used for both title
      ' arguments, and the page type comes from lstTypes.
      intElID = objHub.Element.AddElements(0, intTabID, Me.pTitle.Text, Me.pTitle.Text, "ALL", False, portalModule.PortalID, TypAvailability.AccessLevelOnly, -1, CInt(Me.lstTypes.SelectedValue), False)
      ' The "Elements" cache is cleared so the new page can be seen by later reads.
      portalModule.Utilities.ClearCache("Elements", True)

      ' A returned ID of 0 or less means the page was not created, so no module is added.
      If intElID > 0 Then
        'Element created ok add module as needed
        If objHub.Modules.AddModules(-1, CInt(Me.pModule.SelectedValue), 0, "ContentPane", Me.pModule.SelectedItem.Text, "SYS", 0, 0, "", intElID, "ALL", "", "", 0, False, "", "", 0, 0, False, "100%", "", TypAvailability.AccessLevelOnly, portalModule.CurrentUser.UserID, Now, 0, 0, "dModulePlain.ascx", 0) > 0 Then
          Me.findMessage.MessageType = TypMessages.PublicMessage
          Me.findMessage.TextMessage = "The required module has been added to the page."
        Else
          Me.findMessage.MessageType = TypMessages.PublicWarningMessage
          Me.findMessage.TextMessage = "Unable to add the required module to the page"
        End If

        'new Page needs refresh to show
        setPageBind(CInt(Me.cfPortals.SelectedValue), intTabID, intElID)
      Else
        Me.findMessage.MessageType = TypMessages.PublicWarningMessage
        Me.findMessage.TextMessage = "Error creating blank page"
      End If

    End Sub

    ''' <summary>
    ''' Creates a page and, when ModuleDefID is above 0, puts that module on it. The result is the
    ''' new page ID, or -1 when the module add fails. A value of 0 or less comes back when page
    ''' creation fails, and 0 comes back if AddElements throws, because every exception is swallowed
    ''' here.
    ''' </summary>
    Private Function MakePage(ByVal Title As String, ByVal PortalID As Integer, ByVal ModuleDefID As Integer, ByVal ModTitle As String) As Integer
      ' Create a blank page for linking

      Dim intElID As Integer

      Try

        Dim eltypeid As Integer
        ' With no page type selected, -1 is passed as the type.
        If Me.lstTypes.SelectedItem Is Nothing Then
          eltypeid = -1
        Else
          eltypeid = CInt(Me.lstTypes.SelectedValue)
        End If

        intElID = objHub.Element.AddElements(0, -1, Title, Title, "ALL", False, PortalID, TypAvailability.AccessLevelOnly, -1, eltypeid, False)
        portalModule.Utilities.ClearCache("Elements", True)

        If intElID > 0 Then
          If ModuleDefID > 0 Then
            'Element created ok add module as needed
            If objHub.Modules.AddModules(-1, ModuleDefID, 0, "ContentPane", ModTitle, "SYS", 0, 0, "", intElID, "ALL", "", "", 0, False, "", "", 0, 0, False, "100%", "", TypAvailability.AccessLevelOnly, portalModule.CurrentUser.UserID, Now, 0, 0, "dModulePlain.ascx", 0) > 0 Then
            Else
              'Module add failed.
              intElID = -1
            End If
          End If
        End If

      Catch errex As Exception
      End Try

      ' A caller must check for a value above 0 before using the result as a page ID.
      Return intElID
    End Function

    ''' <summary>
    ''' Adds the required module to the page selected in lstPages, using the module's display text
    ''' as its title.
    ''' </summary>
    Private Sub btnAddMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddMod.Click

      Dim intTabID As Integer
      Dim intElID As Integer

      intTabID = -1
      If Not Me.lstTabs.SelectedItem Is Nothing Then
        intTabID = CInt(Me.lstTabs.SelectedValue)
      End If
      ' Without a selected page there is no target element, so the user is asked to pick one
      ' first.
      If Not Me.lstPages.SelectedItem Is Nothing Then
        intElID = CInt(Me.lstPages.SelectedValue)
        ' Element selected ok add module as needed
        If objHub.Modules.AddModules(-1, CInt(Me.pModule.SelectedValue), 0, "ContentPane", Me.pModule.SelectedItem.Text, "SYS", 0, 0, "", intElID, "ALL", "", "", 0, False, "", "", 0, 0, False, "100%", "", TypAvailability.AccessLevelOnly, portalModule.CurrentUser.UserID, Now, 0, 0, "dModulePlain.ascx", 0) > 0 Then
          Me.findMessage.MessageType = TypMessages.PublicMessage
          Me.findMessage.TextMessage = "The required module has been added to the page."
        Else
          Me.findMessage.MessageType = TypMessages.PublicWarningMessage
          Me.findMessage.TextMessage = "Unable to add the required module to the page"
        End If
      Else
        Me.findMessage.MessageType = TypMessages.PublicErrorMessage
        Me.findMessage.TextMessage = "Select a page from above first."
      End If

    End Sub

#End Region

#End Region

  End Class

End Namespace
