Imports System.IO
Imports beldaVan.NordeFen
Imports Xunit

<Collection("Temp config.xml")>
Public Class QuickPackTests
    Implements IDisposable

    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "qpk-" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(_root) Then Directory.Delete(_root, True)
    End Sub

    ' Packs the install directory as the pack states do: ScanFiles, then ZipContents with the scanned files.
    Private Function PackConfiguration(ByVal password As String) As String
        Dim install As String = Path.Combine(_root, "install")
        Directory.CreateDirectory(Path.Combine(install, "Table"))
        File.WriteAllText(Path.Combine(install, "config.xml"), "<Configurations><Configuration name=""Users"" title=""User module"" qpguid=""qp-1"" major=""2"" minor=""1"" revision=""0"" /></Configurations>")
        File.WriteAllText(Path.Combine(install, "Table", "Users.TAB"), "CREATE TABLE Users (ID int)")

        Dim pack As New Pack.PackLibrary
        pack.InstallDirectory = install
        pack.QuickPack = Path.Combine(_root, "users.qpk")
        pack.Password = password
        Assert.True(pack.ScanFiles())
        Dim files(pack.PackFiles.Count - 1) As String
        pack.PackFiles.Keys.CopyTo(files, 0)
        Assert.True(pack.ZipContents(files))
        Return pack.QuickPack
    End Function

    <Fact>
    Public Sub PasswordPackUnzipsWithItsFolders()
        Dim unpack As New UnPack.UnpackLibrary
        unpack.QuickPack = PackConfiguration("secret")
        unpack.Password = "secret"
        unpack.InstallDirectory = Path.Combine(_root, "out")

        Assert.True(unpack.UnzipContents())

        Assert.Equal("CREATE TABLE Users (ID int)", File.ReadAllText(Path.Combine(_root, "out", "Table", "Users.TAB")))
        Assert.True(File.Exists(Path.Combine(_root, "out", "config.xml")))
    End Sub

    <Fact>
    Public Sub PasswordPackPreviewsOnlyWithItsPassword()
        Dim unpack As New UnPack.UnpackLibrary
        unpack.QuickPack = PackConfiguration("secret")

        unpack.Password = "wrong"
        Assert.False(unpack.PreviewQuickPack(unpack.QuickPack))

        unpack.Password = "secret"
        Assert.True(unpack.PreviewQuickPack(unpack.QuickPack))
        Assert.Equal("qp-1", unpack.PackInfo.qpGUID)
        Assert.Equal(2, unpack.PackInfo.Major)
    End Sub

End Class
