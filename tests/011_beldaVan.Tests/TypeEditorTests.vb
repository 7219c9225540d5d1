Imports System.IO
Imports System.Windows.Forms
Imports beldaVan.Connector
Imports beldaVan.Support.Controls
Imports beldaVan.Support.Forms
Imports Xunit

''' <summary>The type manager's property panel.</summary>
Public Class TypeEditorTests

    <Fact>
    Public Sub TypeManagerLetsItsPropertyPanelBeEdited()
        Dim hub As Hub = NewHub()
        Dim settings As AppSettings = hub.Settings
        hub.Cache.Add("GlobalTypes:5", New Transport.GlobalTypes(5, "Colour", "", 1, 0, "red", 3, Now, 0, "", 0, 2, "", 0, 0, "", 0, 0, 0).ToDataSet())

        Using logger As New AppLogger(), form As New TypeManager()
            form.SetControl(hub, settings, logger)
            form.Show()
            Dim panel As PropertyEditor = DirectCast(form.Controls.Find("SingleType1", True)(0), PropertyEditor)
            panel.LoadData(New beldaVan.Forms.BaseEventArgs("", "View", 5))
            Dim bar As ToolStrip = DirectCast(panel.Controls.Find("_SingleOrder_Toolbars_Dock_Area_Top", True)(0).Controls(0), ToolStrip)

            Assert.True(bar.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Edit").Enabled)
            Assert.True(panel.propGrid.Enabled)
        End Using
    End Sub

End Class
