' Fetches configuration data either through a web service proxy or straight from a LAN data-access
' object, picking the route from the connection-type setting on every call. Each query method
' turns any failure into an ApplicationException whose message comes from the shared error
' handler. Two Friend routines fill the cache: ReadDataSet stores a list query's result under a
' key built from function name, table and parameters, and ReadRecord stores one record under a
' "table:id" key. Both match names case-insensitively and store nothing for a pair they do not
' know. Option Strict Off lets the untyped parameter values be passed to typed fetch methods.
Option Strict Off
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace beldaVan.Connector
Partial Public Class Config
    Inherits BaseClass
    ''' <summary>
    ''' Returns the detail DataSet for ConfigID from whichever back end the settings name. If
    ''' TypeOfConnection is neither "WS" nor "LAN", no branch runs and the function returns Nothing
    ''' instead of raising an error.
    ''' </summary>
    Public Function GetConfigDetailsDS(ByVal ConfigID As Integer) As DataSet
        Try
            ' The match is exact and case-sensitive, so "ws" or "Lan" falls through to the empty
            ' result.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    ' A proxy is obtained on every call, and the remote method of the same name
                    ' does the lookup.
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    GetConfigDetailsDS = ws.GetConfigDetailsDS(ConfigID)
                Case "LAN"
                    ' A new ConfigDB is built per call from the LAN location setting, so no
                    ' connection state is kept between calls.
                    Dim da As New ConfigDB(Settings.LANLocation)
                    GetConfigDetailsDS = da.GetConfigDetailsDS(ConfigID)
            End Select
        Catch ex As Exception
            ' The original exception is passed to the error handler, and only the text it returns
            ' travels on in the new ApplicationException.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Maps a ConfigFields row ID to its owning config ID. With an unknown connection type it
    ''' returns 0, the Integer default.
    ''' </summary>
    Public Function GetConfigIDByConfigFieldsID(ByVal ConfigFieldsID As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    GetConfigIDByConfigFieldsID = ws.GetConfigIDByConfigFieldsID(ConfigFieldsID)
                Case "LAN"
                    Dim da As New ConfigDB(Settings.LANLocation)
                    GetConfigIDByConfigFieldsID = da.GetConfigIDByConfigFieldsID(ConfigFieldsID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' PortalID defaults to -1 and is passed unchanged to either back end, so a caller that leaves
    ''' it out sends -1.
    ''' </summary>
    Public Function GetSingleConfigByMaster(ByVal MasterConfigID As Integer, Optional ByVal PortalID As Integer = -1) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim ws As ConfigWS.ConfigWse = GetProxy()
                    GetSingleConfigByMaster = ws.GetSingleConfigByMaster(MasterConfigID, PortalID)
                Case "LAN"
                    Dim da As New ConfigDB(Settings.LANLocation)
                    GetSingleConfigByMaster = da.GetSingleConfigByMaster(MasterConfigID, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
#Region " Cache "
    ''' <summary>
    ''' Runs the list query named by FunctionName for Table and adds its result to the cache with
    ''' the given expiry. A failing fetch is not caught here and goes straight to the caller.
    ''' </summary>
    Friend Overloads Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception, ByVal Parameters As beldaVan.Cache.funcParameters)
        ' Both Table and FunctionName are lowercased before matching, so "ConfigPages" with
        ' "GetConfigPagesDS" hits the same branch as the all-lowercase form.
        Select Case Table.ToLower
            Case "config"
                Select Case FunctionName.ToLower
                    Case "getconfigds"
                        ' The key comes from CacheManager.ReturnKey using the caller's original
                        ' strings and parameters. This query reads two positional parameters,
                        ' index 0 with -1 and index 1 with False as the second indexer argument.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigDS(Parameters(0, -1).Value, Parameters(1, False).Value), expInfo)
                    ' Under table "config", the name "getconfigsections" runs the same
                    ' GetConfigSectionsDS query as "getconfigsectionsds" under "configsections".
                    ' Their keys still differ because the names go into ReturnKey.
                    Case "getconfigsections"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigSectionsDS(Parameters(0, -1).Value), expInfo)
                    Case "getconfigpathsds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigPathsDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configpages"
                Select Case FunctionName.ToLower
                    Case "getconfigpagesds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigPagesDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configsettings"
                Select Case FunctionName.ToLower
                    Case "getconfigsettingsds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigSettingsDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configsections"
                Select Case FunctionName.ToLower
                    Case "getconfigsectionsds"
                        ' The same query as the "getconfigsections" branch, reached through its
                        ' own table and function names.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigSectionsDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configstylelink"
                Select Case FunctionName.ToLower
                    Case "getconfigstylelinkds"
                        ' The style-link query takes no arguments, but the key is still built from
                        ' Parameters, so different parameter sets give separate cache entries
                        ' holding the same data.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigStyleLinkDS(), expInfo)
                End Select
            Case "configfields"
                Select Case FunctionName.ToLower
                    Case "getconfigfieldsds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigFieldsDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configstyles"
                Select Case FunctionName.ToLower
                    Case "getconfigstylesds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigStylesDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configtables"
                Select Case FunctionName.ToLower
                    Case "getconfigtablesds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigTablesDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configtasks"
                Select Case FunctionName.ToLower
                    Case "getconfigtasksds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigTasksDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configtasklink"
                Select Case FunctionName.ToLower
                    Case "getconfigtasklinkds"
                        ' Like the style-link branch, the task-link query takes no arguments while
                        ' the key still includes the parameters.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigTaskLinkDS(), expInfo)
                End Select
            Case "configdepend"
                Select Case FunctionName.ToLower
                    Case "getconfigdependds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigDependDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configfile"
                Select Case FunctionName.ToLower
                    Case "getconfigfileds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigFileDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configmenu"
                Select Case FunctionName.ToLower
                    Case "getconfigmenuds"
                        ' The menu query is the only one here that takes two parameters with -1 as
                        ' the second indexer argument for both.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigMenuDS(Parameters(0, -1).Value, Parameters(1, -1).Value), expInfo)
                End Select
            Case "configroles"
                Select Case FunctionName.ToLower
                    Case "getconfigrolesds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigRolesDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configsp"
                Select Case FunctionName.ToLower
                    Case "getconfigspds"
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigSPDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "configsplink"
                Select Case FunctionName.ToLower
                    Case "getconfigsplinkds"
                        ' The last known pair. A table or function name not listed adds no cache
                        ' entry and reports nothing.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), Me.GetConfigSPLinkDS(), expInfo)
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Caches a single record by ID for the named table. Matching ignores case, but the key keeps
    ''' the caller's text: Table "ConfigFields" with ID 42 gives the key "ConfigFields:42", which
    ''' differs from the key for "configfields:42".
    ''' </summary>
    Friend Overloads Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception)
        Select Case Table.ToLower
            Case "config"
                ' Each branch calls the matching single-record fetch. Any exception from it
                ' escapes to the caller because this routine has no Try block.
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigDS(ID), expInfo)
            Case "configstyleattr"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigStyleAttrDS(ID), expInfo)
            Case "configstylelink"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigStyleLinkDS(ID), expInfo)
            Case "configfields"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigFieldsDS(ID), expInfo)
            Case "configstyles"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigStylesDS(ID), expInfo)
            Case "configtables"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigTablesDS(ID), expInfo)
            Case "configtasklink"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigTaskLinkDS(ID), expInfo)
            Case "configtasks"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigTasksDS(ID), expInfo)
            Case "configdepend"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigDependDS(ID), expInfo)
            Case "configfile"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigFileDS(ID), expInfo)
            Case "configmenu"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigMenuDS(ID), expInfo)
            Case "configpages"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigPagesDS(ID), expInfo)
            Case "configroles"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigRolesDS(ID), expInfo)
            Case "configsections"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigSectionsDS(ID), expInfo)
            Case "configsettings"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigSettingsDS(ID), expInfo)
            Case "configsp"
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigSPDS(ID), expInfo)
            Case "configsplink"
                ' An unlisted table falls through the Select and nothing is cached.
                Cache.Add(Table & ":" & ID, Me.GetSingleConfigSPLinkDS(ID), expInfo)
        End Select
    End Sub
#End Region
End Class
End Namespace
