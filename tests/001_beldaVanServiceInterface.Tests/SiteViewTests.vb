Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports beldaVan.Factory
Imports beldaVan.Service.Interface
Imports Xunit

' The site listings (Window > Site Listings) edit the sites of the open configuration file.
Public Class SiteViewTests

    ' Hubs and portals are state machines, whose constructor the licence check refuses: they are made behind it.
    Private Shared Function Machine(Of T)(ByVal idField As String, ByVal id As Object) As T
        Dim m As Object = MasterTests.Uninitialized(Of T)()
        m.ResetCollection()
        GetType(T).GetField(idField, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(m, id)
        Return CType(m, T)
    End Function

    ' A click on an item of the view's option bar.
    Private Shared Sub Click(ByVal view As SiteView, ByVal key As String)
        GetType(SiteView).GetMethod("optionBar_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(view,
            New Object() {view.optionBar, New Janus.Windows.ButtonBar.ItemEventArgs(view.optionBar.Groups(0).Items(key))})
    End Sub

    <Fact>
    Public Sub SiteIsAddedEditedAndSaved()
        Dim file As String = Path.GetTempFileName()
        Dim factory As New PortalFactory
        Assert.Equal(HubStartup.CreateSuccess, factory.Create(file))
        Dim hub As beldaVan.Factory.Hub.HubMaster = Machine(Of beldaVan.Factory.Hub.HubMaster)("_ID", "h1")
        hub.Add(Machine(Of Portal.PortalMaster)("_PortalID", 5), "5")
        factory.HubListings.Add(hub, "h1")

        Using view As New SiteView
            view.Show()
            Assert.True(view.LoadSites(factory.SiteListings))

            Using MasterTests.AnswerDialog(Sub(f)
                                               Dim site As NewSite = CType(f, NewSite)
                                               site.txtIncoming.Text = "www.example.org"
                                               site.txtPort.Text = "443"
                                               site.txtURL.Text = "www.example.org"
                                               site.cboHubs.SelectedIndex = 0
                                               site.cboPortal.SelectedIndex = 0
                                               site.cmdOK.PerformClick()
                                           End Sub)
                Click(view, "siteAdd")
            End Using
            Assert.Single(view.grdSite.GetRows())

            ' Edit mode, then the address cell of the new row is typed over.
            Click(view, "siteEdit")
            Dim grid As Janus.Windows.GridEX.GridEX = view.grdSite
            For Each cell As DataGridViewCell In grid.Rows(0).Cells
                If CStr(cell.FormattedValue) = "http://www.example.org" Then grid.CurrentCell = cell
            Next
            Assert.True(grid.BeginEdit(True))
            grid.EditingControl.Text = "http://www.example.net"
            grid.EndEdit()
            grid.UpdateData()

            Click(view, "siteSave")
        End Using

        Dim saved As New PortalFactory
        saved.Load(file)
        Dim added As Configuration.Site = saved.SiteListings("www.example.org:443:False")
        Assert.Equal("http://www.example.net", added.Address)
        Assert.Equal(5, added.PortalID)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub RemovingAHubRemovesItsSites()
        ' Sites are stored under their raw IDs: an address starting with a digit carries "ip", a slash is kept as "_".
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "<root name=""Saved""><Sites>" &
            "<ip10.0.0.1 port=""80"" portalid=""5"" mobile=""0"">h1</ip10.0.0.1>" &
            "<www.example.org_shop port=""80"" portalid=""5"" mobile=""0"">h1</www.example.org_shop>" &
            "<www.example.net port=""80"" portalid=""6"" mobile=""0"">h2</www.example.net>" &
            "</Sites><Hubs /></root>")
        Dim factory As New PortalFactory
        factory.Load(file)

        Using view As New SiteView
            view.Show()
            Assert.True(view.LoadSites(factory.SiteListings))
            ' Deleting hub h1 removes the sites of that hub.
            Assert.True(view.DeleteSites("h1", -1))
        End Using

        Dim saved As New PortalFactory
        saved.Load(file)
        Assert.Single(saved.SiteListings)
        Assert.Equal("h2", CType(saved.SiteListings("www.example.net:80:False"), Configuration.Site).HubID)
        IO.File.Delete(file)
    End Sub

End Class
