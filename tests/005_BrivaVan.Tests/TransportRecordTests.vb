Imports System.Data
Imports BrivaVan.Transport
Imports beldaVan.Core.Support
Imports Xunit

''' <summary>Transport records as callers see them through Object and base references, and their preview bags.</summary>
Public Class TransportRecordTests

    <Fact>
    Public Sub ARecordFormattedAsAnObjectShowsItsID()
        Dim applet As New Applet : applet.IDApplet = 42
        Dim link As New GlossaryLink : link.IDGlossaryLink = 43
        Dim graph As New Graph : graph.IDGraph = 44
        Dim tabItem As New TabItem : tabItem.IDTabItem = 45
        Dim tabLink As New TabLink : tabLink.IDTabLink = 46
        Dim treeItem As New TreeItem : treeItem.IDTreeItem = 47

        Assert.Equal("42 43 44 45 46 47", String.Format("{0} {1} {2} {3} {4} {5}", applet, link, graph, tabItem, tabLink, treeItem))

        Dim param As New AppParam : param.IDAppParam = 48
        Dim jump As New JumpPages : jump.IDJumpPages = 49
        Dim menu As New MenuBar : menu.IDMenuBar = 50
        Dim tab As New Tab : tab.IDTab = 51
        Dim tree As New TreeBar : tree.IDTreeBar = 52
        Assert.Equal("48 49 50 51 52", String.Format("{0} {1} {2} {3} {4}", param, jump, menu, tab, tree))
    End Sub

    Private Shared Function WithProperties(Of T As beldaVan.Transport.Base)(ByVal record As T) As T
        record.Properties = New Properties(GetType(T).Name)
        Return record
    End Function

    <Fact>
    Public Sub APreviewBagWithoutADataSetIsReadOnly()
        Dim none As DataSet = Nothing
        Assert.True(WithProperties(New AppParam).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New Applet).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New JumpPages).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New MenuBar).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New Tab).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New TreeBar).ToPreviewBag(none).IsReadOnly)
    End Sub
End Class
