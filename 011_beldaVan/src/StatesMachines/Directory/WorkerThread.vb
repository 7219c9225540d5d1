' Merges a directory tree from the portal with the local file system into one shared XmlDocument,
' and shows it as a folder tree and as a file grid. It also queues and runs FTP transfers for the
' items that differ. Load order matters: LoadDirectory fetches the server XML and stamps the root
' element with config, key and localPath. ParseDirectory then folds the local disk into that XML,
' setting status attributes, and ParseXML builds the tree. Later calls (LoadPath, DeleteTree,
' QueueTree, ScanQueue, processQueue) all read and write the XML held by the state machine, using
' its "queue" attributes to track what is queued. BuildXPath relies on basePath to turn absolute
' paths into document paths, so basePath must be set for the same root before lookups.
Imports System.Math
Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports beldaVan.Core
Imports beldaVan.Connector
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.Directory
Public Class WorkerThread
    ''' <summary>
    ''' The owning state machine; it holds the tree, grid, combo box, logger, settings hub, the
    ''' shared XML document, the current node and both data sets that these methods fill.
    ''' </summary>
    Private Machine As DirectoryStateMachine

    'directory support
    Private basePath As String = "" 'path used to load directory

    'queue support
    Public WithEvents aFTP As New beldaVan.FTP.FtpClient
    ''' <summary>
    ''' Local path of the transfer in progress, kept so the Progress handler can report it without
    ''' reading the row.
    ''' </summary>
    Private currentLocalPath As String = ""
    ''' <summary>
    ''' Set just before each queued operation runs; the Progress handler shows the time elapsed
    ''' since then in the row's "time" column.
    ''' </summary>
    Private startTime As Date

    ''' <summary>
    ''' Shared with aFTP_Progress, which writes progress and elapsed time into this row while
    ''' processQueue runs its transfer.
    ''' </summary>
    Private aDR As DataRow = Nothing 'row currently being transfered

    ''' <summary>
    ''' Only stores the parent; no directory is loaded until LoadDirectorys or LoadDirectory is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal Parent As DirectoryStateMachine)
        Machine = Parent
    End Sub

