Imports System.IO
Imports System.Web.UI.WebControls
Imports Xunit

Public Class SupportTests

    <Fact>
    Public Sub UserFilterDropdownSelectsTheStoredCurrentUser()
        Dim drop As DropDownList = beldaVan.Support.DropDowns.UserFormatDropdown(Nothing, 0)
        Assert.Equal("0", drop.SelectedValue)
        Assert.Equal("Current User", drop.SelectedItem.Text)
    End Sub

    <Fact>
    Public Sub ZipFileWithNoArchiveNamePutsTheArchiveBesideTheFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Try
            Dim page As String = Path.Combine(folder, "page.txt")
            File.WriteAllText(page, "hello")
            Dim zipName As String = ""
            Assert.True(NewPageUtilities().ZipFile(page, zipName))
            Assert.True(File.Exists(Path.Combine(folder, "page.zip")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
