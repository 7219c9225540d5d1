' Packages a configuration for distribution: PackLibrary validates its license when constructed
' and uses the licensed user as author. CreateConfiguration reads one configuration record,
' computes the next version numbers from the change flags set during scanning, and builds
' config.xml in _InstallDirectory from twelve section builders. ZipContents then packs a list of
' files into the _QuickPack archive using paths relative to _InstallDirectory. Analysize only
' forwards to ReadConfiguration. Progress and errors are reported through the inherited
' SendProgress and SendMsgError events.
Imports beldaVan.NordeFen.Pack
Imports System.Xml
Imports System.ComponentModel
Imports Xheo.Licensing
Imports PriteLix.Support.DBConvertNulls
Imports System.IO
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports Xceed.Compression


Namespace Pack

<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class PackLibrary
  Inherits BaseClass

#Region "Declarations"

  ''' <summary>
  ''' Filled by LicenseManager.IsValid in the constructor and released in Dispose.
  ''' </summary>
  Private _license As License = Nothing

#End Region

#Region "License Agreement Functionality"

  ' Gets the license information for the class.
  Public ReadOnly Property LicenseInfo() As ExtendedLicense
    Get
      Return _license
    End Get
  End Property

  ' The class constructor derives the necessary LicenseContext and,
  ' from that, accesses the required LicenseInfo.
  Public Sub New()
    MyBase.New()
    Try
      ' A failed license check throws into the local Catch, which only publishes it, so the object
      ' is still created with Author left unset.
      If Not (LicenseManager.IsValid(GetType(beldaVan.NordeFen.Pack.PackLibrary), Me, _license)) Then
        Throw New Exception("License error")
      Else
        Author = LicenseInfo.AbsoluteUser
      End If
    Catch ex As Exception
      ExceptionManager.Publish(ex)
    End Try
  End Sub

  ' Dispose of the resources associated with the license.
  Protected Overloads Sub Dispose(ByVal disposing As Boolean)
    ' The license is disposed only on an explicit dispose, not during finalisation.
    If disposing Then
      If Not (_license Is Nothing) Then
        _license.Dispose()
        _license = Nothing
      End If
    End If
  End Sub

#End Region

#Region "Methods"
#Region "Public"
  ''' <summary>
  ''' Rebuilds the package file _QuickPack from scratch, storing each file under its folder relative
  ''' to _InstallDirectory. Returns False when the archive cannot be created or a file fails to go
  ''' in; the loop stops at that file, and the files added so far are still committed.
  ''' </summary>
  Public Function ZipContents(ByVal arrFiles() As String) As Boolean
    Dim iCount As Integer
    Dim zipTarget As ZippedFolder
    Dim sFile As String
    Dim ziDiskFile As DiskFile
    Dim zaArchiveFile As Xceed.Zip.ZipArchive

    ' A missing password becomes an empty string before it is given to the archive as its default
    ' encryption password.
    If _Password Is Nothing Then _Password = ""

    Try
      ziDiskFile = New DiskFile(_QuickPack)

      ' Any previous package is deleted first so the archive holds only this call's files.
      If ziDiskFile.Exists Then ziDiskFile.Delete()
      ziDiskFile.Create()

      zaArchiveFile = New Xceed.Zip.ZipArchive(ziDiskFile)

    Catch ex As Exception
      ExceptionManager.Publish(ex)
      SendMsgError(Me, New QuickPackEventArgs(ex))
      Return False
    End Try

    SendProgress(0, "Packing files...", 1, False)

    Try
      ' BeginUpdate batches every copy into one archive update, written when EndUpdate runs in the
      ' Finally block.
      zaArchiveFile.BeginUpdate()
      zaArchiveFile.DefaultEncryptionPassword = _Password
      zaArchiveFile.DefaultCompressionLevel = Xceed.Compression.CompressionLevel.Highest
      zaArchiveFile.DefaultCompressionMethod = Xceed.Compression.CompressionMethod.Deflated64
      Try

        For Each sFile In arrFiles
          iCount += 1
          Dim ziFile As New Xceed.FileSystem.DiskFile(sFile)
          Dim InstallDir As String = System.IO.Path.GetDirectoryName(sFile)

          ' For _InstallDirectory C:\App and file C:\App\bin\a.dll the folder C:\App\bin becomes
          ' \bin; a file directly in C:\App has an equal-length folder and goes to the root \.
          If InstallDir.Length > _InstallDirectory.Length Then
            InstallDir = InstallDir.Substring(_InstallDirectory.Length, InstallDir.Length - _InstallDirectory.Length)
          Else
            InstallDir = "\"
          End If

          If InstallDir = String.Empty Then InstallDir = "\"
          System.Diagnostics.Debug.WriteLine("File attribute: " & CType(ziFile.Attributes, [Enum]).ToString)

          ' The source file's attributes are set to Normal before it is copied.
          ziFile.Attributes = IO.FileAttributes.Normal

          ' GetFolder resolves the relative path inside the archive, and False on CopyTo means an
          ' item of the same name there is not replaced.
          zipTarget = CType(zaArchiveFile.GetFolder(InstallDir), Xceed.Zip.ZippedFolder)
          ziFile.CopyTo(zipTarget, False)

          ' Progress counts files done against arrFiles.Length.
          SendProgress(iCount, "Packing files...", arrFiles.Length, False)
        Next

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        SendMsgError(Me, New QuickPackEventArgs(ex))
        Return False
      Finally
        SendProgress(0, "Cleaning up workspace...", 1, False)
        zaArchiveFile.EndUpdate()
      End Try


      Return True

    Catch ex As Exception
      ExceptionManager.Publish(ex)
      SendMsgError(Me, New QuickPackEventArgs(ex))

      ' The outer handler returns nothing explicit, so the function returns False after reporting.
      Err.Clear()

    Finally
      zaArchiveFile = Nothing
      ziDiskFile = Nothing
      zipTarget = Nothing
      zaArchiveFile = Nothing

    End Try

  End Function

  ''' <summary>
  ''' The result is exactly ReadConfiguration's result; -1 asks it to use the current configuration
  ''' ID.
  ''' </summary>
  Public Function Analysize(Optional ByVal aConfigID As Integer = -1) As Boolean
    If Not ReadConfiguration(aConfigID) Then
      Return False
    Else
      Return True
    End If

  End Function

  Public Function CreateConfiguration(Optional ByVal aConfigID As Integer = -1) As Boolean

    ' Starts True and drops to False when any section builder fails; the value is returned, so
    ' True means every section was built and saved.
    Dim dbFail As Boolean = True
    Dim rdConfig As System.Data.SqlClient.SqlDataReader
    Dim cMajor As Integer = 0 'New Major Revision

    Dim cMinor As Integer = 0 'New Minor Revision
    Dim cRevision As Integer = 0 'New Revision Number

    ' A new document each call discards any configuration built earlier.
    _xmlDoc = New XmlDocument
    Try
      Dim GuidLocal As String

      If aConfigID > 0 Then _ConfigID = aConfigID

      SetConnection() 'This procedure starts the configs

      ' When no configuration row is found, the reader is closed and the function returns False
      ' without writing a file.
      rdConfig = objConfig.GetSingleConfig(_ConfigID)

      If rdConfig.Read Then
        ndeConfigs = _xmlDoc.CreateElement("Configurations")
        ndeConfig = _xmlDoc.CreateElement("Configuration") 'Add Config attributes
        ndeConfigs.AppendChild(ndeConfig)
        ndeConfig.SetAttribute("name", CStr(rdConfig("Name")))
        ndeConfig.SetAttribute("author", LicenseInfo.AbsoluteUser)
        ndeConfig.SetAttribute("title", CStr(rdConfig("Title")))
        ndeConfig.SetAttribute("description", CStr(rdConfig("Description")))
        cMajor = CType(rdConfig("cMajor"), Integer)
        cMinor = CType(rdConfig("cMinor"), Integer)

        ' A major change wins over a minor one, e.g. stored 2.3 with both flags set gives 3.3,
        ' only ChangeMinor gives 2.4, neither gives 2.3.
        If ChangeMajor Then
          ChangeMinor = False
          cMajor = cMajor + 1
        End If

        If ChangeMinor Then cMinor = cMinor + 1

        'This section deals with the revision number and is controlled by the tables within the database FIRST
        'the assembly sets the version number, then checks to see if the individual components have changed,
        'if they have, make a registry entry.  This controls the size of the configuration file. ie: major/minor
        'revisions, this functionality does not need to be called each time
        cRevision = CType(rdConfig("cRev") + 1, Integer)

        ndeConfig.SetAttribute("major", CStr(cMajor))
        ndeConfig.SetAttribute("minor", CStr(cMinor))
        ndeConfig.SetAttribute("revision", CStr(cRevision))
        ' A configuration without a GUID gets a new one, saved through UpdateConfig with the
        ' stored cMajor, cMinor and cRev, so the raised numbers appear only in the XML.
        If rdConfig("qpGUID") = "" Then
          GuidLocal = System.Guid.NewGuid.ToString
          objConfig.UpdateConfig(_ConfigID, rdConfig("Title"), rdConfig("Name"), rdConfig("PortalID"), rdConfig("Release"), rdConfig("Description"), rdConfig("MasterConfigID"), GuidLocal, rdConfig("cMajor"), rdConfig("cMinor"), rdConfig("cRev"))
          ndeConfig.SetAttribute("qpguid", GuidLocal)
        Else
          objConfig.UpdateConfig(_ConfigID, rdConfig("Title"), rdConfig("Name"), rdConfig("PortalID"), rdConfig("Release"), rdConfig("Description"), rdConfig("MasterConfigID"), CStr(rdConfig("qpguid")), rdConfig("cMajor"), rdConfig("cMinor"), rdConfig("cRev"))
          ndeConfig.SetAttribute("qpguid", CStr(rdConfig("qpGUID")))
        End If


        ' Twelve sections are read, reported as steps 0 through 11 against a total of 11.
        SendProgress(0, "Reading sections", 11, False)
        ' A failed builder leaves its node out of the document and the run continues with the next
        ' section.
        If Not FillSection(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build sections"))
        Else
          'Append Section to Root Config Node
          ndeConfig.AppendChild(ndeSections)
        End If
        SendProgress(1, "Reading dependencies", 11, False)
        If Not FillDepends(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build dependencies"))
        Else
          ndeConfig.AppendChild(ndeDependency)
        End If
        SendProgress(2, "Reading pages", 11, False)
        If Not FillPages(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build pages"))
        Else
          'Append Table to Root Config Node
          ndeConfig.AppendChild(ndePages)
        End If
        SendProgress(3, "Reading settings", 11, False)
        If Not FillSettings(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build settings"))
        Else
          'Append Setting to Root Config Node
          ndeConfig.AppendChild(ndeSettings)
        End If
        SendProgress(4, "Reading tables", 11, False)
        If Not FillTables(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build tables"))
        Else
          'Append Table to Root Config Node
          ndeConfig.AppendChild(ndeTables)
        End If
        SendProgress(5, "Reading stored procedures", 11, False)
        If Not FillSPs(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build stored prodedures"))
        Else
          'Append Stored proc to Root Config Node
          ndeConfig.AppendChild(ndeSPs)
        End If
        SendProgress(6, "Reading modules", 11, False)
        If Not FillModules(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build module definitions"))
        Else
          'Append Modules to Root Config Node
          ndeConfig.AppendChild(ndeModuleDefs)
        End If
        SendProgress(7, "Reading files", 11, False)

        If Not FillFiles(_ConfigID, True, True) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build files"))
        Else
          ndeConfig.AppendChild(ndeFiles)
        End If

        'Append files to root config node
        SendProgress(8, "Reading tasks", 11, False)
        If Not FillTasks(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build tasks"))
        Else
          ndeConfig.AppendChild(ndeTasks)
        End If
        SendProgress(9, "Reading task links", 11, False)
        ' Task links are the only section filtered by _PortalID as well as the configuration ID.
        If Not FillTaskLinks(_ConfigID, _PortalID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build task links"))
        Else
          ndeConfig.AppendChild(ndeTaskLinks)
        End If
        SendProgress(10, "Reading menus", 11, False)
        If Not FillMenu(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build menu items"))
        Else
          ndeConfig.AppendChild(ndeMenu)
        End If

        SendProgress(11, "Reading roles", 11, False)
        If Not FillRoles(_ConfigID) Then
          dbFail = False
          SendMsgError(Me, New QuickPackEventArgs("Failed to build roles"))
        Else
          ndeConfig.AppendChild(ndeRoles)
        End If

        ' The root is attached only after every section, so the saved file contains whichever
        ' sections succeeded.
        _xmlDoc.AppendChild(ndeConfigs)

        Try
          ' The document is written as config.xml in _InstallDirectory, replacing any earlier file
          ' of that name; a save failure returns False.
          _xmlDoc.Save(_InstallDirectory & "\config.xml")
          Return dbFail
        Catch ex As Exception
          ExceptionManager.Publish(ex)
          SendMsgError(Me, New QuickPackEventArgs(ex))
          Return False
        End Try
      Else
        rdConfig.Close()
      End If

    Catch cErr3 As Exception
      ' Errors here are raised as an event but not published, and the function returns False.
      SendMsgError(Me, New QuickPackEventArgs(cErr3))

    Finally
      ' The reader is closed on every path, including after an exception.
      If Not rdConfig Is Nothing Then rdConfig.Close()
      rdConfig = Nothing
    End Try

  End Function

#End Region

#End Region

End Class
End Namespace