#Region "configuration methods"
    ''' <summary>
    ''' Rebuilds the directory combo box from the configured directories and loads the first usable
    ''' one. IDPortal is not read here.
    ''' </summary>
    Public Sub LoadDirectorys(ByVal IDPortal As Integer)
        Try
            Machine.SendDisable()
            Dim FirstItem As ValueListItem
            ' BeginUpdate is balanced both by the EndUpdate after the loop and by the one in
            ' Finally, so the combo box is released even when filling it throws.
            Machine.cboTrees.BeginUpdate()
            Machine.cboTrees.Items.Clear()
            ' Entries with an empty Path are skipped, so an entry appears only if it names a local
            ' folder. Each item carries the directory object in Tag for the later ContextLink
            ' lookup.
            If Machine.Hub.Settings.Directories.Count > 0 Then

                For Each aDir As Core.Support.aDirectory In Machine.Hub.Settings.Directories.Values
                    If aDir.Path.Length > 0 Then
                        Dim newItem As New ValueListItem
                        newItem.DataValue = aDir.Path
                        newItem.DisplayText = aDir.Title
                        newItem.Tag = aDir
                        ' The first added item, in the dictionary's enumeration order, becomes the
                        ' one shown and loaded.
                        If FirstItem Is Nothing Then FirstItem = newItem
                        Machine.cboTrees.Items.Add(newItem)
                    End If
                Next
            End If

            ' With nothing to show, a placeholder text is written and FirstItem stays Nothing, so
            ' no directory load is attempted.
            If Machine.cboTrees.Items.Count = 0 Then
                Machine.cboTrees.Text = "No defined directories"
            End If
            Machine.cboTrees.EndUpdate()

            If Not FirstItem Is Nothing Then
                Machine.cboTrees.Text = FirstItem.DisplayText
                ' ContextLink is the "config.key" string that LoadDirectory splits, and DataValue
                ' holds the local path.
                LoadDirectory(DirectCast(FirstItem.Tag, Core.Support.aDirectory).ContextLink, FirstItem.DataValue)
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            Machine.cboTrees.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the server listing for key, then merges and displays it. It has three steps: parse
    ''' the server XML, add the local disk state with ParseDirectory, and rebuild the tree with
    ''' ParseXML. A failed merge stops before the tree is touched, so the old tree remains.
    ''' </summary>
    Public Sub LoadDirectory(ByVal key As String, ByVal pathLocal As String)
        Try
            ' An empty reply ends the load quietly, leaving the previous document and tree in
            ' place.
            Dim data As String = Machine.Hub.Portal.GetDirectories(key)
            If data.Length = 0 Then Exit Sub

            ' A fresh document replaces the shared one before parsing, so any queue marks on the
            ' old document are discarded.
            Machine.xmlDirectory = New XmlDocument
            ' With no resolver, the server data cannot make the parser fetch external DTDs or
            ' entities.
            Machine.xmlDirectory.XmlResolver = Nothing
            Try
                Machine.xmlDirectory.LoadXml(data)
                ' key is split at its first dot. For example "main.docs" stores config "main" and
                ' key "docs", which the queue later uses to find FTP settings.
                Machine.xmlDirectory.DocumentElement.SetAttribute("config", key.Substring(0, key.IndexOfAny(".")))
                Machine.xmlDirectory.DocumentElement.SetAttribute("key", key.Substring(key.IndexOfAny(".") + 1))
                ' localPath on the root element is the fallback root for LoadPath, the boundary
                ' for DeleteTree, and the root for queued rows.
                Machine.xmlDirectory.DocumentElement.SetAttribute("localPath", pathLocal)

                ' ParseDirectory writes local sizes, dates and statuses into the server document,
                ' and must succeed before the tree is built from it.
                If Not ParseDirectory(Machine.xmlDirectory, pathLocal) Then
                    Machine.Logger.AddEntry("Error parsing server directory.", EventLogEntryType.Error, "", False)
                    Exit Sub
                End If

                ' The tree is cleared inside BeginUpdate/EndUpdate so it redraws once after
                ' ParseXML has added every node.
                Machine.Directory.BeginUpdate()
                Machine.Directory.Nodes.Clear()
                If Not ParseXML(Machine.xmlDirectory) Then
                    Machine.Logger.AddEntry("Error parsing local directory.", EventLogEntryType.Error, "", False)
                End If
                Machine.Directory.EndUpdate()

            Catch ex As Exception
                Machine.Logger.AddEntry(ex)
            End Try

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Sub

    'translate out the filesystem 
    Public Function ParseXML(ByRef aXML As XmlDocument, Optional ByRef xmlNode As XmlElement = Nothing, Optional ByRef parentNode As UltraTreeNode = Nothing) As Boolean
        ' The result starts as True and becomes False if any recursive call or this call fails,
        ' but the other siblings are still added.
        ParseXML = True

        Try
            ' The first call passes no element, so the document element becomes the root tree
            ' node. Because both optional parameters are ByRef, the root element and node are set
            ' here and then used by the loop below.
            If xmlNode Is Nothing Then
                xmlNode = aXML.DocumentElement
                ' The node key is the "path" attribute and the text is the "name" attribute.
                ' UltraTree requires unique keys, so two elements with the same path would make
                ' Add throw, which the handler logs.
                parentNode = New UltraTreeNode(xmlNode.GetAttribute("path"), xmlNode.GetAttribute("name"))
                ' Each status picks an image pair for collapsed and expanded state from the tree's
                ' image list. Index 0 is used for selection in every case, and any other status
                ' gets the 2/1 pair.
                Select Case xmlNode.GetAttribute("status")
                    Case "1" 'clientside only
                        parentNode.Override.NodeAppearance.Image = 4
                        parentNode.Override.ExpandedNodeAppearance.Image = 3
                        parentNode.Override.SelectedNodeAppearance.Image = 0
                    Case "2" 'serverside only
                        parentNode.Override.NodeAppearance.Image = 6
                        parentNode.Override.ExpandedNodeAppearance.Image = 5
                        parentNode.Override.SelectedNodeAppearance.Image = 0
                    Case "5" 'both
                        parentNode.Override.NodeAppearance.Image = 8
                        parentNode.Override.ExpandedNodeAppearance.Image = 7
                        parentNode.Override.SelectedNodeAppearance.Image = 0
                    Case Else
                        parentNode.Override.NodeAppearance.Image = 2
                        parentNode.Override.ExpandedNodeAppearance.Image = 1
                        parentNode.Override.SelectedNodeAppearance.Image = 0
                End Select
                ' Tag keeps the XML element, so tree selections lead straight back to the document
                ' node.
                parentNode.Tag = xmlNode

                Machine.Directory.Nodes.Add(parentNode)
                ' Expands the root node as soon as it is added, before its children exist.
                parentNode.ExpandAll()
            End If

            ' Only Directory elements are walked, so files never appear in the tree; they are
            ' listed by LoadPath in the grid instead.
            For Each child As XmlElement In xmlNode.SelectNodes("Directory")
                Dim childNode As New UltraTreeNode(child.GetAttribute("path"), child.GetAttribute("name"))
                Select Case child.GetAttribute("status") 'folder, arrow, status
                    Case "1" 'clientside only
                        childNode.Override.NodeAppearance.Image = 4
                        childNode.Override.ExpandedNodeAppearance.Image = 3
                        childNode.Override.SelectedNodeAppearance.Image = 0
                    Case "2" 'serverside only
                        childNode.Override.NodeAppearance.Image = 6
                        childNode.Override.ExpandedNodeAppearance.Image = 5
                        childNode.Override.SelectedNodeAppearance.Image = 0
                    Case "5" 'both
                        childNode.Override.NodeAppearance.Image = 8
                        childNode.Override.ExpandedNodeAppearance.Image = 7
                        childNode.Override.SelectedNodeAppearance.Image = 0
                    Case Else
                        childNode.Override.NodeAppearance.Image = 2
                        childNode.Override.ExpandedNodeAppearance.Image = 1
                        childNode.Override.SelectedNodeAppearance.Image = 0
                End Select
                ' The tree node keeps its element in Tag, as the root node does.
                childNode.Tag = child

                parentNode.Nodes.Add(childNode)

                'recurse
                If child.HasChildNodes Then
                    ' Each subfolder is built through a recursive call with its own element and
                    ' tree node as the parents, so depth follows the XML nesting.
                    If Not ParseXML(aXML, child, childNode) Then
                        ParseXML = False
                    End If
                End If
            Next

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
            ParseXML = False
        End Try
    End Function

    ''' <summary>
    ''' Sets basePath to the local root before the scan, because ReadDirectory builds every XPath
    ''' relative to basePath.
    ''' </summary>
    Public Function ParseDirectory(ByRef aXML As XmlDocument, ByVal pathLocal As String) As Boolean
        basePath = pathLocal

        ' The omitted xmlEl means the root directory maps to the document element; Recursive True
        ' reads the whole local tree.
        Return (ReadDirectory(pathLocal, aXML, , True))
    End Function

    ''' <summary>
    ''' Joins the "name" attributes from just below the root down to this node with backslashes. For
    ''' file a.txt inside folder docs, the result is "docs\a.txt", with no leading separator and no
    ''' root name.
    ''' </summary>
    Public Function BuildPath(ByVal xmlNode As XmlElement) As String
        ' Recursion stops at a child of the document element, so the root's own name is never
        ' included.
        If Not xmlNode.ParentNode Is Nothing AndAlso xmlNode.OwnerDocument.DocumentElement IsNot xmlNode.ParentNode Then

            Return BuildPath(xmlNode.ParentNode) & "\" & xmlNode.GetAttribute("name")
        Else
            Return xmlNode.GetAttribute("name")
        End If
    End Function

    ''' <summary>
    ''' Gives an absolute XPath to this element by walking up to the child of the root, quoting each
    ''' name through XPathLiteral.
    ''' </summary>
    Public Function BuildXPath(ByVal xmlNode As XmlElement) As String
        If Not xmlNode.ParentNode Is Nothing AndAlso xmlNode.OwnerDocument.DocumentElement IsNot xmlNode.ParentNode Then

            Return BuildXPath(xmlNode.ParentNode) & "/" & xmlNode.Name & "[@name=" & XPathLiteral(xmlNode.GetAttribute("name")) & "]"
        Else
            Return "/*/" & xmlNode.Name & "[@name=" & XPathLiteral(xmlNode.GetAttribute("name")) & "]"
        End If
    End Function

    ''' <summary>
    ''' Builds the document XPath for a file-system path under rootPath, lower-casing it to match
    ''' the lower-cased names that ReadDirectory stores. It returns "" for the root itself and for
    ''' errors, and callers treat "" as the document element.
    ''' </summary>
    Public Function BuildXPath(ByVal path As String, ByVal rootPath As String, ByVal isDir As Boolean) As String
        BuildXPath = ""

        Try
            ' The root prefix is removed case-insensitively. A path outside rootPath keeps its
            ' full text, and that text then becomes element names that are unlikely to match.
            If path.ToLower.StartsWith(rootPath.ToLower) Then
                path = path.Substring(rootPath.Length)
            End If
            ' A path equal to rootPath is empty here and means the root directory.
            If path.Length = 0 Then Return ""

            ' After normalising, for example with rootPath "c:\sync" and path
            ' "c:\sync\docs\a.txt", the text is "docs/a.txt".
            path = path.Replace("\", "/").ToLower
            If path.StartsWith("/") Then path = path.Substring(1)

            ' The result always starts at the document element, whatever its name.
            BuildXPath = "/*/"
            If path.IndexOfAny("/") > -1 Then
                Dim temp() As String = path.Split("/")
                Dim pos As Integer = 0
                For Each t As String In temp
                    pos += 1
                    If temp.Length = pos Then
                        If isDir Then
                            BuildXPath &= "Directory[@name=" & XPathLiteral(t) & "]"
                        Else
                            BuildXPath &= "File[@name=" & XPathLiteral(t) & "]"
                        End If
                    Else
                        BuildXPath &= "Directory[@name=" & XPathLiteral(t) & "]/"
                    End If
                Next
            Else
                ' A single segment is a direct child of the root element.
                If isDir Then
                    BuildXPath &= "Directory[@name=" & XPathLiteral(path) & "]"
                Else
                    BuildXPath &= "File[@name=" & XPathLiteral(path) & "]"
                End If
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the registry's type description for an extension such as ".txt", or "" when either
    ''' lookup is missing. The first lookup reads the extension key's default value, which names a
    ''' second class key; that second key's default value is returned.
    ''' </summary>
    Public Function GetFileType(ByVal ext As String) As String
        GetFileType = ""

        Dim ftounkey As RegistryKey
        Dim ftokey As RegistryKey
        Dim filetype As String
        Dim CurrentUser As RegistryKey = Registry.ClassesRoot

        Try
            ' The key is opened read-only; a missing extension key ends with the empty default.
            ftounkey = CurrentUser.OpenSubKey(ext, False)
            If ftounkey Is Nothing Then Exit Function

            ' An extension key with no default value gives "", which is then passed as a key name
            ' to the next lookup.
            filetype = ftounkey.GetValue("", "")
            If filetype Is Nothing Then Exit Function

            ' An unregistered class name returns Nothing and the description stays "".
            ftokey = CurrentUser.OpenSubKey(filetype)
            If ftokey Is Nothing Then Exit Function

            GetFileType = ftokey.GetValue("", "")

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            ' All opened keys are closed whether a lookup succeeded or threw, including the
            ' ClassesRoot handle kept in CurrentUser.
            If Not ftokey Is Nothing Then ftokey.Close()
            If Not ftounkey Is Nothing Then ftounkey.Close()
            If Not CurrentUser Is Nothing Then CurrentUser.Close()
            ftokey = Nothing
            ftounkey = Nothing
            CurrentUser = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Combines the status of every descendant that has a status attribute, starting from the
    ''' Status passed in. Local-side statuses (NewLocal, ChangedLocal) and server-side ones
    ''' (everything else except InSync) each pass through on their own. Once a local status meets a
    ''' server status in either order, the result becomes ChangedBoth.
    ''' </summary>
    Public Function ScanDirectory(ByRef curNode As XmlElement, Optional ByRef Status As Core.Support.FileStatus = Core.Support.FileStatus.InSync) As Core.Support.FileStatus
        Try
            For Each aEl As XmlElement In curNode.SelectNodes(".//*[@status]")
                ' A non-numeric status makes CInt throw; the handler logs it and returns the
                ' status combined so far.
                Select Case CInt(aEl.GetAttribute("status"))
                    Case Core.Support.FileStatus.InSync 'in sync, so don't touch
                    ' For a local-side item, the running status takes the item's value if it is
                    ' still InSync or local. Otherwise local and server changes are now mixed.
                    Case Core.Support.FileStatus.NewLocal, Core.Support.FileStatus.ChangedLocal 'local side
                        Select Case Status
                            Case Core.Support.FileStatus.InSync, Core.Support.FileStatus.NewLocal, Core.Support.FileStatus.ChangedLocal
                                Status = CInt(aEl.GetAttribute("status")) 'same as what is being set so don't touch
                            Case Else
                                Status = Core.Support.FileStatus.ChangedBoth 'mixed
                        End Select
                    ' Every other value, including any removal status, is treated as server-side
                    ' here.
                    Case Else 'server side
                        Select Case Status
                            Case Core.Support.FileStatus.InSync, Core.Support.FileStatus.NewServer, Core.Support.FileStatus.ChangedServer
                                Status = CInt(aEl.GetAttribute("status")) 'same as what is being set so don't touch
                            Case Else 'a combination of all
                                Status = Core.Support.FileStatus.ChangedBoth
                        End Select
                End Select
            Next

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try

        ' Status is ByRef as well as returned, so the caller's variable and the return value
        ' agree.
        Return Status
    End Function

    ''' <summary>
    ''' Merges one local folder into the server document and optionally recurses, creating elements
    ''' for items found only locally and refreshing local attributes on known ones. Status is raised
    ''' with the results of subfolders and files, then written to the folder element. Returns False
    ''' on any exception, and a failing subfolder makes every enclosing call return False at once.
    ''' </summary>
    Public Function ReadDirectory(ByVal curPath As String, _
                                  ByRef xmlDoc As XmlDocument, _
                                  Optional ByVal xmlEl As XmlElement = Nothing, _
                                  Optional ByVal Recursive As Boolean = True, _
                                  Optional ByRef Status As Core.Support.FileStatus = Core.Support.FileStatus.InSync) As Boolean
        Try
            ' One MD5 instance is shared by all hashes of files in this folder.
            Dim aDirInfo As New DirectoryInfo(curPath)
            Dim aMD5 As New MD5CryptoServiceProvider
            If Not aDirInfo Is Nothing Then
                ' The XPath starts with "/*", so it is a path from the document element.
                Dim xpath As String = BuildXPath(curPath.ToLower, basePath, True)

                ' newDirNode is the element this folder maps to: an existing one, a newly appended
                ' one, or the document element when the path is the root.
                Dim newDirNode As XmlElement
                ' A non-empty XPath means a subfolder of basePath; an empty one means the root.
                If xpath.Length > 0 Then
                    newDirNode = xmlDoc.SelectSingleNode(xpath)
                    ' A folder absent from the server document is created as a new local
                    ' Directory. It is appended under the caller's element, or under the root when
                    ' no parent element was passed.
                    If newDirNode Is Nothing Then
                        newDirNode = xmlDoc.CreateElement("Directory")
                        newDirNode.SetAttribute("path", aDirInfo.FullName.ToLower)
                        newDirNode.SetAttribute("name", aDirInfo.Name.ToLower)
                        newDirNode.SetAttribute("ftype", "File Folder")
                        newDirNode.SetAttribute("local_lastwrite", aDirInfo.LastWriteTime)
                        newDirNode.SetAttribute("status", Core.Support.FileStatus.NewLocal)

                        If xmlEl Is Nothing Then
                            xmlDoc.DocumentElement.AppendChild(newDirNode)
                        Else
                            xmlEl.AppendChild(newDirNode)
                        End If

                        ' A new folder reports NewLocal to the caller regardless of its contents;
                        ' later files may still raise it to ChangedBoth.
                        Status = Core.Support.FileStatus.NewLocal
                    Else
                        ' A known folder keeps its server attributes and only gets refreshed local
                        ' data.
                        newDirNode.SetAttribute("local_lastwrite", aDirInfo.LastWriteTime)
                        newDirNode.SetAttribute("path", aDirInfo.FullName.ToLower)
                    End If
                Else
                    ' The root directory is the document element itself; only its path attribute
                    ' is set from the local root.
                    newDirNode = xmlDoc.DocumentElement
                    newDirNode.SetAttribute("path", curPath.ToLower)
                End If

                ' Each subfolder is scanned with a fresh status, so siblings do not influence each
                ' other before the combined scan below.
                If Recursive Then
                    For Each aSubDir As DirectoryInfo In aDirInfo.GetDirectories
                        ' tempStatus collects the subfolder's own result and seeds the
                        ' ScanDirectory call after it returns.
                        Dim tempStatus As Core.Support.FileStatus = Core.Support.FileStatus.InSync
                        If Not ReadDirectory(aSubDir.FullName, xmlDoc, newDirNode, Recursive, tempStatus) Then
                            Return False
                        End If

                        ' Status is replaced by a scan of this folder's whole subtree, seeded with
                        ' the last subfolder's result, so it reflects every descendant read so far
                        ' and not just the last child.
                        Status = ScanDirectory(newDirNode, tempStatus) 'a lower directory
                    Next
                End If

                ' Files are processed after subfolders; each is looked up by its path relative to
                ' basePath.
                For Each aFileInfo As FileInfo In aDirInfo.GetFiles
                    Dim newNode As XmlElement = Nothing
                    newNode = xmlDoc.SelectSingleNode(BuildXPath(aFileInfo.FullName.ToLower, basePath, False))
                    ' A file the server document does not list is added as NewLocal, with its type
                    ' description, extension, size and write time.
                    If newNode Is Nothing Then
                        newNode = xmlDoc.CreateElement("File")
                        newNode.SetAttribute("name", aFileInfo.Name.ToLower)
                        newNode.SetAttribute("path", aFileInfo.FullName.ToLower)
                        newNode.SetAttribute("ftype", Me.GetFileType(aFileInfo.Extension))
                        newNode.SetAttribute("ext", aFileInfo.Extension)
                        newNode.SetAttribute("local_size", aFileInfo.Length)
                        newNode.SetAttribute("local_lastwrite", aFileInfo.LastWriteTime)
                        newNode.SetAttribute("status", Core.Support.FileStatus.NewLocal)

                        newDirNode.AppendChild(newNode)

                        ' A new local file keeps the folder NewLocal unless a server-side change
                        ' was already recorded, in which case the folder becomes ChangedBoth.
                        If Status = Core.Support.FileStatus.InSync Or Status = Core.Support.FileStatus.NewLocal Then
                            Status = Core.Support.FileStatus.NewLocal
                        Else
                            Status = Core.Support.FileStatus.ChangedBoth
                        End If

                        ' The folder status is written at once, so it is correct even if a later
                        ' file throws.
                        newDirNode.SetAttribute("status", Status)
                    Else
                        ' For a known file, the local size, path, type and write time are
                        ' refreshed before its content is compared.
                        newNode.SetAttribute("local_size", aFileInfo.Length)
                        newNode.SetAttribute("path", aFileInfo.FullName.ToLower)
                        newNode.SetAttribute("ftype", Me.GetFileType(aFileInfo.Extension))
                        newNode.SetAttribute("local_lastwrite", aFileInfo.LastWriteTime)

                        'verify the file hasn't changed
                        Dim buffer() As Byte
                        ' The file is hashed in full; the stream is closed by Using even if
                        ' hashing throws.
                        Using aStream As FileStream = aFileInfo.OpenRead
                            buffer = aMD5.ComputeHash(aStream)
                        End Using
                        ' The Base64 hash is compared with the "md5" attribute from the server
                        ' listing; equal hashes mark the file InSync.
                        Dim sSeed As String = Convert.ToBase64String(buffer)
                        ' When hashes differ, the side that changed is chosen by the dates. If
                        ' there is no server date the change is local; if there is no local date
                        ' it is server-side; otherwise the later write time wins.
                        If sSeed <> newNode.GetAttribute("md5") Then
                            ' IsDate on an empty or missing attribute is False, so a file the
                            ' server gave no write time is counted as changed locally.
                            If Not IsDate(newNode.GetAttribute("server_lastwrite")) Then
                                newNode.SetAttribute("status", Core.Support.FileStatus.ChangedLocal)

                                If Status = Core.Support.FileStatus.InSync Or Status = Core.Support.FileStatus.NewLocal Then
                                    Status = Core.Support.FileStatus.NewLocal
                                Else
                                    Status = Core.Support.FileStatus.ChangedBoth
                                End If

                                newDirNode.SetAttribute("status", Status)
                            ElseIf Not IsDate(newNode.GetAttribute("local_lastwrite")) Then
                                newNode.SetAttribute("status", Core.Support.FileStatus.ChangedServer)

                                If Status = Core.Support.FileStatus.InSync Or Status = Core.Support.FileStatus.NewServer Then
                                    Status = Core.Support.FileStatus.NewServer
                                Else
                                    Status = Core.Support.FileStatus.ChangedBoth
                                End If

                                newDirNode.SetAttribute("status", Status)
                            ElseIf DateDiff(DateInterval.Second, CDate(newNode.GetAttribute("local_lastwrite")), CDate(newNode.GetAttribute("server_lastwrite"))) > 0 Then
                                'file changed on serverside
                                newNode.SetAttribute("status", Core.Support.FileStatus.ChangedServer)

                                ' A positive difference means the server copy is newer. For
                                ' example, local 10:00:00 and server 10:00:05 give 5 seconds, so
                                ' the file is ChangedServer and the folder NewServer, or
                                ' ChangedBoth if local changes were already seen.
                                If Status = Core.Support.FileStatus.InSync Or Status = Core.Support.FileStatus.NewServer Then
                                    Status = Core.Support.FileStatus.NewServer
                                Else
                                    Status = Core.Support.FileStatus.ChangedBoth
                                End If

                                newDirNode.SetAttribute("status", Status)
                            Else
                                'file changed on clientside
                                newNode.SetAttribute("status", Core.Support.FileStatus.ChangedLocal)

                                ' Equal or older server times land here. For example, server
                                ' 10:00:00 and local 10:00:05 give -5, so the file counts as
                                ' changed locally.
                                If Status = Core.Support.FileStatus.InSync Or Status = Core.Support.FileStatus.NewLocal Then
                                    Status = Core.Support.FileStatus.NewLocal
                                Else
                                    Status = Core.Support.FileStatus.ChangedBoth
                                End If

                                newDirNode.SetAttribute("status", Status)
                            End If
                        Else
                            ' A matching hash means no transfer is needed, whatever the dates say.
                            newNode.SetAttribute("status", Core.Support.FileStatus.InSync)
                        End If
                    End If
                Next

                ' A folder whose subtree and files changed nothing is marked InSync, replacing any
                ' status the server listing carried.
                If Status = Core.Support.FileStatus.InSync Then newDirNode.SetAttribute("status", Core.Support.FileStatus.InSync)

                Return True
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the file grid with the children of the folder at curPath, using the stored root when
    ''' pathLocal is empty. Returns False if no root is known or an exception occurs.
    ''' </summary>
    Public Function LoadPath(ByVal curPath As String, ByVal pathLocal As String) As Boolean
        Try
            ' Null arguments are treated as empty strings, so an empty curPath lists the root
            ' folder.
            If curPath Is Nothing Then curPath = ""
            If pathLocal Is Nothing Then pathLocal = ""
            ' An empty pathLocal falls back to the localPath written on the root element by
            ' LoadDirectory; with no document loaded there is nothing to list.
            If pathLocal.Length = 0 Then
                If Not Machine.xmlDirectory Is Nothing Then
                    pathLocal = Machine.xmlDirectory.DocumentElement.GetAttribute("localPath")
                Else
                    Machine.Logger.AddEntry("Local path is unknown", EventLogEntryType.Error, "", False)
                    Return False
                End If
            End If
            ' basePath must match the document root before BuildFilesDS turns curPath into an
            ' XPath.
            basePath = pathLocal

            ' An existing set is refilled in place, so the grid is bound only when it shows another
            ' set (or none yet).

            Machine.DirectoryGrid.BeginUpdate()

            ' DirectoryDS is passed ByRef, so a set created on the first call is kept by the
            ' machine for reuse.
            BuildFilesDS(Machine.DirectoryDS, curPath, Machine.xmlDirectory)

            ' The data source is set only when the grid is not already showing DirectoryDS.
            If Machine.DirectoryGrid.DataSource IsNot Machine.DirectoryDS Then
                Machine.DirectoryGrid.DataSource = Machine.DirectoryDS
                Machine.DirectoryGrid.DataBind()

                Machine.DirectoryGrid.EndUpdate()
            End If

            Return True

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
            Return False
        Finally
            ' The Finally block releases the grid update in every outcome, including the early
            ' return paths.
            Machine.DirectoryGrid.EndUpdate()
        End Try

    End Function

    ''' <summary>
    ''' Builds the grid's file table. Every column is a string, so values such as sizes and the
    ''' isdir flag are stored as text.
    ''' </summary>
    Private Function BuildFileStructure() As DataSet
        Dim ds As New DataSet

        Try
            Dim dtFiles As DataTable = ds.Tables.Add("files")
            Dim col As DataColumn = dtFiles.Columns.Add("name", Type.GetType("System.String"))
            dtFiles.Columns.Add("status", Type.GetType("System.String"))
            dtFiles.Columns.Add("fsize", Type.GetType("System.String"))
            dtFiles.Columns.Add("ftype", Type.GetType("System.String"))
            dtFiles.Columns.Add("fdate", Type.GetType("System.String"))
            dtFiles.Columns.Add("isdir", Type.GetType("System.String"))
            dtFiles.Columns.Add("path", Type.GetType("System.String"))

            ' "name" is the primary key, so two children with the same name (for example a folder
            ' and a file) cannot both be listed; the second Rows.Add throws.
            dtFiles.PrimaryKey = New DataColumn() {col}
        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Lists the direct children of the folder at curPath into the "files" table and leaves
    ''' Machine.CurrentNode on that folder. It returns the set even when there is no document or no
    ''' matching folder.
    ''' </summary>
    Private Function BuildFilesDS(ByRef aDS As DataSet, ByVal curPath As String, ByRef xmlDoc As XmlDocument) As DataSet
        Try
            ' A missing set is built; an existing one is emptied, so each call shows only the
            ' current folder.
            If aDS Is Nothing Then
                aDS = BuildFileStructure()
            Else
                aDS.Tables(0).Rows.Clear()
            End If

            ' With no document the table stays empty and the grid shows nothing.
            If xmlDoc Is Nothing Then Return aDS

            'base path
            Dim xpath As String = BuildXPath(curPath.ToLower, basePath, True)
            ' An empty XPath means curPath is the root, so the document element is used.
            If xpath.Length = 0 Then
                Machine.CurrentNode = xmlDoc.DocumentElement
            Else
                Machine.CurrentNode = xmlDoc.SelectSingleNode(xpath)
            End If

            ' A path with no element in the document leaves the table empty.
            If Machine.CurrentNode Is Nothing Then Return aDS

            ' Only direct children are listed, both Directory and File elements.
            For Each curNode As XmlElement In Machine.CurrentNode.ChildNodes
                ' Each row has its own handler, so one bad element, such as a duplicate name, is
                ' published and skipped while the rest are still listed.
                Try
                    Dim newRow As DataRow = aDS.Tables("files").NewRow
                    newRow("name") = curNode.GetAttribute("name")
                    newRow("ftype") = curNode.GetAttribute("ftype")
                    If curNode.Name = "Directory" Then
                        ' Folders are flagged and given size 0; whether they appear at all depends
                        ' on ShowDirectories.
                        newRow("isdir") = True
                        newRow("fsize") = 0

                        ' Continue For skips Rows.Add, so the prepared row is dropped when folders
                        ' are hidden.
                        If Not Machine.ShowDirectories Then Continue For
                    Else
                        newRow("isdir") = False
                        ' The local size is shown when the file has one, otherwise the server
                        ' size; a file with neither has an empty size.
                        If curNode.HasAttribute("local_size") Then
                            newRow("fsize") = curNode.GetAttribute("local_size")
                        ElseIf curNode.HasAttribute("server_size") Then
                            newRow("fsize") = curNode.GetAttribute("server_size")
                        End If
                    End If
                    newRow("path") = curNode.GetAttribute("path")
                    ' Dates follow the same rule: the local write time, else the server write
                    ' time.
                    If curNode.HasAttribute("local_lastwrite") Then
                        newRow("fdate") = curNode.GetAttribute("local_lastwrite")
                    ElseIf curNode.HasAttribute("server_lastwrite") Then
                        newRow("fdate") = curNode.GetAttribute("server_lastwrite")
                    End If
                    newRow("status") = curNode.GetAttribute("status")

                    aDS.Tables("files").Rows.Add(newRow)

                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                End Try
            Next

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try

        Return aDS
    End Function

    ''' <summary>
    ''' Marks an element and its descendants as Deleted and sets their "queue" to 0 for the next
    ''' ScanQueue, deleting local copies from disk where they exist. A null element is only logged.
    ''' </summary>
    Public Sub DeleteTree(ByVal xmlNode As XmlElement)
        Try
            If xmlNode Is Nothing Then
                Machine.Logger.AddEntry("Unknown item to delete", EventLogEntryType.Warning, "", False)

                Exit Sub
            End If

            ' A non-numeric status makes CInt throw, and the handler logs it.
            Select Case CInt(xmlNode.GetAttribute("status"))
                Case Core.Support.FileStatus.Deleted 'already deleted so skip
                ' Items known only on the server, or changed there, have no local copy to remove,
                ' so they are only marked.
                Case Core.Support.FileStatus.NewServer, Core.Support.FileStatus.ChangedServer
                    xmlNode.SetAttribute("status", Core.Support.FileStatus.Deleted)

                    ' A "queue" of "1" is kept; any other value or none becomes 0, which ScanQueue
                    ' picks up on its next run.
                    If Not xmlNode.HasAttribute("queue") OrElse xmlNode.GetAttribute("queue") <> "1" Then
                        xmlNode.SetAttribute("queue", 0)
                    End If
                Case Else
                    ' Nothing is removed from disk unless its path resolves inside the document's
                    ' localPath; if localPath is empty, IsUnderFolder allows any path.
                    If Not IsUnderFolder(xmlNode.GetAttribute("path"), xmlNode.OwnerDocument.DocumentElement.GetAttribute("localPath")) Then
                        Machine.Logger.AddEntry("Item lies outside the local directory", EventLogEntryType.Warning, "", False)

                        Exit Sub
                    End If

                    ' A folder is deleted recursively from disk first, then each child is visited
                    ' only to update its XML marks, because its files are already gone.
                    If xmlNode.Name = "Directory" Then
                        Dim aDirInfo As New DirectoryInfo(xmlNode.GetAttribute("path"))
                        ' Exists is checked first, so a folder already missing locally is only
                        ' marked.
                        If aDirInfo.Exists Then aDirInfo.Delete(True)

                        xmlNode.SetAttribute("status", Core.Support.FileStatus.Deleted)
                        If Not xmlNode.HasAttribute("queue") OrElse xmlNode.GetAttribute("queue") <> "1" Then
                            xmlNode.SetAttribute("queue", 0)
                        End If

                        'files/directories
                        If xmlNode.HasChildNodes Then
                            ' Children are handled recursively, so each one's status is checked
                            ' and a server-only child is marked without a disk call.
                            For Each child As XmlElement In xmlNode.ChildNodes
                                DeleteTree(child)
                            Next
                        End If

                    Else
                        ' For a file, the local copy is removed if present, then the element is
                        ' marked.
                        Dim aFileInfo As New FileInfo(xmlNode.GetAttribute("path"))
                        If aFileInfo.Exists Then aFileInfo.Delete()

                        xmlNode.SetAttribute("status", Core.Support.FileStatus.Deleted)
                        If Not xmlNode.HasAttribute("queue") OrElse xmlNode.GetAttribute("queue") <> "1" Then
                            xmlNode.SetAttribute("queue", 0)
                        End If
                    End If
            End Select

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks an element and all its descendants with "queue" 0, keeping any "1", so the next
    ''' ScanQueue adds them to the transfer queue. A null element is only logged.
    ''' </summary>
    Public Sub QueueTree(ByVal xmlNode As XmlElement)
        Try
            If xmlNode Is Nothing Then
                Machine.Logger.AddEntry("Unknown item to queue", EventLogEntryType.Warning, "", False)

                Exit Sub
            End If


            'files/directories...
            If xmlNode.Name = "Directory" Then
                ' Folders are marked themselves and then their children, to any depth.
                If Not xmlNode.HasAttribute("queue") OrElse xmlNode.GetAttribute("queue") <> "1" Then
                    xmlNode.SetAttribute("queue", 0)
                End If

                ' Each child is queued recursively, files and folders alike.
                If xmlNode.HasChildNodes Then
                    For Each child As XmlElement In xmlNode.ChildNodes
                        QueueTree(child)
                    Next
                End If
            Else
                If Not xmlNode.HasAttribute("queue") OrElse xmlNode.GetAttribute("queue") <> "1" Then
                    xmlNode.SetAttribute("queue", 0)
                End If
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the transfer queue table; "progress" and "order" are integers and the rest are text.
    ''' </summary>
    Private Function BuildQueueStructure() As DataSet
        Dim ds As New DataSet

        Try
            Dim dtQueue As DataTable = ds.Tables.Add("queue")
            Dim col As DataColumn = dtQueue.Columns.Add("localpath", Type.GetType("System.String"))
            dtQueue.Columns.Add("name", Type.GetType("System.String"))
            dtQueue.Columns.Add("status", Type.GetType("System.String"))
            dtQueue.Columns.Add("progress", Type.GetType("System.Int32"))
            dtQueue.Columns.Add("serverpath", Type.GetType("System.String"))
            dtQueue.Columns.Add("direction", Type.GetType("System.String"))
            dtQueue.Columns.Add("order", Type.GetType("System.Int32"))
            dtQueue.Columns.Add("time", Type.GetType("System.String"))
            dtQueue.Columns.Add("config", Type.GetType("System.String"))
            dtQueue.Columns.Add("key", Type.GetType("System.String"))
            dtQueue.Columns.Add("error", Type.GetType("System.String"))
            dtQueue.Columns.Add("operation", Type.GetType("System.Int32"))
            dtQueue.Columns.Add("xpath", Type.GetType("System.String"))

            ' Rows are keyed on "localpath", so each local item can be queued only once.
            dtQueue.PrimaryKey = New DataColumn() {col}
        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Adds one row to the queue unless its local path is already queued. Operation values follow
    ''' the list below, and the direction column is set from them. Transfers whose local path
    ''' resolves outside rootPath are refused and logged.
    ''' </summary>
    Public Function AddToQueue(ByVal name As String, ByVal serverpath As String, ByVal localpath As String, ByVal Operation As Integer, _
                                ByVal config As String, ByVal key As String, _
                                ByVal rootPath As String, ByVal xpath As String) As Boolean

        'operation
        '   -4 = rename server (rename in server, download as new)
        '   -3 = rename client (rename in client, upload as new)
        '   -2 = rmdir on server
        '   -1 = rm on server
        '    0 = download
        '    1 = upload
        Try
            ' The queue set is created on first use.
            If Machine.QueueDS Is Nothing Then Machine.QueueDS = BuildQueueStructure()

            'see if it already exists in the table and if in the process of being transfered
            Dim aDV As New DataView(Machine.QueueDS.Tables(0))
            ' Quotes are doubled so a path such as "it's\a.txt" still forms a valid filter
            ' expression.
            aDV.RowFilter = "localpath='" & localpath.Replace("'", "''") & "'"
            ' An existing row for this local path is left as is, whatever its status, so repeated
            ' scans do not duplicate items.
            If aDV.Count = 0 Then
                Dim rowQueue As DataRow = Machine.QueueDS.Tables("queue").NewRow

                rowQueue("name") = name
                ' The server path is normalised to single backslashes. For example "docs//a.txt"
                ' becomes "docs\a.txt".
                rowQueue("serverpath") = serverpath.Replace("/", "\").Replace("\\", "\")
                rowQueue("config") = config
                rowQueue("time") = "pending"
                rowQueue("order") = 0 'not sure if needed..
                rowQueue("key") = key
                ' xpath is stored with forward slashes, ready for SelectSingleNode in clearQueue
                ' and processQueue.
                rowQueue("xpath") = xpath.Replace("\", "/")

                rowQueue("operation") = Operation
                rowQueue("status") = 0

                ' An empty local path is built from the root and the server path's folder. For
                ' example rootPath "c:\sync", serverpath "docs\a.txt" and name "a.txt" give
                ' "c:\sync\docs\a.txt".
                If localpath.Length = 0 Then
                    rowQueue("localpath") = (rootPath & "\" & Path.GetDirectoryName(serverpath) & "\" & name).Replace("\\", "\")
                Else
                    rowQueue("localpath") = localpath
                End If

                ' The direction text is for display; the transfer itself uses the "operation"
                ' column.
                Select Case Operation
                    Case -4, -3
                        rowQueue("direction") = "Rename"
                    Case -2, -1
                        rowQueue("direction") = "Removal"
                    Case 0
                        rowQueue("direction") = "Download"
                    Case Else 'should be 1, but could be unknown
                        rowQueue("direction") = "Upload"
                End Select

                ' Only downloads and uploads (0 and above) are checked against the root; removals
                ' and renames are queued without the check.
                If Operation >= 0 AndAlso Not IsUnderFolder(CStr(rowQueue("localpath")), rootPath) Then
                    Machine.Logger.AddEntry("Item lies outside the local directory: " & name, EventLogEntryType.Warning, "", False)
                    Return False
                End If

                ' The new row starts with status 0 and time "pending", so processQueue picks it
                ' up.
                Machine.QueueDS.Tables("queue").Rows.Add(rowQueue)
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds queue rows for everything waiting under curPath and shows the queue set in
    ''' DirectoryGrid, binding it when the grid shows another set. Leaves Machine.CurrentNode on
    ''' the folder scanned.
    ''' </summary>
    Public Function BuildQueueDS(ByVal curPath As String, ByRef xmlDoc As XmlDocument, Optional ByVal Force As Boolean = False) As DataSet
        'assume if AutoClear then user wants to be notified when a transfer begins
        If Machine.QueueDS Is Nothing Then Machine.QueueDS = BuildQueueStructure()

        ' All steps are guarded, and Finally releases the grid update whichever path is taken.
        Try
            If xmlDoc Is Nothing Then
                Return Machine.QueueDS
            End If

            ' The folder is found the same way as in BuildFilesDS, so an empty XPath means the
            ' root.
            Dim xpath As String = BuildXPath(curPath.ToLower, basePath, True)
            If xpath.Length = 0 Then
                Machine.CurrentNode = xmlDoc.DocumentElement
            Else
                Machine.CurrentNode = xmlDoc.SelectSingleNode(xpath)
            End If

            ' A path that matches no element adds nothing to the queue, but the grid is still
            ' switched to the queue set.
            If Not Machine.CurrentNode Is Nothing Then
                ScanQueue(Machine.CurrentNode, Force)
            End If

            Machine.SendDisable()

            ' The grid is rebound only when it shows another set, so rows added to a bound QueueDS
            ' appear without rebinding.
            If Machine.DirectoryGrid.DataSource IsNot Machine.QueueDS Then
                Machine.DirectoryGrid.BeginUpdate()

                Machine.DirectoryGrid.DataSource = Machine.QueueDS
                Machine.DirectoryGrid.DataBind()

                Machine.DirectoryGrid.EndUpdate()
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            Machine.DirectoryGrid.EndUpdate()
        End Try

        Return Machine.QueueDS
    End Function

    ''' <summary>
    ''' Walks the subtree, adding queue rows for elements marked with a "queue" other than "1" (the
    ''' marks left by QueueTree and DeleteTree), and marks each handled element with "1". Force
    ''' queues everything below a handled folder, marked or not. The element's status selects the
    ''' operation: "-1" gives a server removal, "1" or "3" a download, "-2" a server rename, and any
    ''' other status an upload.
    ''' </summary>
    Public Sub ScanQueue(ByVal xmlNode As XmlElement, Optional ByVal Force As Boolean = False)
        Try
            'files/directories and clearQueue() determines the bits that should be turned off...

            If xmlNode.Name = "Directory" Then
                'skip if already scanned, the children are still scanned
                If (xmlNode.HasAttribute("queue") AndAlso xmlNode.GetAttribute("queue") <> "1") OrElse Force Then
                    ' "1" marks the folder as handled, so a later scan without Force does not
                    ' queue it again.
                    xmlNode.SetAttribute("queue", 1)

                    ' Only a folder with status "-1" becomes a queue row itself (operation -2);
                    ' otherwise only its contents are queued.
                    Select Case xmlNode.GetAttribute("status")
                        Case "-1"
                            AddToQueue(xmlNode.GetAttribute("name"), _
                                        BuildPath(xmlNode), _
                                        xmlNode.GetAttribute("path"), _
                                        -2, _
                                        xmlNode.OwnerDocument.DocumentElement.GetAttribute("config"), _
                                        xmlNode.OwnerDocument.DocumentElement.GetAttribute("key"), _
                                        xmlNode.OwnerDocument.DocumentElement.GetAttribute("localPath"), _
                                        BuildXPath(xmlNode))
                    End Select

                    'all files/directories
                    Force = True
                End If

                ' Children are always visited, even under a folder already handled, so marked
                ' files deeper down are still found.
                If xmlNode.HasChildNodes Then
                    For Each child As XmlElement In xmlNode.ChildNodes
                        ScanQueue(child, Force)
                    Next
                End If
            Else
                'skip if already scanned
                If xmlNode.HasAttribute("queue") AndAlso xmlNode.GetAttribute("queue") <> "1" Then
                ElseIf Not Force Then
                    ' A file with no "queue" mark, or already marked "1", is skipped unless Force
                    ' is set.
                    Exit Sub
                End If
                ' The file is marked before AddToQueue, so a refused or duplicate add still counts
                ' as handled.
                xmlNode.SetAttribute("queue", 1)

                ' AddToQueue receives the relative BuildPath as the server path and the root's
                ' config, key and localPath.
                Select Case xmlNode.GetAttribute("status")
                    Case "1", "3"
                        AddToQueue(xmlNode.GetAttribute("name"), _
                                    BuildPath(xmlNode), _
                                    xmlNode.GetAttribute("path"), _
                                    0, _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("config"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("key"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("localPath"), _
                                    BuildXPath(xmlNode))
                    Case "-1"
                        AddToQueue(xmlNode.GetAttribute("name"), _
                                    BuildPath(xmlNode), _
                                    xmlNode.GetAttribute("path"), _
                                    -1, _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("config"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("key"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("localPath"), _
                                    BuildXPath(xmlNode))
                    ' Status "-2" queues operation -4, the server rename.
                    Case "-2" 'in theory should not happen
                        AddToQueue(xmlNode.GetAttribute("name"), _
                                    BuildPath(xmlNode), _
                                    xmlNode.GetAttribute("path"), _
                                    -4, _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("config"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("key"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("localPath"), _
                                    BuildXPath(xmlNode))
                    ' Every other status, including an empty one, queues an upload (operation 1).
                    Case Else
                        AddToQueue(xmlNode.GetAttribute("name"), _
                                    BuildPath(xmlNode), _
                                    xmlNode.GetAttribute("path"), _
                                    1, _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("config"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("key"), _
                                    xmlNode.OwnerDocument.DocumentElement.GetAttribute("localPath"), _
                                    BuildXPath(xmlNode))
                End Select
            End If

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets queue rows back to pending (status 0, progress 0) so processQueue runs them again. With
    ''' onlyErrors, only failed rows (status 3) are reset. Returns False on an exception; if QueueDS
    ''' was never built, the exception is caught and logged.
    ''' </summary>
    Public Function resetQueue(ByVal onlyErrors As Boolean) As Boolean
        Try
            Dim aDV As New DataView(Machine.QueueDS.Tables(0))
            ' Rows are visited in "order" sequence.
            aDV.Sort = "order"
            If onlyErrors Then aDV.RowFilter = "status=3"

            ' Edits go through the row views; a change that makes a row leave the filtered view is
            ' normal here.
            For Each aDRV As DataRowView In aDV
                aDRV("status") = 0
                aDRV("progress") = 0
                aDRV("time") = "pending"
            Next

            Return True

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes queue rows and drops their "queue" attributes from the document so those items can
    ''' be queued again. Without allItems, only finished rows (status above 1, that is done or
    ''' failed) go.
    ''' </summary>
    Public Function clearQueue(ByVal allItems As Boolean) As Boolean
        Try
            Dim aDV As New DataView(Machine.QueueDS.Tables(0))
            aDV.Sort = "order"
            If Not allItems Then aDV.RowFilter = "status>1"

            ' Rows are removed while the view is live, so the loop runs backwards; counting up
            ' would skip rows as the view shrinks.
            For pos As Integer = aDV.Count - 1 To 0 Step -1
                Dim aDRV As DataRowView = aDV.Item(pos)

                ' A row without an XPath has no document element to unmark, but is still removed.
                If CStr(aDRV("xpath")).Length > 0 Then
                    Try
                        ' XPath lookups go through a per-row handler, so a bad expression is
                        ' logged and the row is still removed.
                        Machine.CurrentNode = Machine.xmlDirectory.SelectSingleNode(CStr(aDRV("xpath")).Replace("\", "/"))
                        If Not Machine.CurrentNode Is Nothing Then
                            Machine.CurrentNode.RemoveAttribute("queue")
                            Machine.CurrentNode = Nothing
                        End If

                    Catch ex As Exception
                        Machine.Logger.AddEntry(ex)
                    End Try
                End If

                ' The row is removed from the table directly, which also drops it from aDV.
                Machine.QueueDS.Tables(0).Rows.Remove(aDRV.Row)
            Next

            Return True

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs pending queue rows one at a time, in "order" sequence, until none remain, a pause is
    ''' requested, or a login fails. Each row moves from 0 to 1 while it runs, then to 2 on success
    ''' or 3 on failure, with the reason in "error". The FTP session is reused while the server and
    ''' credentials stay the same, and is closed when the loop ends.
    ''' </summary>
    Public Function processQueue() As Boolean
        Try
            'aDR = row used for processing queue
            Do
                ' A pause is checked before each row and again after it, so a running transfer is
                ' never cut off here.
                If Machine.PauseTransfer Then Exit Do

                ' The view is rebuilt on every pass so rows added, reset or removed during the run
                ' are seen.
                Dim aDV As New DataView(Machine.QueueDS.Tables(0))
                aDV.Sort = "order"
                aDV.RowFilter = "status=0"

                Dim moreThanOne As Boolean = False
                If aDV.Count = 0 Then Exit Do
                If aDV.Count > 1 Then moreThanOne = True

                ' The first pending row becomes the shared current row that the Progress handler
                ' updates.
                aDR = aDV.Item(0).Row

                Try
                    ' Status 1 takes the row out of the "status=0" filter, so it cannot be picked
                    ' again even if it fails.
                    aDR("status") = 1
                    ' Settings are read per directory using the row's config and key. With none,
                    ' the row fails and the loop goes on to the next row.
                    Dim aSettings As Core.Support.KeyedList = Machine.Hub.Settings.GetSettings("Preferences/Directory/" & aDR("config") & "/" & aDR("key"), Core.Support.ConfigFileTypes.UserPreferences)
                    If aSettings Is Nothing Then
                        Machine.Logger.AddEntry("Error reading login information.  Unable to transfer queue.", EventLogEntryType.Error, "", False)
                        aDR("error") = "Login failed for ftp - override 'admin' info was used"
                        aDR("status") = 3
                        aDR("time") = "error"

                        GoTo TheEnd
                    End If

                    ' The per-directory Override flag only changes which login-failure message is
                    ' written.
                    Dim overrideLogin As Boolean = CBool(aSettings("Override"))
                    Dim aServer As String = CStr(aSettings("FTPServer"))
                    Dim aUserName As String = CStr(aSettings("Username"))
                    Dim aPassword As String = CStr(aSettings("Password"))
                    Dim initDir As String = CStr(aSettings("InitDir"))
                    ' Blank server, folder, user name or password values are filled from the
                    ' shared admin settings when those exist; values set for the directory always
                    ' take priority.
                    aSettings = Machine.Hub.Settings.GetSettings("Preferences/Directory/admin/admin", Core.Support.ConfigFileTypes.UserPreferences)
                    If Not aSettings Is Nothing Then
                        If aServer.Length = 0 Then aServer = CStr(aSettings("FTPServer"))
                        If initDir.Length = 0 Then initDir = CStr(aSettings("InitDir"))
                        If aUserName.Length = 0 Then aUserName = CStr(aSettings("Username"))
                        If aPassword.Length = 0 Then aPassword = CStr(aSettings("Password"))
                    End If

                    ' A new login is made only when the client is not logged in or IsSameLogin
                    ' reports a different server or credentials.
                    If Not (aFTP.IsLoggedIn AndAlso aFTP.IsSameLogin(aServer, aUserName, aPassword)) Then
                        If Not aFTP.Login(aServer, aUserName, aPassword) Then
                            If overrideLogin Then
                                Machine.Logger.AddEntry("Login failed for ftp", EventLogEntryType.Error, "", False)
                                aDR("error") = "Login failed for ftp"
                                aDR("time") = "error"
                            Else
                                Machine.Logger.AddEntry("Login failed for ftp - override 'admin' info was used", EventLogEntryType.Error, "", False)
                                aDR("error") = "Login failed for ftp - override 'admin' info was used"
                            End If

                            aDR("status") = 3
                            aDR("time") = "error"

                            ' A failed login ends the whole loop. This row stays failed, is not
                            ' removed by AutoClear and does not update the document, and later
                            ' pending rows are left waiting.
                            Exit Do
                        End If
                    End If

                    ' The case-insensitive comparison avoids a folder change when the session is
                    ' already in the initial folder; an empty InitDir keeps the current remote
                    ' folder.
                    If aFTP.RemotePath.ToLower <> initDir.ToLower Then
                        If initDir.Length > 0 Then
                            If Not aFTP.ChangeDir(initDir) Then
                                Machine.Logger.AddEntry("Directory failed to change on server", EventLogEntryType.Error, "", False)
                                aDR("error") = "Directory failed to change on server"
                                aDR("status") = 3
                                aDR("time") = "error"

                                GoTo TheEnd
                            End If
                        End If
                    End If

                    ' The clock starts after login and any folder change, so elapsed time covers
                    ' only the operation.
                    startTime = Now

                    ' Operations -4, -2, -1 and 1 have their own branches; every other value,
                    ' including 0, runs the download branch.
                    Select Case aDR("operation")
                        ' The rename passes the server path and the local path to RenameFile;
                        ' success and failure are reported like the removals.
                        Case -4 'rename file server (last.xml to last.xml.bak)
                            If aFTP.RenameFile(aDR("serverpath"), aDR("localpath"), True) Then
                                Machine.SendFileTransfer(aDR("serverpath"), aDR("serverpath"), -1)

                                aDR("status") = 2
                                Machine.SendFileCompleted(aDR("localpath"), Path.GetFileName(aDR("localpath")))
                            Else
                                Machine.Logger.AddEntry("Directory failed to delete on server", EventLogEntryType.Error, "", False)
                                aDR("error") = "Directory failed to delete on server"
                                aDR("status") = 3
                                aDR("time") = "error"
                            End If
                        ' Folder removal on the server uses the stored server path; success sends
                        ' a final -1 progress and a completed notice.
                        Case -2
                            If aFTP.RemoveDir(aDR("serverpath")) Then
                                Machine.SendFileTransfer(aDR("serverpath"), aDR("serverpath"), -1)

                                aDR("status") = 2
                                Machine.SendFileCompleted(aDR("localpath"), Path.GetFileName(aDR("localpath")))
                            Else
                                Machine.Logger.AddEntry("Directory failed to delete on server", EventLogEntryType.Error, "", False)
                                aDR("error") = "Directory failed to delete on server"
                                aDR("status") = 3
                                aDR("time") = "error"
                            End If
                        Case -1 'kill file server
                            If aFTP.DeleteFile(aDR("serverpath")) Then
                                Machine.SendFileTransfer(aDR("serverpath"), aDR("serverpath"), -1)

                                aDR("status") = 2
                                Machine.SendFileCompleted(aDR("localpath"), Path.GetFileName(aDR("localpath")))
                            Else
                                Machine.Logger.AddEntry("File failed to delete on server", EventLogEntryType.Error, "", False)
                                aDR("error") = "File failed to delete on server"
                                aDR("status") = 3
                                aDR("time") = "error"
                            End If
                        Case 1 'upload file
                            ' The local path is copied for the Progress handler before Upload
                            ' starts raising events.
                            currentLocalPath = CStr(aDR("localpath"))
                            If aFTP.Upload(aDR("localpath")) Then
                                Machine.SendFileTransfer(currentLocalPath, Path.GetFileName(currentLocalPath), -1)

                                aDR("status") = 2
                                Machine.SendFileCompleted(aDR("localpath"), Path.GetFileName(aDR("localpath")))
                            Else
                                Machine.Logger.AddEntry("File failed to upload to server", EventLogEntryType.Error, "", False)
                                aDR("error") = "File failed to upload to server"
                                aDR("status") = 3
                                aDR("time") = "error"
                            End If
                        ' The local folder chain is created before downloading so the file has
                        ' somewhere to land.
                        Case Else 'download file

                            'check to see if the matching path exists locally...
                            Core.Support.Utilities.BuildDirectory(aDR("localpath"))

                            ' "starting" shows in the time column until the first Progress event
                            ' replaces it with elapsed time.
                            currentLocalPath = CStr(aDR("localpath"))
                            aDR("time") = "starting"
                            ' Success reports progress -1 and completion with the file name;
                            ' failure marks the row failed.
                            If aFTP.Download(aDR("serverpath"), aDR("localpath")) Then
                                Machine.SendFileTransfer(currentLocalPath, Path.GetFileName(currentLocalPath), -1)

                                aDR("status") = 2
                                Machine.SendFileCompleted(aDR("localpath"), Path.GetFileName(aDR("localpath")))
                            Else
                                Machine.Logger.AddEntry("File failed to download to server", EventLogEntryType.Error, "", False)
                                aDR("error") = "File failed to download to local"
                                aDR("status") = 3
                                aDR("time") = "error"
                            End If
                    End Select
' Early failures jump here with GoTo, skipping the operation but still running the document update
' and AutoClear steps after the Try.
TheEnd:
                Catch ex As Exception
                    ' An unexpected exception fails the row with its message, but leaves "time" as
                    ' it was.
                    Machine.Logger.AddEntry(ex.Message, EventLogEntryType.Error, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException), False)

                    aDR("error") = ex.Message
                    aDR("status") = 3
                End Try

                'update the row status on the server side and auto clear/uncheck if selected..
                If CStr(aDR("xpath")).Length > 0 Then
                    ' After every attempt except a failed login, the document element is updated:
                    ' success makes it InSync, and "queue" then holds the final row status or is
                    ' removed under AutoClear.
                    Machine.CurrentNode = Machine.xmlDirectory.SelectSingleNode(aDR("xpath"))
                    If Not Machine.CurrentNode Is Nothing Then
                        ' Only success (status 2) changes the element's status; failures keep the
                        ' old status for a retry.
                        If aDR("status") = 2 Then Machine.CurrentNode.SetAttribute("status", Core.Support.FileStatus.InSync)

                        ' With AutoClear, the element loses its mark so it can be queued again.
                        ' Otherwise the mark becomes 2 or 3, which ScanQueue treats as not yet
                        ' handled.
                        If Machine.AutoClear Then
                            Machine.CurrentNode.RemoveAttribute("queue")
                        Else
                            Machine.CurrentNode.SetAttribute("queue", aDR("status"))
                        End If
                    End If
                End If

                'remove row
                If Machine.AutoClear Then Machine.QueueDS.Tables(0).Rows.Remove(aDR)

                ' The pause is checked again after each row so a request made during a transfer
                ' stops the loop before the next row starts.
                If Machine.PauseTransfer Then Exit Do
            Loop

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        Finally
            ' The session is closed on every exit from the loop, so the next processQueue call
            ' logs in again.
            If aFTP.IsLoggedIn Then aFTP.Close()
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Turns FTP progress into a 0–100 figure for the current row and for the machine's transfer
    ''' notice. For example, 512 of 2048 bytes gives 25, and a count above the total is capped at
    ''' 100.
    ''' </summary>
    Private Sub aFTP_Progress(ByVal Operation As beldaVan.FTP.FtpClient.FileDirection, ByVal Current As Double, ByVal Total As Double, ByVal fileName As String, ByRef CancelOperation As Boolean) Handles aFTP.Progress
        'file, # complete, total
        Try
            ' aDR is checked because progress can arrive when no row is set; the notice below is
            ' still sent.
            If Not aDR Is Nothing Then
                ' A zero or negative count shows 0 instead of dividing.
                If Current <= 0 Then
                    aDR("progress") = 0
                Else
                    ' The rounded percentage is capped, so a count past the total never shows more
                    ' than 100.
                    If CInt(Current * 100 / Total) >= 100 Then
                        aDR("progress") = 100
                    Else
                        aDR("progress") = CInt(Current * 100 / Total)
                    End If
                End If

                ' Elapsed time since startTime is written as a TimeSpan string, replacing
                ' "starting" or "pending".
                aDR("time") = Now.Subtract(startTime).ToString
            End If

            ' The notice uses Min for the same cap as the row, and 0 when nothing has been
            ' transferred.
            Dim percent As Integer = 0
            If Current > 0 Then percent = CInt(Min(100, Current * 100 / Total))
            Machine.SendFileTransfer(currentLocalPath, fileName, percent)

        Catch ex As Exception
            Machine.Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' FTP errors raised as events are only logged here; the transfer result still comes from the
    ''' call that raised them.
    ''' </summary>
    Private Sub aFTP_ErrorMessage(ByVal sender As Object, ByVal ex As System.Exception) Handles aFTP.ErrorMessage
        Machine.Logger.AddEntry(ex)
    End Sub

    ''' <summary>
    ''' Quotes a value as an XPath 1.0 string literal. It uses single quotes when the value has
    ''' none, double quotes when it has no double quote, and otherwise concat() with apostrophes
    ''' supplied as separate double-quoted parts.
    ''' </summary>
    Friend Shared Function XPathLiteral(ByVal value As String) As String
        ' Null is treated as empty, giving the literal ''.
        If value Is Nothing Then value = ""
        ' For "a.txt" the result is 'a.txt'.
        If value.IndexOf("'") < 0 Then Return "'" & value & "'"
        If value.IndexOf("""") < 0 Then Return """" & value & """"
        ' For a'b"c, each apostrophe is split out, giving concat('a',"'",'b"c').
        Return "concat('" & value.Replace("'", "',""'"",'") & "')"
    End Function

    ''' <summary>
    ''' True when candidate resolves to folder itself or to something inside it, ignoring case and
    ''' trailing separators. A separator is required after the folder, so "c:\data\x" is inside
    ''' "c:\data" but "c:\database\x" is not.
    ''' </summary>
    Private Function IsUnderFolder(ByVal candidate As String, ByVal folder As String) As Boolean
        ' An empty or null folder sets no boundary, so every candidate passes.
        If String.IsNullOrEmpty(folder) Then Return True
        ' GetFullPath resolves "..", "." and relative paths against the current directory before
        ' comparing, so "c:\data\..\other" counts as "c:\other".
        Dim fullFolder As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim fullCandidate As String = Path.GetFullPath(candidate).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        ' The comparison is ordinal and ignores case, in line with the case-insensitive paths used
        ' throughout this class.
        Return String.Equals(fullCandidate, fullFolder, StringComparison.OrdinalIgnoreCase) OrElse _
               fullCandidate.StartsWith(fullFolder & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
End Namespace
