Imports System.Collections.Generic
Imports System.IO
Imports beldaVan.PortalPacks
Imports Xunit

Public Class PortalPackTests
    Implements IDisposable

    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "ppk-" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(_root) Then Directory.Delete(_root, True)
    End Sub

    ' Packs InstallDirectory\<PackGUID> as the pack states do: ScanFiles, then ZipContents with the scanned files.
    Private Function PackPortal(ByVal password As String) As String
        Dim work As String = Path.Combine(_root, "pg")
        Directory.CreateDirectory(Path.Combine(work, "Tables"))
        File.WriteAllText(Path.Combine(work, "config.xml"), "<Configurations><Configuration ppguid=""pg"" title=""Portal one"" major=""1"" /></Configurations>")
        File.WriteAllText(Path.Combine(work, "Tables", "Users.xml"), "<Table name=""Users"" />")

        Dim pack As New Pack.PackLibrary
        pack.InstallDirectory = _root
        pack.PackGUID = "pg"
        pack.PortalPack = Path.Combine(_root, "portal.ppk")
        pack.Password = password
        Assert.True(pack.ScanFiles(pack.InstallDirectory & pack.PackGUID, False))
        Dim files(pack.PackFiles.Count - 1) As String
        pack.PackFiles.Keys.CopyTo(files, 0)
        Assert.True(pack.ZipContents(files))
        Return pack.PortalPack
    End Function

    <Fact>
    Public Sub WrongPasswordIsAskedForAgainAndTheNextOneOpensThePack()
        Dim unpack As New UnPack.UnpackLibrary
        unpack.Password = "wrong"
        Dim asked As New List(Of Integer)
        AddHandler unpack.AskPassword, Sub(ByRef pw As String, ByVal attempts As Integer)
                                           asked.Add(attempts)
                                           pw = "right"
                                       End Sub

        Dim ppk As String = PackPortal("right")

        ' Reading the extracted config.xml starts with the data layer, whose licence check refuses
        ' here: reaching it means config.xml came out of the pack with the password given the second time.
        Assert.Throws(Of System.ComponentModel.LicenseException)(Function() unpack.PreviewPortalPack(ppk, ""))
        Assert.Equal(New Integer() {0}, asked)
    End Sub

    <Fact>
    Public Sub ThreeWrongPasswordsGiveUp()
        Dim unpack As New UnPack.UnpackLibrary
        Dim asked As New List(Of Integer)
        AddHandler unpack.AskPassword, Sub(ByRef pw As String, ByVal attempts As Integer)
                                           asked.Add(attempts)
                                           pw = "wrong"
                                       End Sub

        Dim message As String = ""
        Assert.False(unpack.PreviewPortalPack(PackPortal("right"), message))

        Assert.Equal(New Integer() {0, 1, 2}, asked)
        Assert.Equal("Too many password attempts for portal pack", message)
    End Sub

    <Fact>
    Public Sub AListedFileThatIsMissingFailsThePack()
        Dim work As String = Path.Combine(_root, "pg")
        Directory.CreateDirectory(work)
        File.WriteAllText(Path.Combine(work, "config.xml"), "<Configurations />")

        Dim pack As New Pack.PackLibrary
        pack.InstallDirectory = _root
        pack.PackGUID = "pg"
        pack.PortalPack = Path.Combine(_root, "portal.ppk")
        Assert.False(pack.ZipContents(New String() {Path.Combine(work, "config.xml"), Path.Combine(work, "Users.xml")}))
    End Sub

    <Fact>
    Public Sub AConfigIsFoundByNameAfterAnEarlierOneIsRemoved()
        Dim items As New ConfigItems
        Dim users As New ConfigItem("Users"), news As New ConfigItem("News"), links As New ConfigItem("Links")
        items.Add(users, "Users")
        items.Add(news, "News")
        items.Add(links, "Links")
        Assert.True(items.Remove("Users"))

        Assert.Same(news, items("News"))
    End Sub

End Class
