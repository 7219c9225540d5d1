Imports System.IO
Imports beldaVan.Connector
Imports beldaVan.Support.Controls
Imports beldaVan.Support.Forms
Imports Xunit

''' <summary>ActivateData called without its optional argument, as the interface allows.</summary>
Public Class ActivateDataTests

    <Fact>
    Public Sub PreferenceManagerActivatedWithoutArgumentsOpensItsAboutPage()
        Dim hub As Hub = NewHub()
        Using logger As New AppLogger(), form As New PreferenceManager()
            form.SetControl(hub, hub.Settings, logger)
            form.ActivateData()

            Assert.IsType(Of Support.Preferences.AboutPreferences)(Assert.Single(form.MdiChildren))
        End Using
    End Sub

    <Theory>
    <InlineData(GetType(ConfigManager))>
    <InlineData(GetType(TypeManager))>
    <InlineData(GetType(DirectoryManager))>
    <InlineData(GetType(Support.Preferences.Directory))>
    Public Sub FormActivatedWithoutArgumentsDoesNotThrow(ByVal formType As Type)
        Dim hub As Hub = NewHub()
        Using logger As New AppLogger(), form As System.Windows.Forms.Form = DirectCast(Activator.CreateInstance(formType), System.Windows.Forms.Form)
            Dim plugin As beldaVan.Interfaces.Form = DirectCast(form, beldaVan.Interfaces.Form)
            plugin.SetControl(hub, hub.Settings, logger)

            Assert.Null(Record.Exception(Sub() plugin.ActivateData()))
        End Using
    End Sub

End Class
