Imports System.Windows.Forms
Imports Xunit

Public Class LinkTests

    <Fact>
    Public Sub ComposesTheLinkOfTheChosenType()
        Using dlg As New PriteLix.Controls.Helpers.Link
            dlg.Controls.Find("cboType", True)(0).Text = "FTP"
            dlg.Controls.Find("txtLink", True)(0).Text = "files.example/readme.txt"
            Assert.Equal("ftp://files.example/readme.txt", dlg.Hyperlink)
        End Using
    End Sub

    <Fact>
    Public Sub KeepsATextThatAlreadyHasAScheme()
        Using dlg As New PriteLix.Controls.Helpers.Link
            dlg.Controls.Find("cboType", True)(0).Text = "MAIL"
            dlg.Controls.Find("txtLink", True)(0).Text = "https://www.example/"
            Assert.Equal("https://www.example/", dlg.Hyperlink)
        End Using
    End Sub

    <Fact>
    Public Sub ComposesAMailLinkFromAPlainAddress()
        Using dlg As New PriteLix.Controls.Helpers.Link
            dlg.Controls.Find("cboType", True)(0).Text = "MAIL"
            dlg.Controls.Find("txtLink", True)(0).Text = "someone@mail.example"
            Assert.Equal("mailto:someone@mail.example", dlg.Hyperlink)
        End Using
    End Sub

End Class
