' Provides the code behind a configuration editing page, plus a routine that brings one
' configuration into line with a master configuration. Page_Init gets or creates three shared
' helper objects through portalModule, and Page_Load depends on them. Page_Load first binds the
' controls inside tabSection. It then registers client scripts. On the first request only, it
' reads PortalID and Value from the request to choose which section, setting or page to load.
' ValidateConfig takes the settings (table 1) and pages (table 2) of a master configuration's
' detail DataSet. It adds, flips, deletes and de-duplicates rows in the target configuration to
' match them. It counts errors and warnings into ByRef counters.
Imports Cambro.Web.DbCombo
Imports ActiveUp.Mail
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports ActiveUp
Imports System.Xml

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan
Imports PriteLix

Namespace beldaVan.EditMods
    Partial Class EditConfig
        Inherits beldaVan.PortalModuleControl


#Region " Web Form Designer Generated Code "

        ''' <summary>
        ''' Runs before Page_Load, so objControlUtils, objPageUtils and objHub are set before any
        ''' load or validation code uses them.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            'Create Instance of Connection and Security
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
            ' Same pattern as the line above: reuse the instance ReadObject finds under the key,
            ' otherwise build one from Context.Items("connectionString") and store it with
            ' SetObject so later callers get that one.
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
        End Sub

#End Region


#Region " MY Config "

        ''' <summary>
        ''' The fields point at controls nested inside tabSection, so each one is looked up with
        ''' FindControl. Page_Load calls this first because every later use of these fields depends
        ''' on the lookups.
        ''' </summary>
        Private Sub SetSectionTab()
            'Get Generic Settings
            objPageUtils.SetInfragistics(tabSection, "")
            ' Each FindControl result goes into a field of the same name, so a control renamed in
            ' the markup leaves its field Nothing.
            cReleaseVal = tabSection.FindControl("cReleaseVal")
            cXMLSrc = tabSection.FindControl("cXMLSrc")
            cConfigTablesID = tabSection.FindControl("cConfigTablesID")
            cPanelSrc = tabSection.FindControl("cPanelSrc")
            cPrintSrc = tabSection.FindControl("cPrintSrc")
            cImageField = tabSection.FindControl("cImageField")
            cCacheData = tabSection.FindControl("cCacheData")
            cAuthField = tabSection.FindControl("cAuthField")
            cTreeField = tabSection.FindControl("cTreeField")
            cListField = tabSection.FindControl("cListField")
            cDateField = tabSection.FindControl("cDateField")
            cSearchField = tabSection.FindControl("cSearchField")
            cRecordStats = tabSection.FindControl("cRecordStats")
            cGlobalType = tabSection.FindControl("cGlobalType")
            cDefaultIcon = tabSection.FindControl("cDefaultIcon")
            cTitle = tabSection.FindControl("cTitle")
            cRelease = tabSection.FindControl("cRelease")
            cName = tabSection.FindControl("cName")
            cCode = tabSection.FindControl("cCode")
            cEnum = tabSection.FindControl("cEnum")
            cConfigLink = tabSection.FindControl("cConfigLink")
            cEditLink = tabSection.FindControl("cEditLink")
            cIDField = tabSection.FindControl("cIDField")
            cTitleField = tabSection.FindControl("cTitleField")
            cDescField = tabSection.FindControl("cDescField")
            cFromField = tabSection.FindControl("cFromField")
            cOrderBy = tabSection.FindControl("cOrderBy")
            cPortalField = tabSection.FindControl("cPortalField")
            cUseCTabIndex = tabSection.FindControl("cUseCTabIndex")
            cUseCTabID = tabSection.FindControl("cUseCTabID")
            cUseStartDir = tabSection.FindControl("cUseStartDir")
            cDescription = tabSection.FindControl("cDescription")
            ' sValue gets the same SetInfragistics call as tabSection, after the lookups are done.
            objPageUtils.SetInfragistics(sValue, "")
        End Sub

        ''' <summary>
        ''' Every step runs inside one Try, so an exception in any step ends the rest of the load
        ''' silently apart from the published exception.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                ' Must come before anything that reads the tab's fields.
                SetSectionTab()
                'Get Generic Settings
                If objPageUtils.ReturnHelpEditLink(helpImage) Then
                    ' The IsStartupScriptRegistered guard keeps the script from being added twice
                    ' when the helper link is shown.
                    If Not (Page.IsStartupScriptRegistered("launchEditHelp")) Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
                End If
                ' Registers the PREVIEW window launcher (500 by 350) that showPage's javascript
                ' link calls by name.
                If Not (Page.IsStartupScriptRegistered("launchScriptPREVIEW")) Then Page.RegisterStartupScript("launchScriptPREVIEW", portalModule.Utilities.Scripts.launchWindow("PREVIEW", True, 500, 350))
                ' The confirm returns false on Cancel, which stops the button's postback, so no
                ' delete runs.
                cfDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                SettingsDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                PagesDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                ' The preview URL takes the value selected in lstPages and a tabid from lstTabs,
                ' so both lists need a selection when the link is clicked.
                showPage.NavigateUrl = "javascript:launchWindowPREVIEW('" & portalModule.Utilities.BuildLink("", "", False, False, False, True) & portalModule.SectionTypes.Section("Element").Code & "=' + document.getElementById('" & lstPages.ClientID & "').options[document.getElementById('" & lstPages.ClientID & "').selectedIndex].value + '&tabid=' + document.getElementById('" & lstTabs.ClientID & "').options[document.getElementById('" & lstTabs.ClientID & "').selectedIndex].value,'Preview');"
                ' Query-string parsing and the initial load happen only on the first request;
                ' postbacks only reconfigure sSelectType.
                If Not (Page.IsPostBack) Then
                    rowForSure.Visible = False
                    rowFind.Visible = False
                    ' A non-numeric PortalID is ignored, so autoPortalID keeps whatever value it
                    ' already had.
                    If Not (Request("PortalID") Is Nothing) AndAlso IsNumeric(Request("PortalID")) Then autoPortalID = Request("PortalID")
                    If Not (Request("Value") Is Nothing) Then
                        Dim Section As String = Request("Value")
                        ' A Value with no dot is taken as a section name and looked up through the
                        ' hub, with autoConfigName also passed. A dotted Value is split at its
                        ' first dot instead. For example "Shop.Cart" gives config "Shop" and name
                        ' "Cart", and "a.b.c" gives config "a" and name "b.c".
                        If Section.IndexOf(".") = -1 Then
                            autoSectionID = objHub.Config.GetConfigSectionsByName(Section, autoConfigName)
                        Else
                            autoConfigName = Section.Substring(0, Section.IndexOf("."))
                            autoName = Section.Substring(Section.IndexOf(".") + 1)
                        End If
                    End If
                    ' Called with (0, 0) before any of the Load calls below.
                    GetProperty(0, 0)
                    ' Only one target loads, in the order section, setting, page: if autoSectionID
                    ' and autoPageID are both positive, only the section loads.
                    If autoSectionID > 0 Then
                        LoadSections(autoSectionID)
                    ElseIf autoSettingID > 0 Then
                        LoadSettings(autoSettingID)
                    ElseIf autoPageID > 0 Then
                        LoadPages(autoPageID)
                    End If
                Else
                    ' sSelectType's connection and portal values are set again on every postback
                    ' rather than kept. The portal values come from cfPortals and
                    ' Context.Items("Common.PortalID"), with -1 passed to ReturnInt as the
                    ' default.
                    sSelectType.Connection = Context.Items("connectionString")
                    sSelectType.PortalID = PortalModuleControl.ReturnInt(cfPortals.SelectedValue, -1)
                    sSelectType.PortalSelect = PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1)
                End If
            Catch ex As Exception
                ' Publishing the exception instead of rethrowing it lets the page still render
                ' after a failure.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

#Region "Functions"
        ''' <summary>
        ''' Both branches of each IsNumeric check make the same call, so the outcome depends only on
        ''' aSection: 1 passes 1 to GetProperty, and any other value passes 0.
        ''' </summary>
        Private Sub SetReturn(Optional ByVal aSection As Integer = 0, Optional ByVal SelectedItem As Integer = -1)
            If aSection = 1 Then
                If IsNumeric(curcfID.Text) Then
                    GetProperty(SelectedItem, 1)
                Else
                    GetProperty(SelectedItem, 1)
                End If
            Else
                If IsNumeric(curcfID.Text) Then
                    GetProperty(SelectedItem, 0)
                Else
                    GetProperty(SelectedItem, 0)
                End If
            End If
        End Sub


        ''' <summary>
        ''' The four counters are ByRef and are never reset here, so counts add to whatever the
        ''' caller passes in. The result is False when errPage or errSetting ends nonzero. Warnings
        ''' never change the result.
        ''' </summary>
        Private Function ValidateConfig(ByVal IDConfig As Integer, ByVal MasterConfigID As Integer, Optional ByRef errSetting As Integer = 0, Optional ByRef errPage As Integer = 0, Optional ByRef wrnSetting As Integer = 0, Optional ByRef wrnPage As Integer = 0) As Boolean
            'Validate Configurations
            Dim rsConfig As DataSet = objHub.Config.GetConfigDetailsDS(IDConfig)
            ' Both configurations are read once, before any change, so the later loops compare
            ' against these snapshots rather than the updated rows.
            Dim rsMaster As DataSet = objHub.Config.GetConfigDetailsDS(MasterConfigID)
            Dim dvMaster, dvCurrent As System.Data.DataView
            'Check Settings
            If Not rsMaster.Tables(1) Is Nothing Then
                If rsConfig.Tables(1) Is Nothing Then
                    'Add all settings
                    For I As Integer = 0 To rsMaster.Tables(1).Rows.Count - 1
                        ' The ninth argument is always 1 for settings copied from the master. The
                        ' remaining values are copied straight from the master row.
                        objHub.Config.AddConfigSettings(IDConfig, rsMaster.Tables(1).Rows(I)("Title"), rsMaster.Tables(1).Rows(I)("Name"), rsMaster.Tables(1).Rows(I)("Description"), rsMaster.Tables(1).Rows(I)("cType"), rsMaster.Tables(1).Rows(I)("aValue"), rsMaster.Tables(1).Rows(I)("Release"), rsMaster.Tables(1).Rows(I)("Required"), 1, rsMaster.Tables(1).Rows(I)("SectionID"), rsMaster.Tables(1).Rows(I)("SectionType"), rsMaster.Tables(1).Rows(I)("SectionPortalID"))
                        ' Classifies a copied setting. Released, new and not required gives a
                        ' warning: Release=1, IsNew=1, Required=0 adds to wrnSetting. Any other
                        ' released setting gives an error: Release=1, Required=1 adds to
                        ' errSetting. An unreleased setting counts as neither. And (not AndAlso)
                        ' evaluates all three tests.
                        If rsMaster.Tables(1).Rows(I)("Release") <> CType(0, Short) And rsMaster.Tables(1).Rows(I)("IsNew") <> CType(0, Short) And rsMaster.Tables(1).Rows(I)("Required") = CType(0, Short) Then
                            wrnSetting += 1
                        ElseIf rsMaster.Tables(1).Rows(I)("Release") <> CType(0, Short) Then
                            errSetting += 1
                        End If
                    Next
                Else
                    dvCurrent = New DataView(rsConfig.Tables(1))
                    For I As Integer = 0 To rsMaster.Tables(1).Rows.Count - 1
                        ' Single quotes are doubled for the RowFilter literal, so a name O'Brien
                        ' filters as 'O''Brien'. A name with a quote then still matches its row
                        ' instead of breaking the filter.
                        dvCurrent.RowFilter = "Name='" & rsMaster.Tables(1).Rows(I)("Name").ToString().Replace("'", "''") & "'"
                        If dvCurrent.Count = 0 Then
                            'Add New Setting.
                            objHub.Config.AddConfigSettings(IDConfig, rsMaster.Tables(1).Rows(I)("Title"), rsMaster.Tables(1).Rows(I)("Name"), rsMaster.Tables(1).Rows(I)("Description"), rsMaster.Tables(1).Rows(I)("cType"), rsMaster.Tables(1).Rows(I)("aValue"), rsMaster.Tables(1).Rows(I)("Release"), rsMaster.Tables(1).Rows(I)("Required"), 1, rsMaster.Tables(1).Rows(I)("SectionID"), rsMaster.Tables(1).Rows(I)("SectionType"), rsMaster.Tables(1).Rows(I)("SectionPortalID"))
                            If rsMaster.Tables(1).Rows(I)("Release") <> CType(0, Short) And rsMaster.Tables(1).Rows(I)("IsNew") <> CType(0, Short) And rsMaster.Tables(1).Rows(I)("Required") = CType(0, Short) Then
                                wrnSetting += 1
                            ElseIf rsMaster.Tables(1).Rows(I)("Release") <> CType(0, Short) Then
                                errSetting += 1
                            End If
                        Else
                            ' When Release differs, the existing row's release is flipped to match
                            ' the master. It counts as an error only when the master's Release is
                            ' nonzero.
                            If rsMaster.Tables(1).Rows(I)("Release") <> dvCurrent(0)("Release") Then
                                objHub.Config.FlipConfigSettingsRelease(dvCurrent(0)("IDConfigSettings"))
                                If rsMaster.Tables(1).Rows(I)("Release") <> CType(0, Short) Then errSetting += 1
                            Else
                                ' The empty first branch means a released setting that is not new
                                ' adds to no counter.
                                If dvCurrent(0)("Release") <> CType(0, Short) And dvCurrent(0)("IsNew") = CType(0, Short) Then
                                ElseIf dvCurrent(0)("Release") <> CType(0, Short) And dvCurrent(0)("IsNew") <> CType(0, Short) And dvCurrent(0)("Required") = CType(0, Short) Then
                                    wrnSetting += 1
                                ElseIf dvCurrent(0)("Release") <> CType(0, Short) Then
                                    errSetting += 1
                                End If
                            End If
                            'If There is more then one, delete them!
                            If dvCurrent.Count > 1 Then
                                ' Only the first match (index 0) is kept; every later row with the
                                ' same Name is deleted.
                                For nDup As Integer = 1 To dvCurrent.Count - 1
                                    objHub.Config.DeleteConfigSettings(dvCurrent(nDup)("IDConfigSettings"))
                                Next
                            End If
                        End If
                    Next
                    'Delete The Extras that are not Required
                    dvMaster = New DataView(rsMaster.Tables(1))
                    ' Second pass: any setting in the configuration whose Name no longer appears
                    ' in the master is deleted, whatever its Required value.
                    For I As Integer = 0 To rsConfig.Tables(1).Rows.Count - 1
                        dvMaster.RowFilter = "Name='" & rsConfig.Tables(1).Rows(I)("Name").ToString().Replace("'", "''") & "'"
                        If dvMaster.Count = 0 Then objHub.Config.DeleteConfigSettings(rsConfig.Tables(1).Rows(I)("IDConfigSettings"))
                    Next
                End If
            Else
                'Delete All the Extras that are not Required
                If Not rsConfig.Tables(1) Is Nothing Then
                    ' With no master settings table, every setting of this configuration is
                    ' deleted and nothing is counted.
                    For I As Integer = 0 To rsConfig.Tables(1).Rows.Count - 1
                        objHub.Config.DeleteConfigSettings(rsConfig.Tables(1).Rows(I)("IDConfigSettings"))
                    Next
                End If
            End If

            'Check Pages
            If Not rsMaster.Tables(2) Is Nothing Then
                If rsConfig.Tables(2) Is Nothing Then
                    'Add all pages
                    For I As Integer = 0 To rsMaster.Tables(2).Rows.Count - 1
                        ' Pages copied from the master get 0 for the three middle arguments and
                        ' the last one. Only Title, Name, Description, ModuleDefID and Release
                        ' come from the master row.
                        objHub.Config.AddConfigPages(IDConfig, rsMaster.Tables(2).Rows(I)("Title"), rsMaster.Tables(2).Rows(I)("Name"), rsMaster.Tables(2).Rows(I)("Description"), 0, 0, 0, rsMaster.Tables(2).Rows(I)("ModuleDefID"), rsMaster.Tables(2).Rows(I)("Release"), 0)
                        ' Missing master pages count only as errors when released; pages have no
                        ' warning case when copied.
                        If rsMaster.Tables(2).Rows(I)("Release") <> CType(0, Short) Then errPage += 1
                    Next
                Else
                    dvCurrent = New DataView(rsConfig.Tables(2))
                    For I As Integer = 0 To rsMaster.Tables(2).Rows.Count - 1
                        dvCurrent.RowFilter = "Name='" & rsMaster.Tables(2).Rows(I)("Name").ToString().Replace("'", "''") & "'"
                        If dvCurrent.Count = 0 Then
                            objHub.Config.AddConfigPages(IDConfig, rsMaster.Tables(2).Rows(I)("Title"), rsMaster.Tables(2).Rows(I)("Name"), rsMaster.Tables(2).Rows(I)("Description"), 0, 0, 0, rsMaster.Tables(2).Rows(I)("ModuleDefID"), rsMaster.Tables(2).Rows(I)("Release"), 0)
                            If rsMaster.Tables(2).Rows(I)("Release") <> CType(0, Short) Then errPage += 1
                        Else
                            ' As with settings, a release mismatch flips the existing page's
                            ' release and counts an error only when the master's Release is
                            ' nonzero.
                            If rsMaster.Tables(2).Rows(I)("Release") <> dvCurrent(0)("Release") Then
                                objHub.Config.FlipConfigPagesRelease(dvCurrent(0)("IDConfigPages"))
                                If rsMaster.Tables(2).Rows(I)("Release") <> CType(0, Short) Then errPage += 1
                            Else
                                ' For pages the test uses IsValid instead of IsNew and Required. A
                                ' released page with IsValid=1 counts nothing, with IsValid=0 adds
                                ' a warning, and with any other IsValid value adds an error.
                                If dvCurrent(0)("Release") <> CType(0, Short) And dvCurrent(0)("IsValid") = CType(1, Short) Then
                                ElseIf dvCurrent(0)("Release") <> CType(0, Short) And dvCurrent(0)("IsValid") = CType(0, Short) Then
                                    wrnPage += 1
                                ElseIf dvCurrent(0)("Release") <> CType(0, Short) Then
                                    errPage += 1
                                End If
                            End If
                            'If There is more then one, delete them!
                            If dvCurrent.Count > 1 Then
                                ' Same duplicate rule as settings: the first page with the Name
                                ' stays, and the rest are deleted by IDConfigPages.
                                For nDup As Integer = 1 To dvCurrent.Count - 1
                                    objHub.Config.DeleteConfigPages(dvCurrent(nDup)("IDConfigPages"))
                                Next
                            End If
                        End If
                    Next
                    'Delete The Extras that are not Required
                    dvMaster = New DataView(rsMaster.Tables(2))
                    ' Pages in the configuration with no same-named master page are deleted.
                    For I As Integer = 0 To rsConfig.Tables(2).Rows.Count - 1
                        dvMaster.RowFilter = "Name='" & rsConfig.Tables(2).Rows(I)("Name").ToString().Replace("'", "''") & "'"
                        If dvMaster.Count = 0 Then objHub.Config.DeleteConfigPages(rsConfig.Tables(2).Rows(I)("IDConfigPages"))
                    Next
                End If
            Else
                'Delete All the Extras that are not Required
                If Not rsConfig.Tables(2) Is Nothing Then
                    ' With no master pages table, every page of this configuration is deleted.
                    For I As Integer = 0 To rsConfig.Tables(2).Rows.Count - 1
                        objHub.Config.DeleteConfigPages(rsConfig.Tables(2).Rows(I)("IDConfigPages"))
                    Next
                End If
            End If
            ' Only errors decide the result; a run with warnings alone still returns True.
            If errPage <> 0 Or errSetting <> 0 Then Return False Else Return True
        End Function

#End Region

    End Class

End Namespace
