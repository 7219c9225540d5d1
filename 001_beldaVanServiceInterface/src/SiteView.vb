' Shows a site list in an editable grid, where sites can be added, edited, deleted and saved.
' LoadSites copies every Site in a SiteList into a freshly built DataSet table, binds it to
' grdSite and sets the option-bar buttons. Grid edits pass through grdSite_UpdatingRecord, which
' either updates the matching Site in place or swaps it for a new one. When a swap happens it sets
' blnRefreshSites so grdSite_RecordUpdated reloads the grid. All changes live in theList until
' SiteList.Save runs, from the Save button or from DeleteSites.
Imports Janus.Windows.ButtonBar
Imports System.Collections
Imports beldaVan.Factory.Configuration
Imports beldaVan.Factory.Hub
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Public Class SiteView

#Region " Vars "

    ''' <summary>
    ''' Gate checked by grdSite_DeletingRecords: only while the siteDelete button is being handled
    ''' can grid rows be deleted, so rows never disappear without a matching RemoveSite on theList.
    ''' </summary>
    Dim AllowDeletion As Boolean = False
    ''' <summary>
    ''' Set by grdSite_UpdatingRecord when an edit replaced a site with a new key;
    ''' grdSite_RecordUpdated then reloads the grid and clears it.
    ''' </summary>
    Dim blnRefreshSites As Boolean
    Dim aDS As DataSet
    ''' <summary>
    ''' The SiteList being shown; every add, remove, update and save goes through it, so the
    ''' handlers need LoadSites to have run first.
    ''' </summary>
    Dim theList As SiteList
    Dim frmNewSite As NewSite
    ''' <summary>
    ''' Page picker for the column button; the previous instance is disposed before a new one is
    ''' created.
    ''' </summary>
    Dim tPage As PageSelect
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Private "

#Region " Private Properties "

#End Region

