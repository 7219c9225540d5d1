Imports System.IO
Imports System.Windows.Forms
Imports beldaVan.Connector
Imports beldaVan.Support.Controls
Imports beldaVan.Support.Forms
Imports Xunit

''' <summary>The configuration manager's property panel and the logger's message list.</summary>
Public Class PanelTests

    <Fact>
    Public Sub ConfigManagerShowsTheSelectedSettingInItsPropertyPanel()
        Dim hub As Hub = NewHub()
        Dim settings As AppSettings = hub.Settings
        Dim ds As New DataSet()
        Dim dt As DataTable = ds.Tables.Add("ConfigSettings")
        For Each column As String In New String() {"IDConfigSettings", "ConfigID", "Title", "Name", "Description", "cType", "aValue", "Release", "LastUpdated", "Required", "IsNew", "SectionID", "SectionType", "SectionPortalID"}
            dt.Columns.Add(column)
        Next
        dt.Rows.Add(7, 1, "Start page", "StartPage", "", 0, "home.aspx", 0, Now, 0, 0, 1, 0, -1)
        hub.Cache.Add("ConfigSettings:7", ds)

        Using logger As New AppLogger(), form As New ConfigManager()
            form.SetControl(hub, settings, logger)
            Dim panel As PropertyEditor = DirectCast(form.Controls.Find("SingleConfig1", True)(0), PropertyEditor)
            panel.LoadData(New beldaVan.Forms.BaseEventArgs("Setting", "View", 7))

            Dim bag As Core.Support.PropertyBag = Assert.IsType(Of Core.Support.PropertyBag)(panel.propGrid.SelectedObject)
            Assert.Equal("home.aspx", bag.Properties("aValue").Value)
        End Using
    End Sub

    <Fact>
    Public Sub LoggerLeavesItsMessageColumnUncovered()
        Using host As New Form(), logger As New AppLogger()
            host.Size = New Drawing.Size(800, 400)
            logger.Dock = DockStyle.Fill
            host.Controls.Add(logger)
            host.Show()
            Application.DoEvents()

            Dim list As ListView = DirectCast(logger.Controls.Find("lsvLog", True)(0), ListView)
            Dim message As Drawing.Point = list.Location + New Drawing.Size(list.Columns(0).Width + list.Columns(1).Width + 20, 40)
            Assert.Equal("Message", list.Columns(2).Text)
            Assert.Same(list, logger.GetChildAtPoint(message, GetChildAtPointSkip.Invisible))
        End Using
    End Sub

End Class
