Imports System.IO
Imports System.Runtime.Serialization
Imports System.Security.Cryptography
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports Ralnorix.StateCoder
Imports beldaVan.Support.Controls
Imports Xunit

''' <summary>
''' The directory worker merges a local folder into the server's listing, as the directory manager
''' loads it, and the users machine's first state. Constructing a state machine throws the licence
''' StateException, so these begin behind the check, as SupportTests does.
''' </summary>
Public Class DirectoryMergeTests

    Private Shared Function Md5Of(ByVal text As String) As String
        Using md5 As New MD5CryptoServiceProvider()
            Return Convert.ToBase64String(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text)))
        End Using
    End Function

    ''' <summary>A server file element as the site's GetDirectories writes it.</summary>
    Private Shared Function ServerFile(ByVal name As String, ByVal text As String, ByVal written As Date) As String
        Return "<File name=""" & name & """ server_size=""" & text.Length & """ server_lastwrite=""" & CStr(written) & """ status=""1"" md5=""" & Md5Of(text) & """ />"
    End Function

    Private Shared Function NewMachine(ByVal logger As AppLogger) As StatesMachines.Directory.DirectoryStateMachine
        Dim m As StatesMachines.Directory.DirectoryStateMachine = DirectCast(FormatterServices.GetUninitializedObject(GetType(StatesMachines.Directory.DirectoryStateMachine)), StatesMachines.Directory.DirectoryStateMachine)
        m.aWorkerThread = New StatesMachines.Directory.WorkerThread(m)
        m.Logger = logger
        Return m
    End Function

    Private Shared Function Merge(ByVal m As StatesMachines.Directory.DirectoryStateMachine, ByVal listing As String, ByVal folder As String) As XmlDocument
        Dim doc As New XmlDocument()
        doc.LoadXml(listing)
        Assert.True(m.aWorkerThread.ParseDirectory(doc, folder))
        Return doc
    End Function

    <Fact>
    Public Sub AFileEditedLocallyAfterTheServerCopyIsAChangedLocalFile()
        Dim folder As String = Temp()
        Dim local As String = Path.Combine(folder, "page.htm")
        File.WriteAllText(local, "<p>edited</p>")
        File.SetLastWriteTime(local, New Date(2024, 5, 2, 10, 0, 0))

        Using logger As New AppLogger()
            Dim doc As XmlDocument = Merge(NewMachine(logger), "<Directory name=""site"">" & ServerFile("page.htm", "<p>old</p>", New Date(2024, 5, 1, 10, 0, 0)) & "</Directory>", folder)

            ' ChangedLocal: the queue uploads it instead of downloading the older server copy over it.
            Assert.Equal(CStr(CInt(Core.Support.FileStatus.ChangedLocal)), DirectCast(doc.SelectSingleNode("/Directory/File[@name='page.htm']"), XmlElement).GetAttribute("status"))
        End Using
    End Sub

    <Fact>
    Public Sub AFolderWithAnApostropheIsMerged()
        Dim folder As String = Temp()
        Directory.CreateDirectory(Path.Combine(folder, "o'neil"))
        File.WriteAllText(Path.Combine(folder, "o'neil", "cv.txt"), "cv")

        Using logger As New AppLogger()
            Dim doc As XmlDocument = Merge(NewMachine(logger), "<Directory name=""site""><Directory name=""o'neil"">" & ServerFile("cv.txt", "cv", New Date(2024, 5, 1)) & "</Directory></Directory>", folder)

            Assert.Equal("0", DirectCast(doc.SelectSingleNode("/Directory/Directory/File[@name='cv.txt']"), XmlElement).GetAttribute("status"))
        End Using
    End Sub

    <Fact>
    Public Sub ARootFileIsComparedWithItsOwnNodeNotASubfolderFileOfTheSameName()
        Dim folder As String = Temp()
        Directory.CreateDirectory(Path.Combine(folder, "a"))
        File.WriteAllText(Path.Combine(folder, "a", "x.txt"), "in a")
        File.WriteAllText(Path.Combine(folder, "x.txt"), "at root")

        Using logger As New AppLogger()
            Dim doc As XmlDocument = Merge(NewMachine(logger), "<Directory name=""site""><Directory name=""a"">" & ServerFile("x.txt", "in a", New Date(2024, 5, 1)) & "</Directory>" & ServerFile("x.txt", "at root", New Date(2024, 5, 1)) & "</Directory>", folder)

            Dim root As XmlElement = DirectCast(doc.SelectSingleNode("/Directory/File[@name='x.txt']"), XmlElement)
            Assert.Equal("0", root.GetAttribute("status"))
            Assert.Equal(Path.Combine(folder, "x.txt").ToLower, root.GetAttribute("path"))
            Assert.Equal("0", DirectCast(doc.SelectSingleNode("/Directory/Directory/File[@name='x.txt']"), XmlElement).GetAttribute("status"))
        End Using
    End Sub

    <Fact>
    Public Sub AnUnchangedFileAfterANewFolderStaysInSync()
        Dim folder As String = Temp()
        Directory.CreateDirectory(Path.Combine(folder, "new"))
        File.WriteAllText(Path.Combine(folder, "new", "n.txt"), "new")
        File.WriteAllText(Path.Combine(folder, "same.txt"), "same")

        Using logger As New AppLogger()
            Dim doc As XmlDocument = Merge(NewMachine(logger), "<Directory name=""site"">" & ServerFile("same.txt", "same", New Date(2024, 5, 1)) & "</Directory>", folder)

            Assert.Equal("0", DirectCast(doc.SelectSingleNode("/Directory/File[@name='same.txt']"), XmlElement).GetAttribute("status"))
        End Using
    End Sub

    <Fact>
    Public Sub TheFileListComesBackAfterTheQueueWasShown()
        Dim folder As String = Temp()
        File.WriteAllText(Path.Combine(folder, "page.htm"), "<p>page</p>")

        Using logger As New AppLogger(), grid As New UltraGrid()
            Dim m As StatesMachines.Directory.DirectoryStateMachine = NewMachine(logger)
            m.DirectoryGrid = grid
            m.xmlDirectory = Merge(m, "<Directory name=""site"" />", folder)

            Assert.True(m.aWorkerThread.LoadPath("", folder))
            m.aWorkerThread.BuildQueueDS("", m.xmlDirectory)
            Assert.Same(m.QueueDS, grid.DataSource)
            Assert.True(m.aWorkerThread.LoadPath("", folder))

            Assert.Same(m.DirectoryDS, grid.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub TheUsersMachineWithoutALoggerGoesToItsEndWithoutThrowing()
        Dim m As StatesMachines.Users.UsersStateMachine = DirectCast(FormatterServices.GetUninitializedObject(GetType(StatesMachines.Users.UsersStateMachine)), StatesMachines.Users.UsersStateMachine)
        m.aWorkerThread = New StatesMachines.Users.WorkerThread(m)
        m.CurrentOperation = StatesMachines.Users.CurrentTask.LoadUsers
        States(m)(1).MessageReceived(True, Nothing)
    End Sub

End Class