#Region " Private Subs "
    ''' <summary>
    ''' Rebuilds the choices for the HubID column from the parent's hub listings so the cell offers
    ''' only existing hub IDs. With no hubs, a single "&lt;NONE&gt;" entry is added.
    ''' </summary>
    Friend Sub RefreshControl()
        Try
            Dim aColumn As Janus.Windows.GridEX.GridEXValueListItemCollection
            Dim ahub As HubMaster
            aColumn = grdSite.Tables(0).Columns.Item("HubID").ValueList
            aColumn.Clear()
            If theList.Parent.HubListings.Count = 0 Then
                aColumn.Add(New Janus.Windows.GridEX.GridEXValueListItem("<NONE>", "<NONE>"))
            Else
                For Each ahub In theList.Parent.HubListings
                    aColumn.Add(New Janus.Windows.GridEX.GridEXValueListItem(ahub.ID.ToString, ahub.ID.ToString))
                Next
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Drops the list and dataset and disables the grid and option bar. LoadSites must run again
    ''' before the button handlers can use theList.
    ''' </summary>
    Friend Sub Clear()
        Try
            theList = Nothing
            aDS = Nothing
            grdSite.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            grdSite.SetDataBinding(Nothing, "")
            grdSite.Enabled = False
            optionBar.Enabled = False
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates a new DataSet with one "Sites" table keyed on HiddenName, so two sites sharing ID,
    ''' port and mobile flag make Rows.Add throw.
    ''' </summary>
    Private Sub BuildSiteStructure()
        Try
            aDS = New DataSet
            Dim dTable As DataTable = aDS.Tables.Add("Sites")
            'added hidden row for uniqueness
            Dim dCol As DataColumn = dTable.Columns.Add("HiddenName", System.Type.GetType("System.String"))
            dTable.Columns.Add("Name", System.Type.GetType("System.String"))
            dTable.Columns.Add("Port", System.Type.GetType("System.Int32"))
            dTable.Columns.Add("Redirect", System.Type.GetType("System.Boolean"))
            dTable.Columns.Add("PortalID", System.Type.GetType("System.Int32"))
            dTable.Columns.Add("Address", System.Type.GetType("System.String"))
            dTable.Columns.Add("SecureAddress", System.Type.GetType("System.String"))
            dTable.Columns.Add("CustomAddress", System.Type.GetType("System.String"))
            dTable.Columns.Add("HubID", System.Type.GetType("System.String"))
            dTable.Columns.Add("ElementsID", System.Type.GetType("System.Int32"))
            dTable.Columns.Add("TabID", System.Type.GetType("System.Int32"))
            dTable.Columns.Add("Mobile", System.Type.GetType("System.Boolean"))
            dTable.PrimaryKey = New DataColumn() {dCol}
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False if any site failed to become a row; failed sites are skipped and the rest are
    ''' still loaded. LoadSites ignores the result.
    ''' </summary>
    Private Function BuildSiteDS(ByRef aSites As SiteList) As Boolean
        BuildSiteDS = True
        Try
            BuildSiteStructure()
            theList = aSites
            For Each aSite As Factory.Configuration.Site In aSites
                Try
                    Dim thename As String
                    Dim aDR As DataRow
                    thename = aSite.ID.ToLower
                    ' Display form of the ID: an "ip" prefix followed by a digit is stripped and
                    ' underscores become slashes, e.g. "ip10_0_0_1" shows as "10/0/0/1". An ID
                    ' under three characters makes Substring throw, so that site is skipped by the
                    ' per-row catch.
                    If System.Char.IsNumber(thename.Substring(2, 1)) And thename.StartsWith("ip") = True Then thename = thename.Substring(2, thename.Length - 2)
                    thename = thename.Replace("_", "/")
                    aDR = aDS.Tables("Sites").NewRow
                    aDR("Name") = thename
                    aDR("Port") = aSite.Port
                    aDR("Redirect") = aSite.Redirect
                    aDR("PortalID") = aSite.PortalID
                    aDR("Address") = aSite.Address
                    aDR("SecureAddress") = aSite.SecureAddress
                    aDR("CustomAddress") = aSite.CustomAddress
                    aDR("HubID") = aSite.HubID
                    'added hidden row for uniqueness
                    aDR("HiddenName") = aSite.ID & ":" & aSite.Port & ";" & aSite.SupportsMobile
                    aDR("ElementsID") = aSite.ElementsID
                    aDR("TabID") = aSite.TabID
                    aDR("Mobile") = aSite.SupportsMobile
                    aDS.Tables("Sites").Rows.Add(aDR)
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    BuildSiteDS = False
                End Try
            Next

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function
    ''' <summary>
    ''' Main entry point: rebuilds the dataset, refreshes the hub choices and binds. Add is always
    ''' enabled, while Delete and Edit are enabled only when rows exist. Save is disabled because
    ''' the grid now matches theList.
    ''' </summary>
    Friend Function LoadSites(ByRef aSites As SiteList) As Boolean
        LoadSites = True
        Try
            BuildSiteDS(aSites)
            RefreshControl()
            grdSite.View = Janus.Windows.GridEX.View.TableView
            grdSite.SetDataBinding(aDS, aDS.Tables(0).TableName)
            Me.optionBar.Groups(0).Items("siteAdd").Enabled = True
            If aDS.Tables(0).Rows.Count > 0 Then
                Me.optionBar.Groups(0).Items("siteDelete").Enabled = True
                Me.optionBar.Groups(0).Items("siteEdit").Enabled = True
            Else
                Me.optionBar.Groups(0).Items("siteDelete").Enabled = False
                Me.optionBar.Groups(0).Items("siteEdit").Enabled = False
            End If
            Me.optionBar.Groups(0).Items("siteSave").Enabled = False
            grdSite.Refresh()
            ' The siteEdit item shows the mode it would switch to, so text "View" means editing is
            ' on; this keeps the edit mode across reloads.
            If optionBar.Groups("grpOptions").Items("siteEdit").Text = "View" Then
                grdSite.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            Else
                grdSite.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            End If
            grdSite.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
            grdSite.Enabled = True
            optionBar.Enabled = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            LoadSites = False
        End Try
    End Function
    ''' <summary>
    ''' Removes from theList every row with the given HubID, or only those that also have the given
    ''' PortalID; -1 means all portals of that hub. It then saves and reloads. It returns LoadSites'
    ''' result, or False when saving fails or an exception is published.
    ''' </summary>
    Friend Function DeleteSites(ByVal HubID As String, Optional ByVal PortalID As Integer = -1) As Boolean
        Try
            For ctr As Integer = 0 To aDS.Tables("Sites").Rows.Count - 1
                If aDS.Tables("Sites").Rows(ctr)("HubID") = HubID Then
                    If PortalID = -1 Then
                        ' RemoveSite is given the port, the raw ID from HiddenName and the mobile
                        ' flag; the dataset rows are left alone because LoadSites rebuilds the
                        ' table.
                        theList.RemoveSite(aDS.Tables("Sites").Rows(ctr)("Port"), CType(aDS.Tables("Sites").Rows(ctr)("HiddenName"), String).Substring(0, CType(aDS.Tables("Sites").Rows(ctr)("HiddenName"), String).IndexOf(":")), aDS.Tables("Sites").Rows(ctr)("Mobile"))
                    ElseIf PortalID = aDS.Tables("Sites").Rows(ctr)("PortalID") Then
                        theList.RemoveSite(aDS.Tables("Sites").Rows(ctr)("Port"), CType(aDS.Tables("Sites").Rows(ctr)("HiddenName"), String).Substring(0, CType(aDS.Tables("Sites").Rows(ctr)("HiddenName"), String).IndexOf(":")), aDS.Tables("Sites").Rows(ctr)("Mobile"))
                    End If
                End If
            Next
            If theList.Save("", True) Then Return LoadSites(theList)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function
    ''' <summary>
    ''' Moves the grid to a row whose named column equals the integer Index, using the root table
    ''' unless another table is given. Returns the grid's Find result, or False when an exception
    ''' such as an unknown column name is published.
    ''' </summary>
    Public Function FindColumnID(ByVal TheColumn As String, ByVal Index As Integer, Optional ByVal aTable As Janus.Windows.GridEX.GridEXTable = Nothing) As Boolean
        Try
            Dim aCol As New Janus.Windows.GridEX.GridEXColumn
            If aTable Is Nothing Then
                aCol = grdSite.RootTable.Columns(TheColumn)
            Else
                aCol = aTable.Columns(TheColumn)
            End If
            Return grdSite.Find(aCol, Janus.Windows.GridEX.ConditionOperator.Equal, Index, -1, 1)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' String overload of the search above, with identical column lookup and error handling.
    ''' </summary>
    Public Function FindColumnID(ByVal TheColumn As String, ByVal Index As String, Optional ByVal aTable As Janus.Windows.GridEX.GridEXTable = Nothing) As Boolean
        Try
            Dim aCol As New Janus.Windows.GridEX.GridEXColumn
            If aTable Is Nothing Then
                aCol = grdSite.RootTable.Columns(TheColumn)
            Else
                aCol = aTable.Columns(TheColumn)
            End If
            Return grdSite.Find(aCol, Janus.Windows.GridEX.ConditionOperator.Equal, Index, -1, 1)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function
