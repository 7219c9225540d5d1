Imports System.IO
Imports beldaVan.NordeFen
Imports Xunit

<Collection("Temp config.xml")>
Public Class BaseClassTests
    Implements IDisposable

    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "qpb-" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(_root) Then Directory.Delete(_root, True)
    End Sub

    Private Function PackConfiguration(ByVal name As String, ByVal qpguid As String) As String
        Dim install As String = Path.Combine(_root, name)
        Directory.CreateDirectory(install)
        File.WriteAllText(Path.Combine(install, "config.xml"), "<Configurations><Configuration name=""" & name & """ title=""" & name & """ qpguid=""" & qpguid & """ major=""1"" minor=""0"" revision=""0"" /></Configurations>")

        Dim pack As New Pack.PackLibrary
        pack.InstallDirectory = install
        pack.QuickPack = Path.Combine(_root, name & ".qpk")
        Assert.True(pack.ScanFiles())
        Dim files(pack.PackFiles.Count - 1) As String
        pack.PackFiles.Keys.CopyTo(files, 0)
        Assert.True(pack.ZipContents(files))
        Return pack.QuickPack
    End Function

    <Fact>
    Public Sub PreviewQuickPackReadsTheGivenFile()
        Dim unpack As New UnPack.UnpackLibrary
        unpack.QuickPack = PackConfiguration("Users", "qp-1")
        Dim other As String = PackConfiguration("Orders", "qp-2")

        Assert.True(unpack.PreviewQuickPack(other))
        Assert.Equal("qp-2", unpack.PackInfo.qpGUID)
    End Sub

    <Fact>
    Public Sub ScanDirKeepsADotInASubfolderName()
        Dim sub1 As String = Path.Combine(_root, "v1.2")
        Directory.CreateDirectory(sub1)
        File.WriteAllText(Path.Combine(sub1, "a.ascx"), "a")
        Dim hash As New Hashtable

        Assert.True(BaseClass.ScanDir(_root, "", hash))
        Assert.Equal("v1.2\", hash(Path.Combine(sub1, "a.ascx").ToLower))
    End Sub

    <Fact>
    Public Sub CopyFiles2WebFailsWhenASubfolderCannotBeCreated()
        Directory.CreateDirectory(Path.Combine(_root, "install", "Files", "images"))
        File.WriteAllText(Path.Combine(_root, "install", "Files", "images", "logo.gif"), "gif")
        Directory.CreateDirectory(Path.Combine(_root, "web"))
        File.WriteAllText(Path.Combine(_root, "web", "images"), "a file where the folder goes")
        Dim unpack As New UnPack.UnpackLibrary
        unpack.InstallDirectory = Path.Combine(_root, "install")
        unpack.WebDirectory = Path.Combine(_root, "web")

        Assert.False(unpack.CopyFiles2Web())
    End Sub

    <Fact>
    Public Sub ZipContentsFailsWhenAListedFileIsMissing()
        Dim install As String = Path.Combine(_root, "Users")
        Directory.CreateDirectory(install)
        File.WriteAllText(Path.Combine(install, "config.xml"), "<Configurations />")
        Dim pack As New Pack.PackLibrary
        pack.InstallDirectory = install
        pack.QuickPack = Path.Combine(_root, "Users.qpk")

        Assert.False(pack.ZipContents(New String() {Path.Combine(install, "config.xml"), Path.Combine(install, "gone.xml")}))
    End Sub

End Class
