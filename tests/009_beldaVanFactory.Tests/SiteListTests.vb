Imports System.Xml
Imports beldaVan.Factory.Configuration
Imports Xunit

Public Class SiteListTests

    <Fact>
    Public Sub SiteFillWritesBackAHubIdHoldingAnAmpersand()
        Dim doc As New XmlDocument
        doc.LoadXml("<root><Sites><shop port=""80"">a&amp;b</shop></Sites></root>")
        Dim site As New Site(CType(doc.SelectSingleNode("//shop"), XmlElement))
        Assert.True(site.Fill())
        Assert.Equal("a&b", doc.SelectSingleNode("//shop").InnerText)
    End Sub

    <Fact>
    Public Sub SiteListLoadsTheSitesNodeOfAFileItSavedWithoutAParent()
        Dim doc As New XmlDocument
        doc.LoadXml("<root name=""Main""><Sites><shop port=""80"" /></Sites></root>")
        Dim list As New SiteList(CType(doc.SelectSingleNode("//Sites"), XmlElement), doc)
        Assert.Equal(1, list.Count)
    End Sub

    <Fact>
    Public Sub SiteListLoadsAnEmptyDocumentUnderARoot()
        Dim doc As New XmlDocument
        Dim list As New SiteList(doc)
        Assert.True(list.Load())
        Assert.NotNull(doc.SelectSingleNode("/root/Sites"))
    End Sub

    <Fact>
    Public Sub SiteListAddsAMobileSiteAsMobile()
        Dim doc As New XmlDocument
        doc.LoadXml("<root><Sites /></root>")
        Dim list As New SiteList(doc)
        Assert.True(list.AddSite("shop", 80, True, 1))
        Assert.True(list.SiteExists("shop", 80, True, Nothing))
        Assert.Equal("1", CType(doc.SelectSingleNode("/root/Sites/shop"), XmlElement).GetAttribute("mobile"))
    End Sub
End Class
