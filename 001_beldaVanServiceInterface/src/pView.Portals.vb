' Handles the portal screens of the management form: it loads one portal's record into a read-only
' card grid, and its menu actions add, clone, delete, launch, pack and version-check portals.
' Handlers work on curPM, which LoadAPortal sets, or on lastObject cast according to WindowType,
' so a portal must be loaded or the window type known before they run. Adding a portal creates it
' on the hub, writes its addresses through FormatSite, registers site listings, then resaves and
' refreshes the tree. The SyncWebConfig overloads cascade from hub list to hub to portal, each
' rewriting a portal's web.config so its XMLSettings key points at the shared settings file. File
' sync pushes released configuration files from the portal directory to the hub, and errors are
' published through the exception manager and shown via SetCaptionBar or message boxes rather than
' thrown.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Data
Imports beldaVan.Service.Interface.StatesMachines
Imports Infragistics.Win.UltraWinEditors

Partial Public Class pView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one portal as a single read-only card. curPM is replaced before anything can fail, so
    ''' later menu handlers act on this portal even if loading throws. On an exception the error is
    ''' published and shown, and the function falls through to its default return of False.
    ''' </summary>
    Private Function LoadAPortal(ByRef aPortal As beldaVan.Factory.Portal.PortalMaster) As Boolean

        Try

            curPM = aPortal

            Dim objPortalDB As New PortalDB(aPortal.Parent.ConnectionString)
            ' The data set is read through the hub's connection string and kept in the form-level
            ' aDS so the grid binding and later reloads share it.
            aDS = objPortalDB.GetSinglePortalDS(aPortal.ID)

            'Set the primary key
            Dim PrimaryKeyColumn(1) As DataColumn
            ' Keying the table on IDPortal lets rows be found by portal ID; the delete handler
            ' reads the same column from the selected grid rows.
            PrimaryKeyColumn(0) = aDS.Tables(0).Columns("IDPortal")

            aDS.Tables(0).PrimaryKey = PrimaryKeyColumn

            GridEX1.View = Janus.Windows.GridEX.View.CardView

            ' When a saved layout is available, the named Portal layout is made current and bound
            ' to the first table; otherwise the grid derives its columns from the data itself.
            If LoadLayout() Then
                If Not GridEX1.Layouts("Portal").IsCurrentLayout Then
                    GridEX1.Layouts("Portal").IsCurrentLayout = True
                End If
                GridEX1.Layouts("Portal").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If

            GridEX1.Refresh()

            ' Editing is switched off at the grid and copied down to the root table so the card
            ' cannot be changed in place; changes go through the menu actions instead.
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False

            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit
            Return True

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Function

    ''' <summary>
    ''' Formats the site with the proper URL prefixes.
    ''' </summary>
    ''' <param name="anAddress">The URL to format</param>
    ''' <param name="IsSecure">Is the address a secure address</param>
    ''' <returns>The properly formatted URL.</returns>
    Friend Function FormatSite(ByVal anAddress As String, Optional ByVal IsSecure As Boolean = False) As String

        ' Empty input is returned as is, so a blank secure address stays blank rather than
        ' becoming a bare scheme.
        If anAddress.Length = 0 Then Return anAddress

        ' Addresses that already carry a scheme are only lowercased. The test compares against
        ' lowercase prefixes, and Or evaluates every comparison.
        If anAddress.StartsWith("http:") Or _
            anAddress.StartsWith("ftps:") Or _
            anAddress.StartsWith("https:") Or _
            anAddress.StartsWith("ftp:") Or _
            anAddress.StartsWith("mailto:") Then
            Return anAddress.ToLower
        End If

        If Not IsSecure Then
            Return "http://" & anAddress.ToLower
        Else
            Return "https://" & anAddress.ToLower
        End If

    End Function

    ''' <summary>
    ''' Clones portal content using the currently loaded portal. The dialog is filled with portals
    ''' from curPM first. Only if that succeeds and the user confirms is a CloneStateMachine
    ''' configured and started, and it is held in _CloneSM so it outlives this handler.
    ''' </summary>
    Private Sub mnuPortalClone_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalClone.Click

        Try
            Dim newPortal As New ClonePortal
            Dim objOwner As IWin32Window

            ' The host can supply a dialog owner through RequestOwner; if nobody answers, this
            ' form owns the dialog.
            RaiseEvent RequestOwner(objOwner)
            If objOwner Is Nothing Then objOwner = Me

            'Fill the newPortal object with portals.
            If newPortal.FillPortals(curPM) Then
                If newPortal.ShowDialog(objOwner) = DialogResult.OK Then
                    _CloneSM = New CloneStateMachine
                    ' The configuration list always comes from the hub's default portal, not from
                    ' curPM; the chosen portal becomes the clone target and curPM the source.
                    _CloneSM.ConfigList = curPM.Parent.DefaultPortal.Configuration
                    _CloneSM.ClonePortalID = newPortal.PortalID
                    _CloneSM.OriginalPortalID = curPM.ID
                    ' Deep versus shallow cloning follows the radio button, and the pages checkbox
                    ' decides whether existing content is removed.
                    _CloneSM.IsDeepClone = newPortal.rdoDeep.Checked
                    _CloneSM.RemoveExisting = newPortal.chkPages.Checked
                    _CloneSM.Start()
                End If
            Else
                'ERROR
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a portal to the hub or portal listing.
    ''' </summary>
    Private Sub mnuPortalAdd_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalAdd.Click

        Try

            ' Works from either a hub window or a portal window; in a portal window the hub is the
            ' portal's parent. Any other window type stops with a message before the dialog is
            ' shown.
            Dim aPortal As New NewPortal
            Dim myHub As beldaVan.Factory.Hub.HubMaster
            Dim objOwner As IWin32Window
            Dim objPortal As beldaVan.Factory.Portal.PortalMaster
            Dim newPortalID As Integer

            If WindowType = pView.WindowTypes.HubMaster Then
                myHub = CType(lastObject, beldaVan.Factory.Hub.HubMaster)
            ElseIf WindowType = pView.WindowTypes.PortalMaster Then
                myHub = CType(lastObject, beldaVan.Factory.Portal.PortalMaster).Parent
            Else
                MessageBox.Show("Unable to create portal - unknown entry point.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            aPortal.aHub = myHub

            RaiseEvent RequestOwner(objOwner)
            If objOwner Is Nothing Then objOwner = Me

            ' A hub with no portals must get a default one, so for the first portal the checkbox
            ' is forced on and locked.
            If myHub.Count = 0 Then
                aPortal.chkDefault.Checked = True
                aPortal.chkDefault.Enabled = False
            End If

            If aPortal.ShowDialog(objOwner) = DialogResult.OK Then

                ' Only one portal should be default: when the new one is marked default, the
                ' existing default portal held by the dialog is cleared before creation.
                If Not aPortal.DefaultPortal Is Nothing And aPortal.chkDefault.Checked Then
                    aPortal.DefaultPortal.DefaultPortal = False
                End If
                ' CreatePortal returns the new ID, or -1 on failure. The properties are then set
                ' again on the created object, including the ones already passed to CreatePortal.
                newPortalID = myHub.CreatePortal(aPortal.txtName.Text, aPortal.txtTitle.Text, aPortal.txtURL.Text, aPortal.chkDefault.Checked, aPortal.chkProtect.Checked)
                If newPortalID <> -1 Then
                    'Create the site information for the hub, it will recalc.
                    objPortal = myHub.Portals(newPortalID)
                    objPortal.DefaultPortal = aPortal.chkDefault.Checked
                    objPortal.IsProtect = aPortal.chkProtect.Checked
                    objPortal.Title = aPortal.txtTitle.Text
                    objPortal.WebDirectory = aPortal.txtDirectory.Text
                    Dim newSite As New beldaVan.Factory.Configuration.Site

                    ' save settings properly
                    objPortal.Settings.SetAttribute("address", FormatSite(aPortal.txtURL.Text, False))
                    ' The plain address is forced to http and the secure address to https; a blank
                    ' secure field stays blank because FormatSite returns empty input unchanged.
                    objPortal.Settings.SetAttribute("secureaddress", FormatSite(aPortal.txtSecure.Text, True))
                    ' MainURL holds the formatted address, so launching the portal later gets a
                    ' full URL with a scheme.
                    objPortal.MainURL = FormatSite(aPortal.txtURL.Text, False)

                    'Populate the new site object
                    If aPortal.txtURL.Text.IndexOf("/") >= 0 Then
                        newSite.ID = aPortal.txtURL.Text.Substring(0, aPortal.txtURL.Text.IndexOf("/"))
                    Else
                        newSite.ID = aPortal.txtURL.Text
                    End If
                    newSite.CustomAddress = ""
                    newSite.Address = FormatSite(aPortal.txtURL.Text, False)
                    newSite.SecureAddress = FormatSite(aPortal.txtSecure.Text, True)
                    newSite.HubID = myHub.ID
                    newSite.PortalID = newPortalID
                    newSite.Redirect = False
                    'Add the site to the hub.
                    If Not myHub.Parent.Parent.SiteListings.AddSite(newSite, False) Then
                        ' A failed site registration is reported as a warning but does not stop
                        ' the handler, since the portal already exists on the hub.
                        SetCaptionBar("Error adding site for portal:" & newPortalID, EventLogEntryType.Warning, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If

                    If aPortal.chkDefault.Checked Then
                        ' A default portal also gets a second listing under the ID "default". It
                        ' is made from a clone so the site object already added above is not
                        ' altered.
                        newSite = newSite.Clone()
                        newSite.ID = "default"
                        If Not myHub.Parent.Parent.SiteListings.AddSite(newSite, False) Then
                            SetCaptionBar("Error adding default site for portal:" & newPortalID, EventLogEntryType.Warning, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If
                    End If

                    'Resave the hub or portal.

                    If WindowType = pView.WindowTypes.HubMaster Then
                        ' The view is reloaded first, and the hub is saved only when that reload
                        ' succeeds; a failed reload leaves the hub unsaved.
                        If Not LoadAHub(myHub) Then
                        Else
                            myHub.Save(True)
                        End If
                    Else
                        If Not LoadPortals(CType(lastObject, beldaVan.Factory.Portal.PortalMaster)) Then
                        Else
                            myHub.Save(True)
                        End If
                    End If

                    ' The tree is refreshed from lastObject so the new portal appears under its
                    ' hub.
                    RaiseEvent RefreshTree(True, lastObject, False)
                    MessageBox.Show("The portal was successfully created.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' Reached when CreatePortal returned -1; nothing was added to the site
                    ' listings.
                    MessageBox.Show("Error creating portal.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    Private Sub mnuPortalDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalDelete.Click
        ' Deletes every record row selected in the grid. In a portal window the open portal's ID
        ' is kept in DeleteID so the window can close itself afterwards; in a hub window it stays
        ' -1.
        Dim aHub As beldaVan.Factory.Hub.HubMaster, sSelect As Janus.Windows.GridEX.GridEXSelectedItem, SiteIsDeleted As Boolean = True, DeleteID As Integer = -1, aRow As Janus.Windows.GridEX.GridEXRow

        Try
            ' With nothing selected, the delete menu item is also disabled.
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                MessageBox.Show(Me, "Select a portal before trying to delete one.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.mnuPortalDelete.Enabled = False
                Exit Sub
            End If

            If MessageBox.Show("Are you sure you want to delete the portal?", "Portal Manager", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then

                Exit Sub
            End If

            If WindowType = pView.WindowTypes.HubMaster Then
                aHub = CType(lastObject, beldaVan.Factory.Hub.HubMaster)
            ElseIf WindowType = pView.WindowTypes.PortalMaster Then
                aHub = CType(lastObject, beldaVan.Factory.Portal.PortalMaster).Parent
                DeleteID = CType(lastObject, beldaVan.Factory.Portal.PortalMaster).ID
            End If

            For Each sSelect In GridEX1.SelectedItems
                aRow = sSelect.GetRow
                ' Group and other non-record rows are skipped; only data rows carry an IDPortal
                ' cell.
                If aRow.RowType = Janus.Windows.GridEX.RowType.Record Then

                    ' The hub-side delete runs only when the hub has a tree node, and only its
                    ' failure clears SiteIsDeleted.
                    If Not aHub.Node Is Nothing Then
                        If Not aHub.DeletePortal(CType(aRow.Cells("IDPortal").Value, Integer)) Then
                            SiteIsDeleted = False
                        End If
                    End If

                    ' Site listings for the hub and portal pair are removed regardless of the hub
                    ' delete. A failure here is only published and does not change the outcome
                    ' shown to the user.
                    If Not aHub.Parent.Parent.SiteListings.RemoveSite(aHub.ID, CType(aRow.Cells("IDPortal").Value, Integer)) Then
                        ExceptionManager.Publish(New Exception("Error removing sites for portal:" & aRow.Cells("IDPortal").Value))
                    End If

                End If
            Next

            'Resort
            If SiteIsDeleted Then
                ' In a portal window the deleted portal is the one being shown, so after the tree
                ' refresh the host is told to delete and close this window.
                If WindowType = pView.WindowTypes.PortalMaster Then
                    RaiseEvent RefreshTree(True, lastObject, False)
                    SetCaptionBar("The portal has been deleted successfully.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    If DeleteID <> -1 Then
                        RaiseEvent DeleteMe()
                        RaiseEvent CloseMe()
                    End If
                Else
                    ' In a hub window the grid is reloaded from curPM, and the user is told
                    ' whether that reload worked.
                    If LoadPortals(curPM) Then
                        MessageBox.Show(Me, "The portal deleted successfully.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(Me, "The portal failed to load successfully after delete.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    RaiseEvent RefreshTree(True, lastObject, False)
                End If
            Else
                ' Reached when any hub delete returned False; other selected rows may still have
                ' been deleted.
                MessageBox.Show(Me, "The portal(s) failed to delete.", "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

    ''' <summary>
    ''' Syncs a portal's web configuration
    ''' </summary>
    ''' <param name="aPortal">Portal to sync.</param>
    ''' <returns>True or false depending on the success</returns>
    ''' <remarks>Syncing a web.config just changes the xmlsettings value of the web.config.</remarks>
    Public Function SyncWebConfig(ByVal aPortal As beldaVan.Factory.Portal.PortalMaster) As Boolean
        ' Points one portal's web.config at the xmlFilename of the object three parents above the
        ' portal. The result starts True and is set False only when the file is missing or an
        ' exception occurs.
        Dim fileName As String
        Dim webConfig As Xml.XmlDocument
        Dim theElement, appSettings, newXMLSettings, Configuration As Xml.XmlElement

        SyncWebConfig = True

        Try

            ' The directory is joined directly to the file name, so WebDirectory needs a trailing
            ' separator: "C:\Sites\Main\" gives "C:\Sites\Main\web.config".
            fileName = aPortal.WebDirectory & "web.config"

            If Not IO.File.Exists(fileName) Then
                ExceptionManager.Publish(New Exception("Portal web config does not exist: " & aPortal.Title))
                Return False
            End If

            'Load the web.config.
            webConfig = New Xml.XmlDocument
            ' With no resolver, the document loads without fetching external resources such as a
            ' DTD.
            webConfig.XmlResolver = Nothing
            webConfig.Load(fileName)

            'Update the xmlfilename.
            theElement = CType(webConfig.SelectSingleNode("configuration/appSettings/add[@key='XMLSettings']"), Xml.XmlElement)
            ' An existing XMLSettings entry just has its value replaced.
            If Not theElement Is Nothing Then
                theElement.SetAttribute("value", aPortal.Parent.Parent.Parent.xmlFilename)
            Else
                ' Otherwise the configuration, appSettings and add elements are created in that
                ' order, each only if absent, so any existing part of the structure is reused.
                Configuration = CType(webConfig.SelectSingleNode("configuration"), Xml.XmlElement)
                If Configuration Is Nothing Then
                    Configuration = webConfig.CreateElement("configuration")
                    webConfig.AppendChild(Configuration)
                End If

                appSettings = CType(Configuration.SelectSingleNode("appSettings"), Xml.XmlElement)
                If appSettings Is Nothing Then
                    appSettings = webConfig.CreateElement("appSettings")
                    Configuration.AppendChild(appSettings)
                End If

                newXMLSettings = CType(appSettings.SelectSingleNode("add[@key='XMLSettings']"), Xml.XmlElement)
                If newXMLSettings Is Nothing Then
                    newXMLSettings = webConfig.CreateElement("add")
                    newXMLSettings.SetAttribute("key", "XMLSettings")
                    newXMLSettings.SetAttribute("value", aPortal.Parent.Parent.Parent.xmlFilename)
                    appSettings.AppendChild(newXMLSettings)
                End If

            End If

            'Save the document.
            webConfig.Save(fileName)
            ' Success is logged as an audit entry without a dialog; the calling handler reports
            ' the overall outcome.
            SetCaptionBar("Sync'd " & aPortal.PortalName & " to " & fileName, EventLogEntryType.SuccessAudit, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            SyncWebConfig = False
        End Try

    End Function

    ''' <summary>
    ''' Syncs a portals web.config from the hub
    ''' </summary>
    ''' <param name="aHub">Hub to sync the portals.</param>
    ''' <returns>True or false depending on the success.</returns>
    Public Function SyncWebConfig(ByVal aHub As beldaVan.Factory.Hub.HubMaster) As Boolean
        ' Syncs every portal of the hub. A failed portal is logged and sets the result to False,
        ' but the loop continues with the remaining portals.
        Dim aPortal As beldaVan.Factory.Portal.PortalMaster

        SyncWebConfig = True

        Try
            For Each aPortal In aHub
                If Not SyncWebConfig(aPortal) Then
                    ExceptionManager.Publish(New Exception("Portal web config not updated: " & aHub.Title))
                    SyncWebConfig = False
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SyncWebConfig = False
        End Try

    End Function

    ''' <summary>
    ''' Syncs a web config based on a hub list.
    ''' </summary>
    ''' <param name="aHublist">Hublist to sync.</param>
    ''' <returns>True or false depending on the success.</returns>
    Public Function SyncWebConfig(ByVal aHublist As beldaVan.Factory.HubList) As Boolean
        ' Syncs every hub in the list through the hub overload. As there, one failure sets the
        ' result to False without stopping the others, and an exception ends the loop with False.
        Dim aHub As beldaVan.Factory.Hub.HubMaster

        SyncWebConfig = True

        Try
            For Each aHub In aHublist
                If Not SyncWebConfig(aHub) Then
                    ExceptionManager.Publish(New Exception("Hub web configs did not complete successfully: " & aHub.Title))
                    SyncWebConfig = False
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SyncWebConfig = False
        End Try

    End Function

    Private Sub mnuPortalSetConfig_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalSetConfig.Click

        Try
            ' An empty web directory is rejected here only for a portal with a real ID. When ID is
            ' -1, the empty path goes on to the existence check, which fails and reports the
            ' directory as missing.
            If curPM.WebDirectory.Length = 0 And curPM.ID <> -1 Then
                SetCaptionBar("The portal's web directory is not set.", EventLogEntryType.Warning, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Exit Sub
            End If

            If Not IO.Directory.Exists(curPM.WebDirectory) Then
                SetCaptionBar("The portal's web directory does not exist.", EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Exit Sub
            End If

            ' Only the single-portal overload runs here, so just this portal's web.config is
            ' rewritten.
            If SyncWebConfig(curPM) Then
                SetCaptionBar("Web configuration has been synced to this file.", EventLogEntryType.SuccessAudit, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Else
                SetCaptionBar("Web configuration failed to sync.", EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an inventory of files in the portal directory and pushes it to the hub. newHash is
    ''' filled by objFileBase.ReadFile for each configuration and then passed to SyncFile as one
    ''' collection.
    ''' </summary>
    Private Sub mnuPortalSyncFiles_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalSyncFiles.Click
        'Syncs portals files from the portal to the hub, but not other way around.

        Dim newHash As New Hashtable

        Try

            If MessageBox.Show("Are you sure you want to sync the files from the portal to the hub!", _
                "Portal Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then

                Dim c As beldaVan.Factory.Configuration.Configuration
                Dim bIsLoaded As Boolean = True, bgotConfig As Boolean = False

                SetCaptionBar("Reading file inventory. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                ' Configurations come from the hub's default portal, and only those flagged
                ' Release are read; a failure on one configuration is reported and the loop moves
                ' on.
                For Each c In curPM.Parent.DefaultPortal.Configuration
                    If c.Release Then
                        If c.Files.Refresh("") Then
                            If Not objFileBase.ReadFile(newHash, c.Files, curPM.WebDirectory) Then
                                SetCaptionBar("Error filling file list from configuration: " & c.Title, EventLogEntryType.Warning, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Else
                                ' bgotConfig records that at least one configuration's files were
                                ' read, which is the condition for attempting the sync.
                                bgotConfig = True
                            End If
                        Else
                            SetCaptionBar("Error loading file list from configuration: " & c.Title, EventLogEntryType.Warning, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    End If
                Next

                If Not bgotConfig Then
                    SetCaptionBar("Unable to load files for the configurations.  Please see log for more detail.", EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Else
                    Try

                        ' The result is mapped to a caption. PartialFail and any other non-success
                        ' result both clear bIsLoaded, which decides the closing summary.
                        Select Case objFileBase.SyncFile(newHash, curPM.Parent, False)
                            Case beldaVan.Service.BaseClasses.FileResult.Success
                                SetCaptionBar("The file(s) synced successfully.", EventLogEntryType.Information, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Case beldaVan.Service.BaseClasses.FileResult.PartialFail
                                ' Assigning 0 to the Boolean converts it to False.
                                bIsLoaded = 0
                                SetCaptionBar("Some file(s) failed to sync successfully.", EventLogEntryType.Warning, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Case Else
                                bIsLoaded = 0
                                SetCaptionBar("The file(s) failed to sync successfully.", EventLogEntryType.Error, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End Select

                        If bIsLoaded Then
                            SetCaptionBar("The sync was successfull.", EventLogEntryType.SuccessAudit, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The sync was not completely successfull.  Check the log for more information.", EventLogEntryType.Warning, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If

                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End Try

                End If

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            ' The hash is released whichever path the handler took.
            newHash = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Check the portalpack website for a new version based on the current portal version.
    ''' </summary>
    ''' <param name="sender">Sender.</param>
    ''' <param name="e">Event arguments.</param>
    Private Sub mnuPortalCheckPack_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalCheckPack.Click

        ' Opens the version-check page in the default browser, passing the portal's GUID and its
        ' version as Major.Minor.Revision, so versions 2, 1 and 5 give Version=2.1.5.
        Try

            System.Diagnostics.Process.Start("http://www.vendor.example/go.aspx?PAGE=CheckVersion&PPID=" & curPM.PortalGUID & "&Version=" & CStr(curPM.Major) & "." & CStr(curPM.Minor) & "." & CStr(curPM.Revision))

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

    Private Sub mnuPortalLaunch_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalLaunch.Click

        Try

            ' An empty MainURL is refused before Process.Start, which would otherwise have nothing
            ' to open.
            If curPM.MainURL.Length = 0 Then
                SetCaptionBar("The portal must have the MainURL property set.", EventLogEntryType.Information, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Exit Sub
            End If

            ' Process.Start with a URL hands it to the system's default handler, so the address
            ' needs its scheme, which FormatSite adds when a portal is created.
            System.Diagnostics.Process.Start(curPM.MainURL)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

    Private Sub mnuPortalPack_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalPack.Click

        Try

            ' Packing is reached from configuration windows: from a configuration list the portal
            ' is its parent, and from a single configuration it is two levels up.
            Dim objOwner As IWin32Window
            Dim myPortal As beldaVan.Factory.Portal.PortalMaster

            RaiseEvent RequestOwner(objOwner)
            If objOwner Is Nothing Then objOwner = Me

            If WindowType = pView.WindowTypes.ConfigList Then
                myPortal = CType(lastObject, beldaVan.Factory.Configuration.ConfigurationList).Parent
            ElseIf WindowType = pView.WindowTypes.Config Then
                myPortal = CType(lastObject, beldaVan.Factory.Configuration.Configuration).Parent.Parent
            End If

            ' objConfig is replaced with a database object on the hub's connection before the pack
            ' dialog opens.
            objConfig = New ConfigDB(myPortal.Parent.ConnectionString)

            Try
                ' A PortalPacks folder under the application's base directory is created if
                ' needed; if that fails, the handler stops before any dialog is shown.
                If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "PortalPacks") Then
                    System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "PortalPacks")
                End If
            Catch ex As Exception
                SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Exit Sub
            End Try

            objPackPortal = New PackPortal
            ' The pack form shares this form's application events object.
            objPackPortal.objAppEvents = Me.objAppEvents

            ' The dialog opens only when SetPortal accepts the portal; its result is not acted on.
            If objPackPortal.SetPortal(myPortal, "") Then
                If objPackPortal.ShowDialog(objOwner) = Windows.Forms.DialogResult.OK Then
                End If
            Else
                SetCaptionBar("Error setting portal for packing.", EventLogEntryType.Error, True, "PortalPack(tm) Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If

            ' Clear this global status bar.
            sbMain.Visible = False

        Catch ex As Exception
            ' Any exception in this handler is published and reported to the user with the license
            ' caption, whatever its cause.
            ExceptionManager.Publish(ex)
            SetCaptionBar("The developer license is required for creation.", EventLogEntryType.Error, False, "PortalPack(tm) Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

End Class
