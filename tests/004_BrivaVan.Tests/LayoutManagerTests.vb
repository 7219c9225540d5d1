Imports System.IO
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the page's default layout manager on a page of its own, with the page helper it reads (made behind its
    ''' licence check), and saves the layout of the page given; returns the result of the save and what it published.
    ''' </summary>
    Public Function SaveLayout(ByVal page As Integer) As String()
        Dim published As New StringWriter
        Dim listener As New Diagnostics.TextWriterTraceListener(published)
        Dim layout As Object = Show("editmodules/layouts/defaultLayout.ascx", "")(1)
        Diagnostics.Trace.Listeners.Add(listener)
        Dim saved As Boolean = CType(layout, beldaVan.EditMods.Layouts.layoutManager).SaveModules(page)
        Diagnostics.Trace.Listeners.Remove(listener)
        Return New String() {saved.ToString, published.ToString}
    End Function
End Class

''' <summary>The page editor's layout manager, which places a page's modules in its zones and saves where they stand.</summary>
Public Class LayoutManagerTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' Saving a page's layout while the database refuses the modules' lookup reports the save as failed, so the layout
    ''' editor shows its error instead of "Page updated.".
    ''' </summary>
    <Fact>
    Public Sub ALayoutSaveThatTheDatabaseRefusesIsReportedAsFailed()
        Dim result As String() = _site.Host.SaveLayout(1)
        Assert.Contains("beldaVan.Data.ModulesDB", result(1))
        Assert.Equal("False", result(0))
    End Sub
End Class
