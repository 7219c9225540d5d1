Imports beldaVan.Connector
Imports beldaVan.Data
Imports Xunit

''' <summary>The connector's settings loading a portal's context as the site's GetConfigByPortalDS returns it.</summary>
Public Class AppSettingsTests

    <Fact>
    Public Sub LoadContextEntriesReadBackByKeyInAnyCase()
        Dim ds As New DataSet()
        Dim context As DataTable = ds.Tables.Add("Context")
        context.Columns.Add("Name")
        context.Columns.Add("Release", GetType(Boolean))
        context.Rows.Add("Docs", True)
        ds.Tables.Add("Sections")
        Dim config As DataTable = ds.Tables.Add("CONFIG")
        For Each column As String In New String() {"ConfigName", "SettingName", "SettingValue"}
            config.Columns.Add(column)
        Next
        config.Columns.Add("cType", GetType(Integer))
        config.Rows.Add("Docs", "MaxSize", "250", cTypes.eInteger)
        Dim history As DataTable = ds.Tables.Add("History")
        history.Columns.Add("ConfigName")
        history.Columns.Add("PageName")
        history.Columns.Add("IsValid", GetType(Boolean))
        history.Columns.Add("tabid", GetType(Integer))
        history.Columns.Add("elid", GetType(Integer))
        history.Rows.Add("Docs", "ListPage", True, 4, 9)

        Dim settings As New AppSettings()
        Assert.True(settings.LoadContext(ds))

        Assert.True(CBool(settings.Context.Item("System.IsDocs").Value))
        Assert.Equal(250D, settings.Context("docs.MAXSIZE"))
        Assert.Equal("tabid=4&elid=9", settings.Context.Read("Docs.ListPage"))
    End Sub
End Class
