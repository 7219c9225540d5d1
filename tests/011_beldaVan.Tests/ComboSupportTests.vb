Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports beldaVan.Connector
Imports beldaVan.Support.Controls
Imports beldaVan.Support.Forms
Imports Xunit

''' <summary>The release lists that the managers' grids take from the web drop-down list.</summary>
Public Class ComboSupportTests

    <Fact>
    Public Sub ConfigManagerShowsASettingsReleaseByItsLabel()
        Dim hub As Hub = NewHub()
        Dim settings As AppSettings = hub.Settings
        Dim ds As New DataSet()
        Dim dt As DataTable = ds.Tables.Add("ConfigSettings")
        dt.Columns.Add("Title", GetType(String))
        dt.Columns.Add("Release", GetType(Integer))
        dt.Rows.Add("Start page", 2)

        Using logger As New AppLogger(), form As New ConfigManager()
            form.SetControl(hub, settings, logger)
            form.LoadInterface()
            Dim grid As UltraGrid = DirectCast(form.Controls.Find("settingGrid", True)(0), UltraGrid)
            grid.DataSource = ds

            Assert.Equal("Released", grid.Rows(0).Cells("Release").Text)
        End Using
    End Sub

End Class