#End Region

#Region " Private Functions "

#End Region

#End Region

#Region " Module Interface "

#Region " Public Subs "

#End Region

#Region " Public Functions "

#End Region

#Region " Public Properties "

#End Region

#End Region

#Region " Protected "
#Region " Overriden Subs "


#End Region


#End Region

#Region " Eventhandlers "
    ''' <summary>
    ''' Runs after a record edit is committed. If grdSite_UpdatingRecord replaced the site,
    ''' reloading brings HiddenName in line with the new key. Any committed edit enables Save.
    ''' </summary>
    Private Sub GridEX1_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSite.RecordUpdated
        Try
            If blnRefreshSites Then
                LoadSites(theList)
                blnRefreshSites = False
            End If
            optionBar.Groups(0).Items("siteSave").Enabled = True

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub optionBar_ItemClick(ByVal sender As Object, ByVal e As Janus.Windows.ButtonBar.ItemEventArgs) Handles optionBar.ItemClick
        Try
            Select Case e.Item.Key
                Case "siteEdit"
                    ' The item text names the mode the click switches to, and the image index
                    ' follows it: 2 for editing, 1 for read-only.
                    If e.Item.Text = "View" Then
                        grdSite.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
                        e.Item.LargeImageIndex = 1
                        e.Item.Text = "Edit"
                    Else
                        grdSite.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
                        e.Item.LargeImageIndex = 2
                        e.Item.Text = "View"
                    End If
                Case "siteDelete"
                    ' Opens the deletion gate for this case only; the outer catch also clears it,
                    ' so an exception cannot leave deletion allowed.
                    AllowDeletion = True
                    ' Selected rows are gathered first, so deleting rows does not change the
                    ' collection being enumerated.
                    Dim aht As New Hashtable
                    For Each agridexselecteditem As Janus.Windows.GridEX.GridEXSelectedItem In grdSite.SelectedItems
                        aht.Add(agridexselecteditem, agridexselecteditem.GetRow)
                    Next
                    If aht.Count > 0 Then
                        For Each arow As Janus.Windows.GridEX.GridEXRow In aht.Values
                            ' The grid row is deleted only if theList actually removed the site,
                            ' keeping grid and list in step; Save is then enabled.
                            If theList.RemoveSite(arow.Cells("Port").Value, CType(arow.Cells("HiddenName").Value, String).Substring(0, CType(arow.Cells("HiddenName").Value, String).IndexOf(":")), arow.Cells("Mobile").Value) = True Then
                                CType(arow.DataRow, System.Data.DataRowView).Delete()
                                Me.optionBar.Groups(0).Items("siteSave").Enabled = True
                            End If
                        Next
                    Else
                        MessageBox.Show("No rows have been selected.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    AllowDeletion = False
                Case "siteSave"
                    If theList.Save("", True) Then
                        Me.optionBar.Groups(0).Items("siteSave").Enabled = False
                    Else
                        MessageBox.Show("The sites were not saved.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Case "siteAdd"
                    ' Every site needs a HubID, so adding is refused until at least one hub
                    ' exists.
                    If theList.Parent.HubListings.Count = 0 Then
                        MessageBox.Show("Please create a hub before adding sites.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        frmNewSite = New NewSite
                        frmNewSite.aSites = theList
                        If frmNewSite.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Dim aSite As New Factory.Configuration.Site
                            If IsNumeric(frmNewSite.txtIncoming.Text.Substring(0, 1)) Then
                                aSite.ID = "ip" & frmNewSite.txtIncoming.Text.ToLower
                            Else
                                aSite.ID = frmNewSite.txtIncoming.Text.ToLower
                            End If
                            aSite.Port = CType(frmNewSite.txtPort.Text, Integer)
                            aSite.CustomAddress = FormatSite(frmNewSite.txtCustom.Text, False)
                            aSite.Address = FormatSite(frmNewSite.txtURL.Text, False)
                            aSite.SecureAddress = FormatSite(frmNewSite.txtSecure.Text, True)
                            aSite.HubID = frmNewSite.cboHubs.Text
                            aSite.SupportsMobile = frmNewSite.chkMobile.Checked
                            aSite.PortalID = CType(frmNewSite.cboPortal.SelectedItem, Factory.Portal.PortalMaster).ID
                            aSite.Redirect = frmNewSite.chkRedirect.Checked

                            'New code that allows entering only one SSL entry without having to add it twice.
                            If aSite.Port <> 443 Then
                                ' For a non-443 entry with no 443 counterpart for the same ID and
                                ' mobile flag, the user may add a clone on port 443. The clone is
                                ' added before the main site, and a failed clone add is only
                                ' reported.
                                If Not theList.SiteExists(aSite.ID, 443, frmNewSite.chkMobile.Checked, Nothing) Then
                                    If MessageBox.Show("The SSL port has not been setup for this address, you you like to have it setup to the same as this entry?", "Site Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                        Dim tmpaSite As New Factory.Configuration.Site
                                        tmpaSite = aSite.Clone()
                                        tmpaSite.Port = 443
                                        If theList.AddSite(tmpaSite, False) Then
                                        Else
                                            MessageBox.Show("Error adding SSL site to system.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End If
                                    End If
                                End If
                            End If
                            If theList.AddSite(aSite, False) Then
                                ' Save is enabled from LoadSites' result, because AddSite changed
                                ' only the in-memory list.
                                Me.optionBar.Groups(0).Items("siteSave").Enabled = LoadSites(theList)
                            Else
                                MessageBox.Show("Error adding site to system.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            AllowDeletion = False
        End Try
    End Sub

    Friend Function FormatSite(ByVal anAddress As String, ByVal IsSecure As Boolean) As String
        If anAddress.Length = 0 Then Return anAddress
        If anAddress.StartsWith("http:") Or anAddress.StartsWith("ftps:") Or anAddress.StartsWith("https:") Or anAddress.StartsWith("ftp:") Or anAddress.StartsWith("mailto:") Then
            Return anAddress.ToLower
        Else
            If Not IsSecure Then
                Return "http://" & anAddress.ToLower
            Else
                Return "https://" & anAddress.ToLower
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks a grid edit before the grid commits it and applies it to theList; setting e.Cancel
    ''' rejects the edit. The path depends on whether the edited name, port and mobile flag still
    ''' rebuild the row's HiddenName.
    ''' </summary>
    Private Sub grdSite_UpdatingRecord(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdSite.UpdatingRecord
        Dim thesite As New Factory.Configuration.Site
        Try
            Dim arow As Janus.Windows.GridEX.GridEXRow = Me.grdSite.SelectedItems(0).GetRow
            If arow Is Nothing Then Exit Sub
            Dim thename As String
            thename = CType(arow.Cells("Name").Value, String)
            ' Reverses the display transform of BuildSiteDS: a leading digit gets "ip" and slashes
            ' become underscores, e.g. "10/0/0/1" becomes "ip10_0_0_1".
            If System.Char.IsNumber(thename.Substring(0, 1)) Then thename = "ip" & thename
            thename = thename.Replace("/", "_")
            ' Trimmed because the Hubs lookups below use trimmed hub keys.
            arow.Cells("HubID").Value = CType(arow.Cells("HubID").Value, String).Trim
            If CType(arow.Cells("HiddenName").Value, String) = thename & ":" & arow.Cells("Port").Value & ";" & arow.Cells("Mobile").Value Then
                'the site was not removed
                If theList.SiteExists(thename, arow.Cells("Port").Value, arow.Cells("Mobile").Value, thesite) Then
                    ' thesite, filled by SiteExists, is updated in place. The new PortalID is
                    ' checked with IsExist on the hub named by the site's current HubID: if
                    ' accepted, both hub and portal are written to the site, otherwise the cells
                    ' revert to the site's values.
                    If IsNumeric(arow.Cells("PortalID").Value) Then
                        If CType(theList.Parent.HubListings.Hubs(thesite.HubID.Trim), HubMaster).IsExist(arow.Cells("PortalID").Value) Then
                            thesite.HubID = arow.Cells("HubID").Value
                            thesite.PortalID = arow.Cells("PortalID").Value
                        Else
                            arow.Cells("HubID").Value = thesite.HubID
                            arow.Cells("PortalID").Value = thesite.PortalID
                        End If
                    Else
                        arow.Cells("HubID").Value = thesite.HubID
                        arow.Cells("PortalID").Value = thesite.PortalID
                    End If
                    thesite.Port = arow.Cells("Port").Value
                    thesite.ElementsID = arow.Cells("ElementsID").Value
                    thesite.TabID = arow.Cells("TabID").Value
                    thesite.Address = arow.Cells("Address").Value
                    thesite.CustomAddress = arow.Cells("CustomAddress").Value
                    thesite.Redirect = arow.Cells("Redirect").Value
                    thesite.SecureAddress = arow.Cells("SecureAddress").Value
                    thesite.SupportsMobile = arow.Cells("Mobile").Value
                    ' Leaving without cancelling commits the edit; the key is unchanged, so no
                    ' reload is needed.
                    Exit Sub
                Else
                    MessageBox.Show("Error updating site in system.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                ' The key changed and the new key is already taken, so the Name cell is restored
                ' from HiddenName and the edit is cancelled.
                If theList.SiteExists(thename, arow.Cells("Port").Value, arow.Cells("Mobile").Value, thesite) Then
                    Dim asite As String
                    Try
                        asite = CType(arow.Cells("HiddenName").Value, String).Substring(0, CType(arow.Cells("HiddenName").Value, String).IndexOf(":"))
                        ' Same "ip" stripping as BuildSiteDS; if it throws on a short ID, the cell
                        ' is set to "resolve" instead.
                        If System.Char.IsNumber(asite.Substring(2, 1)) And asite.StartsWith("ip") = True Then asite = asite.Substring(2, asite.Length - 2)
                        arow.Cells("Name").Value = asite
                    Catch ex As Exception
                        arow.Cells("Name").Value = "resolve"
                    End Try
                    MessageBox.Show("Domain and port already exist.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub
                Else
                    ' The new key is free, so a new Site is built from the row, added, and the old
                    ' site found by HiddenName is removed afterwards.
                    Dim aSite As New Factory.Configuration.Site
                    aSite.ID = thename
                    aSite.Port = arow.Cells("Port").Value
                    aSite.CustomAddress = arow.Cells("CustomAddress").Value
                    aSite.Address = arow.Cells("Address").Value
                    aSite.SecureAddress = arow.Cells("SecureAddress").Value
                    aSite.HubID = arow.Cells("HubID").Value
                    ' A non-numeric portal, or one not found on the chosen hub, falls back to the
                    ' first hub and its first portal. With no hub or portal the indexing throws,
                    ' and the catch cancels the edit.
                    If IsNumeric(arow.Cells("PortalID").Value) Then
                        If Not CType(theList.Parent.HubListings.Hubs(aSite.HubID.Trim), HubMaster).IsExist(arow.Cells("PortalID").Value) Then
                            arow.Cells("HubID").Value = theList.Parent.HubListings.Hubs(0).ID.ToString
                            arow.Cells("PortalID").Value = theList.Parent.HubListings.Hubs(0).Portals(0).ID
                        End If
                    Else
                        arow.Cells("HubID").Value = theList.Parent.HubListings.Hubs(0).ID.ToString
                        arow.Cells("PortalID").Value = theList.Parent.HubListings.Hubs(0).Portals(0).ID
                    End If
                    aSite.HubID = arow.Cells("HubID").Value
                    aSite.PortalID = arow.Cells("PortalID").Value
                    aSite.SupportsMobile = arow.Cells("Mobile").Value
                    aSite.Redirect = arow.Cells("Redirect").Value
                    aSite.ElementsID = arow.Cells("ElementsID").Value
                    aSite.TabID = arow.Cells("TabID").Value
                    If theList.AddSite(aSite, False) = True Then
                        ' This SiteExists overload takes the whole HiddenName key to find the old
                        ' site, reusing thesite to receive it.
                        If theList.SiteExists(arow.Cells("HiddenName").Value, thesite) Then
                            theList.RemoveSite(thesite.Port, thesite.ID, thesite.SupportsMobile)
                        End If
                        ' The reload is left to grdSite_RecordUpdated because the grid is still
                        ' committing this record.
                        blnRefreshSites = True
                        Exit Sub
                    Else
                        MessageBox.Show("Error adding site to system.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Cancels any grid deletion not started by the siteDelete button.
    ''' </summary>
    Private Sub grdSite_DeletingRecords(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdSite.DeletingRecords
        If Not AllowDeletion Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Opens the page picker with the row's hub connection string, portal, elements, tab and
    ''' address. On OK only the ElementsID and TabID cells change here; theList is not touched until
    ''' the record passes through grdSite_UpdatingRecord.
    ''' </summary>
    Private Sub grdSite_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdSite.ColumnButtonClick
        Try
            Dim arow As Janus.Windows.GridEX.GridEXRow = Me.grdSite.GetRow(grdSite.Row)
            If arow Is Nothing Then Exit Sub
            'open the page interface here...
            If Not tPage Is Nothing Then tPage.Dispose()
            tPage = New PageSelect
            If tPage.LoadPage(theList.Parent.HubListings.Hubs(CType(arow.Cells("HubID").Value, String).Trim).ConnectionString, arow.Cells("PortalID").Value, arow.Cells("ElementsID").Value, arow.Cells("TabID").Value, CType(arow.Cells("Address").Value, String).Trim) Then
                If tPage.ShowDialog(Me) = DialogResult.OK Then
                    arow.Cells("ElementsID").Value = tPage.IDElements
                    arow.Cells("TabID").Value = tPage.IDTab
                End If
            Else
                MessageBox.Show("Error loading page editor.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
#End Region

End Class
