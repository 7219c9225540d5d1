Imports System.IO
Imports beldaVan.Factory
Imports beldaVan.Service.BaseClasses
Imports Xunit

' A configuration's file sync (Validate, or an upgrading unpack): each listed file goes into the hub under the
' configuration's pack GUID.
Public Class FileSyncTests

    <Fact>
    Public Sub HubCopyThatDiffersFromTheListIsOfferedForReplacement()
        Dim root As String = Path.Combine(Path.GetTempPath(), "sync" & Guid.NewGuid().ToString("N"))
        Dim config As New Configuration.Configuration("Data Source=127.0.0.1")
        config.SetNewGUID()
        Dim files As New Configuration.FileList("Data Source=127.0.0.1")
        files.Parent = config
        Dim entry As New Configuration.File("Data Source=127.0.0.1")
        entry.Parent = files
        entry.Name = "menu.xml"
        entry.Path = "\data"
        Dim source As String = Path.Combine(root, "site", "data", "menu.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(source))
        File.WriteAllText(source, "<menu>new</menu>")
        ' The hub still holds an older copy, written earlier than the package's file.
        Dim hubCopy As String = Path.Combine(root, "hub", config.qpGUID, "data", "menu.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(hubCopy))
        File.WriteAllText(hubCopy, "<menu>old</menu>")
        File.SetLastWriteTime(hubCopy, File.GetLastWriteTime(source).AddDays(-1))
        ' As ReadFile lists it: the entry takes the package file's size, date and hash (its save has no database here).
        entry.Update(source)
        Dim fileTable As New Hashtable
        fileTable.Add(source, entry)
        ' Hubs are state machines, refused by the licence check: the hub is made behind it.
        Dim hub As beldaVan.Factory.Hub.HubMaster = MasterTests.Uninitialized(Of beldaVan.Factory.Hub.HubMaster)()
        hub.HubDirectory = Path.Combine(root, "hub") & "\"

        Dim asked As String = Nothing
        Dim result As FileResult
        ' The user agrees to overwrite the hub's copy.
        Using MasterTests.AnswerDialog(Sub(f)
                                           If asked Is Nothing Then asked = f.Text
                                           f.AcceptButton.PerformClick()
                                       End Sub)
            result = New FileBase().SyncFile(fileTable, hub, False)
        End Using

        Assert.Equal("File Manager", asked)
        Assert.Equal("<menu>new</menu>", File.ReadAllText(hubCopy))
        Assert.Equal(FileResult.Success, result)
        Directory.Delete(root, True)
    End Sub

End Class
