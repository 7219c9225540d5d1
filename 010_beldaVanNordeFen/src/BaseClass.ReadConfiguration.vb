' Builds a package configuration as an XML tree, either from database rows chosen by a
' configuration ID or by loading a config.xml file, which may first be pulled out of a zip
' archive. Both paths fill the shared _xmlDoc, the Configuration element in ndeConfig, one group
' element per kind of content (tables, procedures, pages, sections and so on) and the _PackInfo
' summary with a child count for each group. The database path calls the Fill methods in a fixed
' order, and each Fill method creates its group from _xmlDoc, so _xmlDoc must exist before any
' Fill call. Problems go to SendMsgError, exceptions are passed to ExceptionManager.Publish, and
' each method's Boolean result reports overall success.
Imports System
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports beldaVan.API.Common
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class BaseClass


    ''' <summary>
    ''' Only a positive aConfigID replaces the stored _ConfigID, so ReadConfiguration() or
    ''' ReadConfiguration(0) reuses the ID from an earlier call, while ReadConfiguration(5) switches
    ''' to 5 first. Every Fill call below receives that same _ConfigID.
    ''' </summary>
    Public Function ReadConfiguration(Optional ByVal aConfigID As Integer = -1) As Boolean
        Dim blnRet As Boolean = True

        If aConfigID > 0 Then _ConfigID = aConfigID
        SetConnection()
        Dim dtrSingle As SqlDataReader

        Try
            dtrSingle = objConfig.GetSingleConfig(_ConfigID)
            ' A missing row means the ID matched nothing, so no groups are built and the
            ' "Configuration not found" branch returns False.
            If dtrSingle.Read Then
                _xmlDoc = New XmlDocument
                ndeConfigs = _xmlDoc.CreateElement("Configurations")
                ndeConfig = _xmlDoc.CreateElement("Configuration")
                ndeConfigs.AppendChild(ndeConfig)
                ' Each attribute copies a column of the single configuration row. Only the author
                ' comes from this object instead of the database.
                ndeConfig.SetAttribute("name", dtrSingle.Item("Name"))
                ndeConfig.SetAttribute("author", Me.Author)
                ndeConfig.SetAttribute("title", dtrSingle.Item("Title"))
                ndeConfig.SetAttribute("description", dtrSingle.Item("Description"))
                ndeConfig.SetAttribute("qpguid", dtrSingle.Item("qpGUID"))
                ndeConfig.SetAttribute("major", dtrSingle.Item("cMajor"))
                ndeConfig.SetAttribute("minor", dtrSingle.Item("cMinor"))
                ndeConfig.SetAttribute("revision", dtrSingle.Item("cRev"))

                ' The summary gets the same header values, and the group counts are set one by one
                ' below as each group is built.
                _PackInfo = New ConfigItem(Author, dtrSingle.Item("Name"), dtrSingle.Item("Title"), _
                                            CStr(dtrSingle.Item("qpGUID")), dtrSingle.Item("cMajor"), _
                                            dtrSingle.Item("cMinor"), dtrSingle.Item("cRev"))

                'export the tables
                SendProgress(0, "Reading tables", 9, False)
                ' Each block follows the same pattern: the Fill method leaves its group in a
                ' shared field, the group is appended and counted only on success, and a failure
                ' clears blnRet but does not stop the later groups. A Fill method that catches an
                ' exception falls out without a Return and so yields False, which lands here as a
                ' failure.
                If FillTables(_ConfigID) Then
                    ndeConfig.AppendChild(ndeTables)
                    _PackInfo.TableCount = ndeTables.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build tables"))
                End If

                'export the Stored procedures
                SendProgress(1, "Reading stored procedures", 9, False)
                If FillSPs(_ConfigID) Then
                    ndeConfig.AppendChild(ndeSPs)
                    _PackInfo.SPCount = ndeSPs.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build stored prodedures"))
                End If

                'export the sections
                SendProgress(2, "Reading sections", 9, False)
                If FillSection(_ConfigID) Then
                    ndeConfig.AppendChild(ndeSections)
                    _PackInfo.SectionsCount = ndeSections.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build sections"))
                End If

                'export the pages
                SendProgress(3, "Reading pages", 9, False)
                If FillPages(_ConfigID) Then
                    ndeConfig.AppendChild(ndePages)
                    _PackInfo.PagesCount = ndePages.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build pages"))
                End If

                'export the settings
                SendProgress(4, "Reading settings", 9, False)
                If FillSettings(_ConfigID) Then
                    ndeConfig.AppendChild(ndeSettings)
                    _PackInfo.SettingsCount = ndeSettings.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build settings"))
                End If

                'export the module definitons
                SendProgress(5, "Reading modules", 9, False)
                If FillModules(_ConfigID) Then
                    ndeConfig.AppendChild(ndeModuleDefs)
                    _PackInfo.ModuleCount = ndeModuleDefs.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build module definitions"))
                End If

                'get the dependencies
                SendProgress(6, "Reading dependencies", 9, False)
                ' Dependencies are built after pages on purpose, because FillPages can add
                ' dependency rows to the database, and those rows only appear here if this step
                ' runs later.
                If FillDepends(_ConfigID) Then
                    ndeConfig.AppendChild(ndeDependency)
                    _PackInfo.DependCount = ndeDependency.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build dependencies"))
                End If

                'add the files to the list
                SendProgress(7, "Reading files", 9, False)
                ' FillFiles takes two extra flags here, both False.
                If FillFiles(_ConfigID, False, False) Then
                    ndeConfig.AppendChild(ndeFiles)
                    _PackInfo.FileCount = ndeFiles.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build files"))
                End If

                'export the tasks
                SendProgress(8, "Reading tasks", 9, False)
                If FillTasks(_ConfigID) Then
                    ndeConfig.AppendChild(ndeTasks)
                    _PackInfo.TasksCount = ndeTasks.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build tasks"))
                End If

                'export the task links
                SendProgress(9, "Reading task links", 9, False)
                ' Task links are the only group that also depends on _PortalID.
                If FillTaskLinks(_ConfigID, _PortalID) Then
                    ndeConfig.AppendChild(ndeTaskLinks)
                    _PackInfo.LinksCount = ndeTaskLinks.ChildNodes.Count
                Else
                    blnRet = False
                    SendMsgError(Me, New QuickPackEventArgs("Failed to build task links"))
                End If
            Else
                blnRet = False
                SendMsgError(Me, New QuickPackEventArgs("Configuration not found"))
            End If
        Catch ex As Exception
            ' Groups appended before the exception stay in _xmlDoc, so the tree can be partly
            ' built while the result is False.
            ExceptionManager.Publish(ex)
            blnRet = False
        End Try

        ' The reader is closed on both the success and the exception path. If GetSingleConfig
        ' threw, dtrSingle is still Nothing and the close is skipped.
        If Not dtrSingle Is Nothing Then dtrSingle.Close()
        Return blnRet
    End Function

    ''' <summary>
    ''' Extracts only config.xml from the archive into the temp folder and hands it to the file
    ''' overload of ReadConfiguration, so a preview fills the same shared state as a full read.
    ''' </summary>
    Public Function PreviewQuickPack(ByVal filename As String) As Boolean
        If Not File.Exists(filename) Then
            SendMsgError(Me, New QuickPackEventArgs("File not found: " & filename))
            Return False
        End If

        Dim strTemp As String

        'extract the configuration to the temp folder
        Try
            strTemp = Path.GetTempPath()
            ' GetTempPath returns a path with a trailing separator, so GetDirectoryName gives the
            ' temp folder itself. The name list passed holds only config.xml, and _Password is
            ' used for the archive.
            Xceed.Zip.QuickZip.Unzip(filename, Path.GetDirectoryName(strTemp), _Password, True, True, True, _
                                     New String() {"config.xml"})
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try

        ' The check uses the path from GetTempPath, which already ends in a separator, so the
        ' plain concatenation names the extracted file. If the archive had no config.xml, the
        ' result is False.
        If File.Exists(strTemp & "config.xml") Then
            Return ReadConfiguration(strTemp & "config.xml")
        End If
        Return False
    End Function

    ''' <summary>
    ''' An empty filename falls back to config.xml in _InstallDirectory. filename must not be
    ''' Nothing, because .Length is read before any check.
    ''' </summary>
    Public Function ReadConfiguration(ByVal filename As String) As Boolean
        If filename.Length = 0 Then filename = _InstallDirectory & "config.xml"
        If Not File.Exists(filename) Then
            SendMsgError(Me, New QuickPackEventArgs("File not found: " & filename))
            Return False
        End If

        'load the xml document
        Try
            _xmlDoc = New XmlDocument
            ' With no resolver, Load does not fetch external resources such as DTDs referenced by
            ' the file.
            _xmlDoc.XmlResolver = Nothing
            _xmlDoc.Load(filename)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try

        Try
            'get the config node
            ndeConfig = _xmlDoc.SelectSingleNode("Configurations/Configuration")

            If ndeConfig Is Nothing Then
                SendMsgError(Me, New QuickPackEventArgs("Configuration information not found"))
                Return False
            End If

            ' The name attribute is required: without it the file is reported as not formatted
            ' correctly and False is returned.
            If ndeConfig.HasAttribute("name") Then
                _PackInfo = New ConfigItem(ndeConfig.GetAttribute("name"))
                ' Attributes are handled at different strengths: a missing title is reported but
                ' reading goes on, author falls back to "unknown author", and description is
                ' optional and silent. Only qpguid and major end the read with False.
                If ndeConfig.HasAttribute("title") Then
                    _PackInfo.Title = ndeConfig.GetAttribute("title")
                Else
                    SendMsgError(Me, New QuickPackEventArgs("Missing title"))
                End If
                If ndeConfig.HasAttribute("author") Then
                    _PackInfo.Author = ndeConfig.GetAttribute("author")
                Else
                    _PackInfo.Author = "unknown author"
                End If
                If ndeConfig.HasAttribute("description") Then
                    _PackInfo.Notes = ndeConfig.GetAttribute("description")
                End If
                If ndeConfig.HasAttribute("qpguid") Then
                    _PackInfo.qpGUID = ndeConfig.GetAttribute("qpguid")
                Else
                    SendMsgError(Me, New QuickPackEventArgs("Configuration has no quick pack ID"))
                    Return False
                End If
                ' Major must be present and numeric: major="2" sets 2, while major="x" fails
                ' IsNumeric and returns False. _PackInfo has already been replaced by then, so a
                ' half-filled summary is left behind.
                If ndeConfig.HasAttribute("major") AndAlso IsNumeric(ndeConfig.GetAttribute("major")) Then
                    _PackInfo.Major = CInt(ndeConfig.GetAttribute("major"))
                Else
                    SendMsgError(Me, New QuickPackEventArgs("Configuration has no major version"))
                    Return False
                End If
                ' Minor and revision failures are reported only, and those values on _PackInfo are
                ' left unset.
                If ndeConfig.HasAttribute("minor") AndAlso IsNumeric(ndeConfig.GetAttribute("minor")) Then
                    _PackInfo.Minor = CInt(ndeConfig.GetAttribute("minor"))
                Else
                    SendMsgError(Me, New QuickPackEventArgs("Configuration has no minor version"))
                End If
                If ndeConfig.HasAttribute("revision") AndAlso IsNumeric(ndeConfig.GetAttribute("revision")) Then
                    _PackInfo.Rev = CInt(ndeConfig.GetAttribute("revision"))
                Else
                    SendMsgError(Me, New QuickPackEventArgs("Configuration has no revision"))
                End If

                ' Every group is optional, and a missing group counts as 0. ChildNodes counts all
                ' child nodes, so comments inside a group count as well.
                ndeTables = ndeConfig.SelectSingleNode("Tables")
                If Not ndeTables Is Nothing Then
                    _PackInfo.TableCount = ndeTables.ChildNodes.Count
                Else
                    _PackInfo.TableCount = 0
                End If

                ndeSPs = ndeConfig.SelectSingleNode("Procedures")
                If Not ndeSPs Is Nothing Then
                    _PackInfo.SPCount = ndeSPs.ChildNodes.Count
                Else
                    _PackInfo.SPCount = 0
                End If

                ndeDependency = ndeConfig.SelectSingleNode("Dependencies")
                If Not ndeDependency Is Nothing Then
                    _PackInfo.DependCount = ndeDependency.ChildNodes.Count
                Else
                    _PackInfo.DependCount = 0
                End If

                ndeModuleDefs = ndeConfig.SelectSingleNode("ModuleDefs")
                If Not ndeModuleDefs Is Nothing Then
                    _PackInfo.ModuleCount = ndeModuleDefs.ChildNodes.Count
                Else
                    _PackInfo.ModuleCount = 0
                End If

                ndeSections = ndeConfig.SelectSingleNode("Sections")
                If Not ndeSections Is Nothing Then
                    _PackInfo.SectionsCount = ndeSections.ChildNodes.Count
                Else
                    _PackInfo.SectionsCount = 0
                End If

                ndePages = ndeConfig.SelectSingleNode("Pages")
                If Not ndePages Is Nothing Then
                    _PackInfo.PagesCount = ndePages.ChildNodes.Count
                Else
                    _PackInfo.PagesCount = 0
                End If

                ndeSettings = ndeConfig.SelectSingleNode("Settings")
                If Not ndeSettings Is Nothing Then
                    _PackInfo.SettingsCount = ndeSettings.ChildNodes.Count
                Else
                    _PackInfo.SettingsCount = 0
                End If

                ndeFiles = ndeConfig.SelectSingleNode("Files")
                If Not ndeFiles Is Nothing Then
                    _PackInfo.FileCount = ndeFiles.ChildNodes.Count
                Else
                    _PackInfo.FileCount = 0
                End If

                ndeTasks = ndeConfig.SelectSingleNode("Tasks")
                If Not ndeTasks Is Nothing Then
                    _PackInfo.TasksCount = ndeTasks.ChildNodes.Count
                Else
                    _PackInfo.TasksCount = 0
                End If

                ndeTaskLinks = ndeConfig.SelectSingleNode("TaskLinks")
                If Not ndeTaskLinks Is Nothing Then
                    _PackInfo.LinksCount = ndeTaskLinks.ChildNodes.Count
                Else
                    _PackInfo.LinksCount = 0
                End If

                ' Menus and Roles are kept for later use but are not counted in the summary.
                ndeMenu = ndeConfig.SelectSingleNode("Menus")
                ndeRoles = ndeConfig.SelectSingleNode("Roles")

                Return True
            Else
                SendMsgError(Me, New QuickPackEventArgs("Configuration not formatted correctly"))
                Return False
            End If
        Catch ex As Exception
            ' After the exception is published and reported, control falls out of the Try and the
            ' function returns the default False.
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New QuickPackEventArgs(ex))
        End Try
    End Function
    'ReadConfiguration


    Friend Function FillSection(ByVal aConfigID As Integer) As Boolean
        ' Makes one Section element per row returned for the configuration. An empty result still
        ' returns True with an empty Sections element. Assigning ndeSections anew drops any groups
        ' from an earlier call.
        Dim ndeItem As XmlElement
        Dim dtrList As SqlDataReader

        Try
            ndeSections = _xmlDoc.CreateElement("Sections")

            dtrList = objConfig.GetConfigSectionsSR(aConfigID)
            If dtrList.HasRows Then
                Do While dtrList.Read()
                    ndeItem = _xmlDoc.CreateElement("Section")
                    ndeItem.SetAttribute("title", dtrList.Item("Title"))
                    ndeItem.SetAttribute("name", dtrList.Item("name"))
                    ndeItem.SetAttribute("code", dtrList.Item("code"))
                    ndeItem.SetAttribute("enumvalue", dtrList.Item("enumvalue"))
                    ndeItem.SetAttribute("configlink", dtrList.Item("configlink"))
                    ndeItem.SetAttribute("titlefield", dtrList.Item("titlefield"))
                    ndeItem.SetAttribute("searchfield", dtrList.Item("searchfield"))
                    ndeItem.SetAttribute("descfield", dtrList.Item("descfield"))
                    ndeItem.SetAttribute("fromfield", dtrList.Item("fromfield"))
                    ndeItem.SetAttribute("orderby", dtrList.Item("orderby"))
                    ndeItem.SetAttribute("portalfield", dtrList.Item("portalfield"))
                    ndeItem.SetAttribute("idfield", dtrList.Item("idfield"))
                    ndeItem.SetAttribute("usectabindex", dtrList.Item("usectabindex"))
                    ndeItem.SetAttribute("usectabid", dtrList.Item("usectabid"))
                    ndeItem.SetAttribute("usestartdir", dtrList.Item("usestartdir"))
                    ndeItem.SetAttribute("defaulticon", dtrList.Item("defaulticon"))
                    ndeItem.SetAttribute("description", dtrList.Item("description"))
                    ' globaltype is written as 0 for every section, whatever the database holds.
                    ndeItem.SetAttribute("globaltype", 0)
                    ndeItem.SetAttribute("recordstats", dtrList.Item("recordstats"))
                    ' release is normalised to a flag: a stored 3 becomes "1", and 0 or a negative
                    ' value becomes "0".
                    If dtrList.Item("release") > 0 Then
                        ndeItem.SetAttribute("release", 1)
                    Else
                        ndeItem.SetAttribute("release", 0)
                    End If
                    ndeItem.SetAttribute("treefield", dtrList.Item("treefield"))
                    ndeItem.SetAttribute("listfield", dtrList.Item("listfield"))
                    ndeItem.SetAttribute("datefield", dtrList.Item("datefield"))
                    ndeItem.SetAttribute("imagefield", dtrList.Item("imagefield"))
                    ndeItem.SetAttribute("cachedata", dtrList.Item("cachedata"))
                    ndeItem.SetAttribute("authfield", dtrList.Item("authfield"))
                    ndeItem.SetAttribute("printsrc", dtrList.Item("printsrc"))
                    ndeItem.SetAttribute("xmlsrc", dtrList.Item("xmlsrc"))
                    ndeItem.SetAttribute("releaseval", dtrList.Item("releaseval"))
                    ndeItem.SetAttribute("editlink", dtrList.Item("editlink"))
                    ndeItem.SetAttribute("panelsrc", dtrList.Item("panelsrc"))
                    ' The attribute names differ from the columns here: configtablesid is filled
                    ' from tablename, and date from lastupdated.
                    ndeItem.SetAttribute("configtablesid", dtrList.Item("tablename"))
                    ndeItem.SetAttribute("date", dtrList.Item("lastupdated"))
                    ndeSections.AppendChild(ndeItem)
                Loop
            End If
            dtrList.Close()
            Return True
        Catch ex As Exception
            ' Without a Return in this path, the function yields False, which ReadConfiguration
            ' treats as a failed group.
            ExceptionManager.Publish(ex)
            If Not dtrList Is Nothing Then dtrList.Close()
        End Try
    End Function
    'FillSection

    Friend Function FillDepends(ByVal aConfigID As Integer) As Boolean
        ' Makes one Dependency element per dependency row of the configuration. The columns
        ' cmajor, cminor and crev become the major, minor and revision attributes, matching the
        ' header attributes used elsewhere.
        Dim ndeItem As XmlElement
        Dim dtrList As SqlDataReader

        Try
            ndeDependency = _xmlDoc.CreateElement("Dependencies")

            dtrList = objConfig.GetConfigDependSR(aConfigID)
            If dtrList.HasRows Then
                Do While dtrList.Read()
                    ndeItem = _xmlDoc.CreateElement("Dependency")
                    ndeItem.SetAttribute("title", dtrList.Item("Title"))
                    ndeItem.SetAttribute("name", dtrList.Item("name"))
                    ndeItem.SetAttribute("qpguid", dtrList.Item("qpguid"))
                    ndeItem.SetAttribute("major", dtrList.Item("cmajor"))
                    ndeItem.SetAttribute("minor", dtrList.Item("cminor"))
                    ndeItem.SetAttribute("revision", dtrList.Item("crev"))
                    ndeItem.SetAttribute("description", dtrList.Item("description"))
                    ndeItem.SetAttribute("notes", dtrList.Item("notes"))
                    ndeDependency.AppendChild(ndeItem)
                Loop
            End If
            dtrList.Close()
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            If Not dtrList Is Nothing Then dtrList.Close()
        End Try
    End Function
    'FillDepends

    Friend Function FillPages(ByVal aConfigID As Integer) As Boolean
        ' Makes one Page element per page row. For a page tied to a module definition, it also
        ' records that module's package GUID and may add a missing dependency to the database.
        Dim ndeItem As XmlElement
        Dim dtrList As SqlDataReader
        Dim dtrMDFSingle As SqlDataReader
        Dim dtrConfigList As SqlDataReader
        Dim dtrDepends As SqlDataReader

        Try
            ndePages = _xmlDoc.CreateElement("Pages")

            dtrList = objConfig.GetConfigPagesSR(_ConfigID)
            If dtrList.HasRows Then
                Do While dtrList.Read()
                    ndeItem = _xmlDoc.CreateElement("Page")
                    ndeItem.SetAttribute("title", dtrList.Item("Title"))
                    ndeItem.SetAttribute("name", dtrList.Item("name"))
                    ndeItem.SetAttribute("description", dtrList.Item("description"))
                    ndeItem.SetAttribute("tabindex", dtrList.Item("tabIndex"))
                    ndeItem.SetAttribute("tabid", dtrList.Item("tabid"))
                    ndeItem.SetAttribute("elid", dtrList.Item("elid"))

                    'find the module definition
                    If dtrList.Item("moduledefid") <> -1 Then
                        Dim objModules As New beldaVan.Data.ModulesDB(_ConnectionString)
                        dtrMDFSingle = objModules.GetSingleModuleDef(dtrList.Item("moduledefid"))

                        If dtrMDFSingle.Read Then
                            ndeItem.SetAttribute("mdguid", dtrMDFSingle.Item("mdGUID"))

                            ' A module definition from the same configuration needs no dependency,
                            ' so the page gets mdguid but no qpguid.
                            If dtrMDFSingle.Item("ConfigID") <> _ConfigID Then

                                'get the config information
                                dtrConfigList = _
                                    objConfig.GetSingleConfig(dtrMDFSingle.Item("ConfigID"))

                                If dtrConfigList.Read Then
                                    'check if we already have this dependency
                                    Dim blnFound As Boolean = False
                                    ' Existing dependencies are matched by qpGUID only. The first
                                    ' match sets the page's qpguid and stops the scan.
                                    dtrDepends = objConfig.GetConfigDependSR(_ConfigID)
                                    If dtrDepends.HasRows Then
                                        Do While dtrDepends.Read
                                            If dtrDepends.Item("qpGUID") = dtrConfigList.Item("qpGUID") Then
                                                ndeItem.SetAttribute("qpguid", dtrConfigList.Item("qpGUID"))
                                                blnFound = True
                                                Exit Do
                                            End If
                                        Loop
                                    End If
                                    dtrDepends.Close()

                                    'add the dependency if we need to
                                    If Not blnFound Then
                                        ' When no match is found, the other configuration is saved
                                        ' as a dependency of this one, with a note naming the
                                        ' page. It then shows up later when FillDepends runs, and
                                        ' an info message reports the addition.
                                        objConfig.AddConfigDepend(_ConfigID, dtrConfigList.Item("Title"), _
                                            dtrConfigList.Item("Name"), dtrConfigList.Item("qpGUID"), dtrConfigList.Item("cMajor"), _
                                            dtrConfigList.Item("cMinor"), dtrConfigList.Item("cRev"), _
                                            dtrConfigList.Item("Description"), _
                                            "Required  dependency becuase of a reference in the page settings: " & _
                                            dtrList.Item("name"))
                                        ndeItem.SetAttribute("qpguid", CStr(dtrConfigList.Item("qpGUID")))
                                        SendMsgInfo(Me, New QuickPackEventArgs(CStr("Automatically added dependency becuase of a reference in the page settings: " & dtrList.Item("name"))))
                                    End If
                                Else
                                    ' Lookup failures are marked on the page with an error
                                    ' attribute and reported, but the page is still appended and
                                    ' the method still returns True.
                                    SendMsgError(Me, New QuickPackEventArgs(CStr("Can not locate configuration for the Module Definition specified for page setting: " & dtrList.Item("name"))))
                                    ndeItem.SetAttribute("error", "Configuration not found")
                                End If
                                dtrConfigList.Close()
                            End If
                        Else
                            SendMsgError(Me, New QuickPackEventArgs(CStr("Can not locate Module Definition specified for page setting: " & dtrList.Item("name"))))
                            ndeItem.SetAttribute("error", "Module not found")
                        End If
                        If Not dtrMDFSingle Is Nothing Then dtrMDFSingle.Close()
                    End If

                    ndeItem.SetAttribute("moduledefid", dtrList.Item("moduledefid"))
                    ndeItem.SetAttribute("date", dtrList.Item("lastupdated"))

                    ndePages.AppendChild(ndeItem)
                Loop
            End If
            dtrList.Close()
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Any reader that is still open is closed on failure, innermost first, and the missing
            ' Return makes the result False.
            If Not dtrDepends Is Nothing Then dtrDepends.Close()
            If Not dtrConfigList Is Nothing Then dtrConfigList.Close()
            If Not dtrMDFSingle Is Nothing Then dtrMDFSingle.Close()
            If Not dtrList Is Nothing Then dtrList.Close()
        End Try
    End Function
    'FillPages

End Class
