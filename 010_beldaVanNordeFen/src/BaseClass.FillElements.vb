' Turns the database records of one configuration into XmlElement sections on the shared _xmlDoc:
' settings, menus, roles, task links, tasks, tables with their fields, and stored procedures. Each
' Fill method reads rows through objConfig and builds one child element per row, with the column
' values converted to string attributes. It then stores the container in a class field such as
' ndeSettings or ndeTables instead of returning it, and never appends it to _xmlDoc itself. Task
' links are collected recursively, and FillTaskLinks must run first because ReadTaskLinks appends
' into the ndeTaskLinks container that FillTaskLinks creates. Links and tables that belong to
' other configurations are matched against the dependency list by qpGUID. Any exception is
' published through ExceptionManager, and the function then returns its default value False;
' otherwise it returns True.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Exception
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class BaseClass

#Region " Class Member Declarations "

#End Region

#Region " Public Properties "
#End Region

#Region " Methods "

    ''' <summary>
    ''' Builds the Settings container from GetConfigSettingsSR, one Setting element per row, and
    ''' leaves it in ndeSettings. The query uses the _ConfigID field, so that field must already
    ''' hold the wanted configuration.
    ''' </summary>
    Friend Function FillSettings(ByVal aConfigID As Integer) As Boolean

        Dim dtrSettings As SqlDataReader = Nothing
        Try
            ' Replacing ndeSettings first means a repeat call discards the earlier container even
            ' if the query then fails. With no rows, the field holds an empty Settings element.
            ndeSettings = _xmlDoc.CreateElement("Settings")

            dtrSettings = objConfig.GetConfigSettingsSR(_ConfigID)
            If dtrSettings.HasRows = True Then
                ' One element is created before the loop and a new one after each append.
                ' AppendChild attaches this same instance, so reusing it without re-creating would
                ' make later rows overwrite the attributes of the node already in the tree. The
                ' element created after the last row is never attached.
                Dim nde As XmlElement = _xmlDoc.CreateElement("Setting")
                Do While dtrSettings.Read
                    ' Each column is converted with CType to String, and a value that cannot
                    ' convert, such as DBNull, throws. The method then returns False, and the rows
                    ' read so far stay in ndeSettings.
                    nde.SetAttribute("title", CType(dtrSettings("title"), String))
                    nde.SetAttribute("name", CType(dtrSettings("name"), String))
                    nde.SetAttribute("description", CType(dtrSettings("description"), String))
                    nde.SetAttribute("ctype", CType(dtrSettings("ctype"), String))
                    nde.SetAttribute("avalue", CType(dtrSettings("avalue"), String))
                    nde.SetAttribute("required", CType(dtrSettings("required"), String))
                    nde.SetAttribute("sectionid", CType(dtrSettings("sectionid"), String))
                    nde.SetAttribute("sectiontype", CType(dtrSettings("sectiontype"), String))
                    nde.SetAttribute("sectionportalid", CType(dtrSettings("sectionportalid"), String))
                    ' The lastupdated column is exported under the attribute name date, as in
                    ' every other section here.
                    nde.SetAttribute("date", CType(dtrSettings("lastupdated"), String))
                    ndeSettings.AppendChild(nde)
                    nde = _xmlDoc.CreateElement("Setting")
                Loop
            End If
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            ' Finally closes the reader on both the success and the exception path, so a failure
            ' part-way through the rows does not leave it open.
            If dtrSettings IsNot Nothing Then dtrSettings.Close()
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as FillSettings for the Menus section, but the query also takes
    ''' _PortalID, so the rows depend on both the configuration field and the portal field.
    ''' </summary>
    Friend Function FillMenu(ByVal aConfigID As Integer) As Boolean
        Dim dtrMenus As SqlDataReader = Nothing
        Try
            ndeMenu = _xmlDoc.CreateElement("Menus")
            dtrMenus = objConfig.GetConfigMenuSR(_ConfigID, _PortalID)
            If dtrMenus.HasRows = True Then

                ' Uses the same create, fill, append and re-create cycle as FillSettings, so each
                ' row ends up in its own Menu element.
                Dim nde As XmlElement = _xmlDoc.CreateElement("Menu")
                Do While dtrMenus.Read
                    nde.SetAttribute("title", CType(dtrMenus("title"), String))
                    nde.SetAttribute("name", CType(dtrMenus("name"), String))
                    nde.SetAttribute("description", CType(dtrMenus("description"), String))
                    nde.SetAttribute("groupname", CType(dtrMenus("groupname"), String))
                    nde.SetAttribute("imgmenu", CType(dtrMenus("imgmenu"), String))
                    nde.SetAttribute("urlmenu", CType(dtrMenus("urlmenu"), String))
                    nde.SetAttribute("release", CType(dtrMenus("release"), String))
                    nde.SetAttribute("userdatastring", CType(dtrMenus("userdatastring"), String))
                    nde.SetAttribute("date", CType(dtrMenus("lastupdated"), String))
                    ndeMenu.AppendChild(nde)
                    nde = _xmlDoc.CreateElement("Menu")
                Loop
            End If
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrMenus IsNot Nothing Then dtrMenus.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the Roles section from GetConfigRolesSR for _ConfigID. Each Role carries rolecode,
    ''' rolename, description and date.
    ''' </summary>
    Friend Function FillRoles(ByVal aConfigID As Integer) As Boolean
        Dim dtrRoles As SqlDataReader = Nothing
        Try
            ndeRoles = _xmlDoc.CreateElement("Roles")

            dtrRoles = objConfig.GetConfigRolesSR(_ConfigID)
            If dtrRoles.HasRows = True Then

                Dim nde As XmlElement = _xmlDoc.CreateElement("Role")
                Do While dtrRoles.Read
                    nde.SetAttribute("rolecode", CType(dtrRoles("rolecode"), String))
                    nde.SetAttribute("rolename", CType(dtrRoles("rolename"), String))
                    nde.SetAttribute("description", CType(dtrRoles("description"), String))
                    nde.SetAttribute("date", CType(dtrRoles("lastupdated"), String))
                    ndeRoles.AppendChild(nde)
                    nde = _xmlDoc.CreateElement("Role")
                Loop
            End If
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrRoles IsNot Nothing Then dtrRoles.Close()
        End Try
    End Function

    ''' <summary>
    ''' Walks the task-link tree below ParentTaskID depth-first, calling itself for each accepted
    ''' child with that child's IDConfigTaskLink as the new parent. Accepted links go into the flat
    ''' ndeTaskLinks container, not nested, and the hierarchy survives only in each element's parent
    ''' attribute. A child is appended after its own recursive call returns, so descendants appear
    ''' in ndeTaskLinks before their ancestor. The function returns False as soon as any level
    ''' throws or a deeper call fails.
    ''' </summary>
    Friend Function ReadTaskLinks(ByVal aConfigID As Integer, ByVal ParentTaskID As Integer, ByVal aPortalID As Integer, ByRef ndeTaskParent As XmlElement) As Boolean
        Dim c As Integer
        Dim dtrGetConfig As SqlDataReader = Nothing
        Dim dtrdepend As SqlDataReader = Nothing
        Try
            ' Loading the children into a DataSet holds this level's rows in memory, so the loop
            ' can recurse without an open reader for each level.
            Dim dtsChild As DataSet = objConfig.GetConfigTaskLinkDS(aPortalID, ParentTaskID, True)
            'child tasks
            If dtsChild.Tables(0).Rows.Count > 0 Then
                For c = 0 To dtsChild.Tables(0).Rows.Count - 1
                    Dim drwChildTask As DataRow = dtsChild.Tables(0).Rows(c)
                    Dim ndeTaskChild As XmlElement = _xmlDoc.CreateElement("TaskLink")
                    Dim bolTaskChildAllow As Boolean = True
                    ' A link whose ConfigID differs from aConfigID belongs to another
                    ' configuration. It is kept only if that configuration is a declared
                    ' dependency, so it starts out rejected and the scan below may accept it.
                    If aConfigID <> drwChildTask("ConfigID") Then
                        bolTaskChildAllow = False
                        dtrGetConfig = objConfig.GetSingleConfig(CType(drwChildTask("ConfigID"), Integer))
                        If dtrGetConfig.Read Then
                            'locate which task add in this config to associate
                            Dim dtrTaskMatch As Boolean = False
                            ' The dependency list is read for the _ConfigID field and matched on
                            ' qpGUID. The first match sets the qpguid attribute, accepts the link
                            ' and stops the scan. With no rows or no match, the link and
                            ' everything below it are left out.
                            dtrdepend = objConfig.GetConfigDependSR(_ConfigID)
                            If dtrdepend.HasRows Then
                                Do While dtrdepend.Read
                                    If dtrdepend("qpGUID") = dtrGetConfig("qpGUID") Then
                                        ndeTaskChild.SetAttribute("qpguid", CType(dtrGetConfig("qpGUID"), String))
                                        bolTaskChildAllow = True
                                        Exit Do
                                    End If
                                Loop
                            End If
                            dtrdepend.Close()
                        Else
                            ' When the referenced configuration row is not found, a message is
                            ' raised through SendMsgError and the link stays rejected.
                            SendMsgError(Me, New QuickPackEventArgs(CStr("Can not locate configuration for the reference in the task link: " & drwChildTask("title"))))
                        End If
                        ' The readers are closed per row because the same variables are reassigned
                        ' for the next row. The Finally closes whatever is still open if an
                        ' exception cuts the loop short.
                        dtrGetConfig.Close()
                    End If

                    If bolTaskChildAllow = True Then
                        ndeTaskChild.SetAttribute("title", CType(drwChildTask("title"), String))
                        ndeTaskChild.SetAttribute("taskid", CType(drwChildTask("taskid"), String))
                        ndeTaskChild.SetAttribute("parent", CType(drwChildTask("parenttaskid"), String))
                        ' srcid holds the link's own IDConfigTaskLink, and that same value is the
                        ' parent key for the recursive call below. tasksrcid holds configtasksid.
                        ndeTaskChild.SetAttribute("srcid", CType(drwChildTask("idconfigtasklink"), String))
                        ndeTaskChild.SetAttribute("tasksrcid", CType(drwChildTask("configtasksid"), String))
                        ndeTaskChild.SetAttribute("force", CType(drwChildTask("force"), String))
                        ndeTaskChild.SetAttribute("enable", CType(drwChildTask("enable"), String))
                        ndeTaskChild.SetAttribute("timeinterval", CType(drwChildTask("timeinterval"), String))
                        ndeTaskChild.SetAttribute("date", CType(drwChildTask("lastupdated"), String))

                        ' A failing subtree aborts this whole level, but links already appended
                        ' stay in ndeTaskLinks. For example, take parent link 5 with children 7
                        ' and 9. The call for 7 appends 7's descendants and then 7; if the call
                        ' for 9 fails, this level returns False before 9 is appended.
                        If ReadTaskLinks(aConfigID, CType(drwChildTask("IDConfigTaskLink"), Integer), aPortalID, ndeTaskChild) = False Then
                            Return False
                        End If
                        ndeTaskLinks.AppendChild(ndeTaskChild)
                    End If
                Next
            End If

            dtsChild = Nothing
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrdepend IsNot Nothing Then dtrdepend.Close()
            If dtrGetConfig IsNot Nothing Then dtrGetConfig.Close()
        End Try
    End Function

    ''' <summary>
    ''' Creates the TaskLinks container and fills it with the top-level links (parent 0) of
    ''' aPortalID that belong to aConfigID. Each one is handed to ReadTaskLinks to add its
    ''' descendants. Skipped top links still give True; only an exception returns False.
    ''' </summary>
    Friend Function FillTaskLinks(ByVal aConfigID As Integer, ByVal aPortalID As Integer) As Boolean
        Dim dtrTaskLinks As SqlDataReader = Nothing
        Try
            ndeTaskLinks = _xmlDoc.CreateElement("TaskLinks")

            ' The query filters by portal only, so rows from other configurations come back and
            ' are dropped by the ConfigID check below. Cross-configuration links are accepted only
            ' at deeper levels, through the dependency check in ReadTaskLinks.
            dtrTaskLinks = objConfig.GetConfigTaskLinkSR(aPortalID, 0, True)
            If dtrTaskLinks.HasRows = True Then
                Do While dtrTaskLinks.Read
                    If aConfigID = dtrTaskLinks("ConfigID") Then
                        Dim ndeTask As XmlElement = _xmlDoc.CreateElement("TaskLink")
                        ndeTask.SetAttribute("title", CType(dtrTaskLinks("title"), String))
                        ndeTask.SetAttribute("taskid", CType(dtrTaskLinks("taskid"), String))
                        ndeTask.SetAttribute("parent", CType(dtrTaskLinks("parenttaskid"), String))
                        ndeTask.SetAttribute("srcid", CType(dtrTaskLinks("idconfigtasklink"), String))
                        ndeTask.SetAttribute("tasksrcid", CType(dtrTaskLinks("configtasksid"), String))
                        ndeTask.SetAttribute("force", CType(dtrTaskLinks("force"), String))
                        ndeTask.SetAttribute("enable", CType(dtrTaskLinks("enable"), String))
                        ndeTask.SetAttribute("timeinterval", CType(dtrTaskLinks("timeinterval"), String))
                        ndeTask.SetAttribute("date", CType(dtrTaskLinks("lastupdated"), String))

                        ' On failure, the top link is reported and skipped with Continue Do. Any
                        ' descendants that ReadTaskLinks appended before failing remain in
                        ' ndeTaskLinks.
                        If ReadTaskLinks(aConfigID, CType(dtrTaskLinks("IDConfigTaskLink"), Integer), aPortalID, ndeTask) = False Then
                            SendMsgError(Me, New QuickPackEventArgs(CStr("Failed to identify task chain for top task link: " & dtrTaskLinks("title"))))
                            Continue Do
                        End If

                        ' The top link is appended after its subtree, matching the
                        ' descendant-first order of ReadTaskLinks.
                        ndeTaskLinks.AppendChild(ndeTask)
                    End If

                Loop
            End If

            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrTaskLinks IsNot Nothing Then dtrTaskLinks.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the Tasks section from GetConfigTasksSR for _ConfigID, with one Task element per row
    ''' and the same reuse-and-recreate element cycle as FillSettings.
    ''' </summary>
    Friend Function FillTasks(ByVal aConfigID As Integer) As Boolean
        Dim dtrTasks As SqlDataReader = Nothing
        Try
            ndeTasks = _xmlDoc.CreateElement("Tasks")

            dtrTasks = objConfig.GetConfigTasksSR(_ConfigID)
            If dtrTasks.HasRows = True Then

                Dim nde As XmlElement = _xmlDoc.CreateElement("Task")
                Do While dtrTasks.Read
                    nde.SetAttribute("title", CType(dtrTasks("title"), String))
                    nde.SetAttribute("taskid", CType(dtrTasks("taskid"), String))
                    ' Several attributes are renamed from their columns: idconfigtasks becomes
                    ' srcid and timeinterval becomes interval. taskversion, culture and
                    ' pubkeytoken become assemblyversion, assemblyculture and assemblytoken, which
                    ' sit alongside assemblyname and classname.
                    nde.SetAttribute("srcid", CType(dtrTasks("idconfigtasks"), String))
                    nde.SetAttribute("description", CType(dtrTasks("description"), String))
                    nde.SetAttribute("interval", CType(dtrTasks("timeinterval"), String))
                    nde.SetAttribute("taskguid", CType(dtrTasks("taskguid"), String))
                    nde.SetAttribute("assemblyname", CType(dtrTasks("assemblyname"), String))
                    nde.SetAttribute("assemblyversion", CType(dtrTasks("taskversion"), String))
                    nde.SetAttribute("assemblyculture", CType(dtrTasks("culture"), String))
                    nde.SetAttribute("assemblytoken", CType(dtrTasks("pubkeytoken"), String))
                    nde.SetAttribute("classname", CType(dtrTasks("classname"), String))
                    nde.SetAttribute("tasktype", CType(dtrTasks("tasktype"), String))
                    nde.SetAttribute("ignoredb", CType(dtrTasks("ignoredb"), String))
                    nde.SetAttribute("enable", CType(dtrTasks("enable"), String))
                    nde.SetAttribute("configfileid", CType(dtrTasks("configfileid"), String))
                    nde.SetAttribute("date", CType(dtrTasks("lastupdated"), String))
                    ndeTasks.AppendChild(nde)
                    nde = _xmlDoc.CreateElement("Task")
                Loop
            End If
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrTasks IsNot Nothing Then dtrTasks.Close()
        End Try
    End Function

    ''' <summary>
    ''' For each table row of _ConfigID, builds a Table element and opens a second reader on that
    ''' table's IDConfigTables to add one Field child per field row. Each Table is appended to
    ''' ndeTables. Resolving a field's link may also write back through UpdateConfigFields, so this
    ''' method changes data as well as reading it.
    ''' </summary>
    Friend Function FillTables(ByVal aConfigID As Integer) As Boolean
        Dim dtrTables As SqlDataReader = Nothing
        Dim dtrTBField As SqlDataReader = Nothing
        Try

            ndeTables = _xmlDoc.CreateElement("Tables")

            dtrTables = objConfig.GetConfigTablesSR(_ConfigID)
            If dtrTables.HasRows = True Then

                Do While dtrTables.Read
                    Dim ndeTable As XmlElement = _xmlDoc.CreateElement("Table")
                    ndeTable.SetAttribute("title", CType(dtrTables("title"), String))
                    ndeTable.SetAttribute("name", CType(dtrTables("name"), String))
                    ndeTable.SetAttribute("description", CType(dtrTables("description"), String))
                    ndeTable.SetAttribute("translated", CType(dtrTables("translated"), String))
                    ndeTable.SetAttribute("textimage", CType(dtrTables("textimage"), String))
                    ndeTable.SetAttribute("filegroup", CType(dtrTables("filegroup"), String))
                    ndeTable.SetAttribute("version", CType(dtrTables("tblversion"), String))
                    ndeTable.SetAttribute("clone", CType(dtrTables("Clone"), String))
                    ndeTable.SetAttribute("date", CType(dtrTables("lastupdated"), String))

                    ' The field reader is opened while the table reader still sits on its row, and
                    ' the update below reads IDConfigTables from that row.
                    dtrTBField = objConfig.GetConfigFieldsSR(CType(dtrTables("IDConfigTables"), Integer))
                    If dtrTBField.HasRows = True Then
                        Do While dtrTBField.Read

                            Dim ndeTBField As XmlElement = _xmlDoc.CreateElement("Field")
                            ndeTBField.SetAttribute("title", CType(dtrTBField("title"), String))
                            ndeTBField.SetAttribute("name", CType(dtrTBField("name"), String))
                            ndeTBField.SetAttribute("description", CType(dtrTBField("description"), String))
                            ndeTBField.SetAttribute("size", CType(dtrTBField("fdsize"), String))
                            ' fdtype is stored as a number and exported as the SqlDbType member
                            ' name, so 8 becomes "Int" and 12 becomes "NVarChar".
                            ndeTBField.SetAttribute("type", CType(dtrTBField("fdtype"), SqlDbType).ToString)
                            ndeTBField.SetAttribute("ordinal", CType(dtrTBField("fdsort"), String))
                            ndeTBField.SetAttribute("default", CType(dtrTBField("fddefault"), String))
                            ndeTBField.SetAttribute("null", CType(dtrTBField("fdnull"), String))
                            ndeTBField.SetAttribute("identity", CType(dtrTBField("fdidentity"), String))
                            ndeTBField.SetAttribute("seed", CType(dtrTBField("fdseed"), String))
                            ndeTBField.SetAttribute("increment", CType(dtrTBField("fdincrement"), String))
                            ndeTBField.SetAttribute("collate", CType(dtrTBField("fdcollate"), String))
                            ndeTBField.SetAttribute("primary", CType(dtrTBField("fdprimary"), String))
                            ndeTBField.SetAttribute("clonetype", CType(dtrTBField("clonetype"), String))
                            ndeTBField.SetAttribute("packtype", CType(dtrTBField("packtype"), String))
                            ndeTBField.SetAttribute("managetype", CType(dtrTBField("managetype"), String))
                            ndeTBField.SetAttribute("release", CType(dtrTBField("release"), String))

                            Dim strFieldName, strField As String
                            ' With release 0, the attribute takes whatever strFieldName holds
                            ' after the GetFieldData call, starting from an empty string, and the
                            ' return value is ignored. Any other release uses the return value
                            ' instead.
                            If dtrTBField("release") = 0 Then
                                strFieldName = ""
                                GetFieldData(CType(dtrTBField("ConfigFieldsID"), Integer), "", strFieldName)
                                ndeTBField.SetAttribute("configfield", strFieldName)
                            Else
                                ' A ConfigFieldsID of 0 or less counts as no linked field, so
                                ' configfield is written empty without a lookup.
                                If CType(dtrTBField("ConfigFieldsID"), Integer) > 0 Then
                                    'field exists
                                    strField = GetFieldData(CType(dtrTBField("ConfigFieldsID"), Integer), "", "")
                                    ' An empty lookup result means the linked field was not found.
                                    ' The row is then rewritten through UpdateConfigFields with
                                    ' its current column values plus a literal 0 argument. A
                                    ' message is raised only when that update reports False, and
                                    ' the attribute is still set to the empty string.
                                    If strField.Length = 0 Then
                                        'field may have been removed from configfields, so update
                                        If objConfig.UpdateConfigFields(CType(dtrTBField("IDConfigFields"), Integer), CType(dtrTables("IDConfigTables"), Integer), CType(dtrTBField("title"), String), CType(dtrTBField("name"), String), CType(dtrTBField("fdsort"), Integer), CType(dtrTBField("fdtype"), Integer), CType(dtrTBField("fdsize"), Integer), CType(dtrTBField("translated"), Integer), CType(dtrTBField("logging"), Integer), CType(dtrTBField("release"), Integer), CType(dtrTBField("tblversion"), Integer), CType(dtrTBField("description"), String), CType(dtrTBField("fddefault"), String), CType(dtrTBField("fdnull"), Boolean), CType(dtrTBField("fdidentity"), Boolean), CType(dtrTBField("fdseed"), Integer), CType(dtrTBField("fdincrement"), Integer), CType(dtrTBField("fdcollate"), String), CType(dtrTBField("fdprimary"), Integer), 0, CType(dtrTBField("clonetype"), Integer), CType(dtrTBField("packtype"), Integer), CType(dtrTBField("configstylesid"), Integer), CType(dtrTBField("managetype"), Integer)) = False Then
                                            SendMsgError(Me, New QuickPackEventArgs(CStr("Can not locate field link - removing reference, " & dtrTBField("ConfigFieldsID") & " for table: " & dtrTables("name") & " - field: " & dtrTBField("title"))))
                                        End If
                                    End If
                                    ndeTBField.SetAttribute("configfield", strField)
                                Else
                                    ndeTBField.SetAttribute("configfield", "")
                                End If
                            End If
                            ' The style is exported by name, straight from the field row, with no
                            ' lookup.
                            ndeTBField.SetAttribute("configstyle", CType(dtrTBField("stylename"), String))
                            ndeTBField.SetAttribute("translated", CType(dtrTBField("translated"), String))
                            ndeTBField.SetAttribute("version", CType(dtrTBField("tblversion"), String))
                            ndeTBField.SetAttribute("date", CType(dtrTBField("lastupdated"), String))
                            ndeTable.AppendChild(ndeTBField)

                        Loop
                    End If
                    ' The field reader is closed per table, so the next table's GetConfigFieldsSR
                    ' starts with a fresh reader. The Finally covers an exception raised between
                    ' the open and this close.
                    dtrTBField.Close()

                    ndeTables.AppendChild(ndeTable)
                Loop

            End If

            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrTBField IsNot Nothing Then dtrTBField.Close()
            If dtrTables IsNot Nothing Then dtrTables.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the Procedures section: each stored procedure of _ConfigID becomes a Procedure
    ''' element with one Table child per linked table. A table owned by another configuration is
    ''' tied to it by that configuration's qpGUID. Where ReadTaskLinks drops links to undeclared
    ''' configurations, this method instead registers the missing dependency with AddConfigDepend
    ''' and keeps the table.
    ''' </summary>
    Friend Function FillSPs(ByVal aConfigID As Integer) As Boolean
        Dim dtrSPs As SqlDataReader = Nothing
        Dim dtrTables As SqlDataReader = Nothing
        Dim dtrGetConfig As SqlDataReader = Nothing
        Dim dtrdepend As SqlDataReader = Nothing
        Try
            ndeSPs = _xmlDoc.CreateElement("Procedures")

            dtrSPs = objConfig.GetConfigSPSR(_ConfigID)
            If dtrSPs.HasRows = True Then
                Do While dtrSPs.Read
                    Dim ndeSP As XmlElement = _xmlDoc.CreateElement("Procedure")
                    ndeSP.SetAttribute("title", CType(dtrSPs("title"), String))
                    ndeSP.SetAttribute("name", CType(dtrSPs("name"), String))
                    ndeSP.SetAttribute("type", CType(dtrSPs("sptype"), String))
                    ndeSP.SetAttribute("major", CType(dtrSPs("spmajor"), String))
                    ndeSP.SetAttribute("minor", CType(dtrSPs("spminor"), String))
                    ndeSP.SetAttribute("description", CType(dtrSPs("description"), String))
                    ndeSP.SetAttribute("date", CType(dtrSPs("lastupdated"), String))

                    'links to tables
                    dtrTables = objConfig.GetConfigSPLinkTableSR(CType(dtrSPs("IDConfigSP"), Integer), False)
                    ' GetConfigSPLinkTableSR is called with False as its second argument. Each
                    ' returned row gives a table name and the ConfigID that owns it.
                    If dtrTables.HasRows = True Then
                        Do While dtrTables.Read
                            Dim ndeTable As XmlElement = _xmlDoc.CreateElement("Table")
                            ' Tables of this same configuration need no qpguid, so this branch is
                            ' empty and only the name attribute is set below.
                            If dtrTables("ConfigID") = _ConfigID Then
                            Else
                                Dim bolTable As Boolean = False
                                dtrGetConfig = objConfig.GetSingleConfig(CType(dtrTables("ConfigID"), Integer))
                                If dtrGetConfig.Read Then
                                    'locate which table add in this config to associate
                                    dtrdepend = objConfig.GetConfigDependSR(_ConfigID)
                                    ' The first dependency of _ConfigID with a matching qpGUID
                                    ' sets qpguid and marks the table as covered.
                                    If dtrdepend.HasRows Then
                                        Do While dtrdepend.Read
                                            If dtrdepend("qpGUID") = dtrGetConfig("qpGUID") Then
                                                ndeTable.SetAttribute("qpguid", CType(dtrGetConfig("qpGUID"), String))
                                                bolTable = True
                                                Exit Do
                                            End If
                                        Loop
                                    End If
                                    dtrdepend.Close()
                                    ' With no matching dependency, one is added for _ConfigID from
                                    ' the owning configuration's Title, Name, qpGUID, cMajor,
                                    ' cMinor, cRev and Description, with a reason naming the
                                    ' procedure. The result of AddConfigDepend is not checked, and
                                    ' a notice goes out through SendMsgError.
                                    If bolTable = False Then
                                        objConfig.AddConfigDepend(_ConfigID, CType(dtrGetConfig("Title"), String), CType(dtrGetConfig("Name"), String), CType(dtrGetConfig("qpGUID"), String), CType(dtrGetConfig("cMajor"), Integer), CType(dtrGetConfig("cMinor"), Integer), CType(dtrGetConfig("cRev"), Integer), CType(dtrGetConfig("Description"), String), "Required by stored procedure: " & dtrSPs("name"))
                                        ndeTable.SetAttribute("qpguid", CType(dtrGetConfig("qpGUID"), String))
                                        SendMsgError(Me, New QuickPackEventArgs(CStr("Automatically added dependency because of a reference in the stored procedure: " & dtrSPs("name"))))
                                    End If
                                Else
                                    ' If the owning configuration is missing, the table is still
                                    ' appended below with a name but no qpguid.
                                    SendMsgError(Me, New QuickPackEventArgs(CStr("Can not locate configuration for the reference in the stored procedure: " & dtrSPs("name"))))
                                End If
                                dtrGetConfig.Close()
                            End If
                            ndeTable.SetAttribute("name", CType(dtrTables("name"), String))
                            ndeSP.AppendChild(ndeTable)
                        Loop
                    End If
                    ' The link reader is closed per procedure before the next
                    ' GetConfigSPLinkTableSR call. The Finally closes all four readers, innermost
                    ' first, if an exception interrupts.
                    dtrTables.Close()
                    'child of SPs
                    ndeSPs.AppendChild(ndeSP)
                Loop
            End If
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        Finally
            If dtrdepend IsNot Nothing Then dtrdepend.Close()
            If dtrGetConfig IsNot Nothing Then dtrGetConfig.Close()
            If dtrTables IsNot Nothing Then dtrTables.Close()
            If dtrSPs IsNot Nothing Then dtrSPs.Close()
        End Try
    End Function

#End Region
End Class
