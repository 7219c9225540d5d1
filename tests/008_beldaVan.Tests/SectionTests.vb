Imports System.Data
Imports System.Globalization
Imports System.Threading
Imports System.Web
Imports beldaVan.Data
Imports Xunit

Public Class SectionTests

    ' One section, named "News" with code "nws" and enum value 3; every other column is "0".
    Private Shared Function NewsSections() As Sections
        Dim t As New DataTable
        For Each c As String In ("Title Name Code EnumValue ConfigLink EditLink OrderBy TitleField PortalField IDField UseCTabID UseCTabIndex " & _
                "UseStartDir FromField DescField AuthField ImageField DefaultIcon GlobalType RecordStats SearchField TreeField ListField DateField " & _
                "CacheData ConfigTablesID PrintSrc PanelSrc XMLSrc ReleaseVal").Split(" "c)
            t.Columns.Add(c).DefaultValue = "0"
        Next
        Dim r As DataRow = t.NewRow
        r("Title") = "News" : r("Name") = "News" : r("Code") = "nws" : r("EnumValue") = "3" : r("ConfigLink") = "News.Link"
        r("FromField") = "Items" : r("IDField") = "ItemID" : r("ListField") = ""
        t.Rows.Add(r)
        Return New Sections("", New sectionValues, New DataView(t))
    End Function

    <Fact>
    Public Sub SectionsAreFoundByTheirCode()
        Dim s As Sections = NewsSections()
        Dim req As New HttpRequest("", "http://127.0.0.1/default.aspx", "nws=5")
        Assert.True(s.ScanTypes(req, 3, "nws"))
        Assert.Equal("nws", s.LastSection.Code)
        Assert.True(s.ScanTypes(req, "NWS"))
        Assert.Equal("nws", s.LastSection.Code)
        Assert.Equal("***", s.Section(0, False).Code)
    End Sub

    <Fact>
    Public Sub DateFilterIsWrittenTheSameInADayFirstCulture()
        Dim saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Dim sql As String = NewsSections()("News").GetSQLStatement(True, 0, "", DateFilter:=-1, FilterDate:=#3/5/2024#)
            Assert.Contains("'2024-03-05T00:00:00'", sql)
        Finally
            Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

End Class
