' Routes each configuration role, section and setting operation to one of two back ends, chosen on
' every call from Settings.TypeOfConnection. "WS" sends the call through the ConfigWS.ConfigWse
' proxy that GetProxy supplies, and "LAN" sends it to a new beldaVan.Data.ConfigDB built on
' Settings.LANLocation. Each public function passes its arguments through unchanged and returns
' the back end's result as its own. Settings, and whatever GetProxy draws on, is the only state
' the methods share, so nothing is cached between calls and no call order is needed. Any exception
' is caught and rethrown as an ApplicationException whose message comes from
' Exceptions.HandleError.
Option Strict Off
Option Explicit On 

Imports beldaVan.Transport

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Web.Services2

Namespace beldaVan.Connector
    Partial Public Class Config
        Inherits BaseClass

        ''' <summary>
        ''' Sends the six role fields for row IDConfigRoles to the selected back end, in declared
        ''' order, and returns that back end's Boolean. If TypeOfConnection matches neither case, no
        ''' branch runs and the function returns False, the default of its result variable, without
        ''' raising an error.
        ''' </summary>
        Public Function UpdateConfigRoles(ByVal IDConfigRoles As Integer, ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, _
                                ByVal Description As String, ByVal Release As Integer) As Boolean
            Try

                ' The selector is read fresh on every call, so changing Settings.TypeOfConnection
                ' between two calls switches back ends at once. There is no Case Else, so any
                ' value other than "WS" or "LAN" simply falls through.
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        ' Option Strict Off is in effect, so the value GetProxy returns is
                        ' converted to ConfigWS.ConfigWse at run time. If it cannot be converted,
                        ' the resulting cast exception is raised inside the Try and wrapped like
                        ' any other error.
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        UpdateConfigRoles = myWS.UpdateConfigRoles(IDConfigRoles, ConfigID, RoleCode, RoleName, Description, Release)
                    Case "LAN"
                        ' A new ConfigDB is built for this single call from the current
                        ' Settings.LANLocation. No instance is kept on the class, so a change to
                        ' the location applies from the next LAN call onward.
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        ' ThrowErrors is set before the data call so that the flag is already in
                        ' effect while that call runs. ConfigDB decides what the flag changes;
                        ' anything it throws lands in the Catch below.
                        myData.ThrowErrors = True
                        UpdateConfigRoles = myData.UpdateConfigRoles(IDConfigRoles, ConfigID, RoleCode, RoleName, Description, Release)
                End Select

            Catch ex As Exception
                ' The caught exception is not passed on as the inner exception. Callers receive a
                ' new ApplicationException carrying only what Exceptions.HandleError returns, so
                ' that message is the only place the original error detail can survive.
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Forwards IDConfigRoles to the back end's FlipConfigRolesRelease and returns its Integer
        ''' unchanged. If the connection type is unrecognised, the result is 0.
        ''' </summary>
        Public Function FlipConfigRolesRelease(ByVal IDConfigRoles As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        FlipConfigRolesRelease = myWS.FlipConfigRolesRelease(IDConfigRoles)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        FlipConfigRolesRelease = myData.FlipConfigRolesRelease(IDConfigRoles)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns the Integer from the back end's CopyConfigRoles as is. If neither case matches,
        ''' the result is 0, so a 0 here does not by itself show whether a back end produced it.
        ''' </summary>
        Public Function CopyConfigRoles(ByVal IDConfigRoles As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        CopyConfigRoles = myWS.CopyConfigRoles(IDConfigRoles)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        CopyConfigRoles = myData.CopyConfigRoles(IDConfigRoles)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns the DataSet that the back end builds for the parent ConfigID. If neither case
        ''' matches, the result is Nothing, and a caller that reads tables from it will fail with a
        ''' NullReferenceException.
        ''' </summary>
        Public Function GetConfigRolesDS(ByVal ConfigID As Integer) As DataSet
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetConfigRolesDS = myWS.GetConfigRolesDS(ConfigID)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetConfigRolesDS = myData.GetConfigRolesDS(ConfigID)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Assigns the back end's array to a ConfigRoles() result. Under Option Strict Off this
        ''' conversion is checked only at run time, so a mismatched element type fails inside the
        ''' Try and reaches the caller wrapped. If neither case matches, the result is Nothing
        ''' rather than an empty array.
        ''' </summary>
        Public Function GetConfigRolesOBJ(ByVal ConfigID As Integer) As ConfigRoles()
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetConfigRolesOBJ = myWS.GetConfigRolesOBJ(ConfigID)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetConfigRolesOBJ = myData.GetConfigRolesOBJ(ConfigID)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Takes a role row ID, while GetConfigRolesDS takes the parent ConfigID. Both keys are
        ''' Integer, so passing one in place of the other compiles, and only the back end's result
        ''' shows the mistake.
        ''' </summary>
        Public Function GetSingleConfigRolesDS(ByVal IDConfigRoles As Integer) As DataSet
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetSingleConfigRolesDS = myWS.GetSingleConfigRolesDS(IDConfigRoles)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetSingleConfigRolesDS = myData.GetSingleConfigRolesDS(IDConfigRoles)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns a single ConfigRoles for row IDConfigRoles. The result is Nothing when the
        ''' connection type matches neither case.
        ''' </summary>
        Public Function GetSingleConfigRolesOBJ(ByVal IDConfigRoles As Integer) As ConfigRoles
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetSingleConfigRolesOBJ = myWS.GetSingleConfigRolesOBJ(IDConfigRoles)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetSingleConfigRolesOBJ = myData.GetSingleConfigRolesOBJ(IDConfigRoles)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns the back end's Boolean for deleting section row IDConfigSections. False comes
        ''' back both when the back end reports False and when no case matches, so False alone
        ''' cannot tell the two apart.
        ''' </summary>
        Public Function DeleteConfigSections(ByVal IDConfigSections As Integer) As Boolean
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        DeleteConfigSections = myWS.DeleteConfigSections(IDConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        DeleteConfigSections = myData.DeleteConfigSections(IDConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Takes 33 arguments and passes them positionally, in declared order, to both back ends.
        ''' Many neighbours share a type, such as the String run from ConfigLink to IDField or the
        ''' Integers Release and ReleaseVal. A reordering in any of the three signatures would still
        ''' compile and silently shift values, so a change must be made in all three lists together.
        ''' </summary>
        Public Function AddConfigSections(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, _
                                ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, _
                                ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, _
                                ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, _
                                ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, _
                                ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        ' This argument list must match the proxy's AddConfigSections parameter
                        ' for parameter; the LAN call below repeats the same list and must stay in
                        ' step with it.
                        AddConfigSections = myWS.AddConfigSections(ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        AddConfigSections = myData.AddConfigSections(ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' ByRef lets the back-end method put a different array into the caller's variable, but
        ''' only if that method also declares its parameter ByRef. The Integer it returns is passed
        ''' through unchanged, and is 0 when no case matches.
        ''' </summary>
        Public Function SaveAllConfigSections(ByRef objConfigSections() As ConfigSections) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        SaveAllConfigSections = myWS.SaveAllConfigSections(objConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        SaveAllConfigSections = myData.SaveAllConfigSections(objConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Passes one ConfigSections object ByRef, so the caller's variable can end up pointing at
        ''' a different object than it passed in. That happens only if the back end assigns to its
        ''' own ByRef parameter.
        ''' </summary>
        Public Function SaveConfigSections(ByRef objConfigSections As ConfigSections) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        SaveConfigSections = myWS.SaveConfigSections(objConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        SaveConfigSections = myData.SaveConfigSections(objConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Uses the same 33 fields as AddConfigSections with IDConfigSections in front, 34 in all,
        ''' and returns a Boolean instead of an Integer. Any field added to the Add list needs the
        ''' same place here and in both back-end calls.
        ''' </summary>
        Public Function UpdateConfigSections(ByVal IDConfigSections As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal _
                                        EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal _
                                        DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, _
                                     ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, _
                                     ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, _
                                     ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, _
                                     ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Boolean
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        ' Keeps IDConfigSections as the first positional argument. Without it the
                        ' list would line up with AddConfigSections and every later value would be
                        ' off by one.
                        UpdateConfigSections = myWS.UpdateConfigSections(IDConfigSections, ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        UpdateConfigSections = myData.UpdateConfigSections(IDConfigSections, ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Forwards IDConfigSections to the back end's FlipConfigSectionsRelease and returns its
        ''' Integer. The result is 0 if neither connection case applies.
        ''' </summary>
        Public Function FlipConfigSectionsRelease(ByVal IDConfigSections As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        FlipConfigSectionsRelease = myWS.FlipConfigSectionsRelease(IDConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        FlipConfigSectionsRelease = myData.FlipConfigSectionsRelease(IDConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns whatever Integer the back end's CopyConfigSections yields for IDConfigSections.
        ''' The default of 0 applies when TypeOfConnection is unrecognised.
        ''' </summary>
        Public Function CopyConfigSections(ByVal IDConfigSections As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        CopyConfigSections = myWS.CopyConfigSections(IDConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        CopyConfigSections = myData.CopyConfigSections(IDConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Lists sections by the parent ConfigID and returns the back end's DataSet unchanged. The
        ''' result is Nothing when no case matches.
        ''' </summary>
        Public Function GetConfigSectionsDS(ByVal ConfigID As Integer) As DataSet
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetConfigSectionsDS = myWS.GetConfigSectionsDS(ConfigID)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetConfigSectionsDS = myData.GetConfigSectionsDS(ConfigID)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns the ConfigSections() from the back end for ConfigID, converted at run time under
        ''' Option Strict Off. The result is Nothing, not an empty array, when the connection type
        ''' is unrecognised.
        ''' </summary>
        Public Function GetConfigSectionsOBJ(ByVal ConfigID As Integer) As ConfigSections()
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetConfigSectionsOBJ = myWS.GetConfigSectionsOBJ(ConfigID)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetConfigSectionsOBJ = myData.GetConfigSectionsOBJ(ConfigID)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Keyed by a section row ID rather than a ConfigID, so it pairs with
        ''' GetSingleConfigSectionsOBJ, not with GetConfigSectionsDS.
        ''' </summary>
        Public Function GetSingleConfigSectionsDS(ByVal IDConfigSections As Integer) As DataSet
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetSingleConfigSectionsDS = myWS.GetSingleConfigSectionsDS(IDConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetSingleConfigSectionsDS = myData.GetSingleConfigSectionsDS(IDConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns one ConfigSections for IDConfigSections, or Nothing if neither back end is
        ''' selected.
        ''' </summary>
        Public Function GetSingleConfigSectionsOBJ(ByVal IDConfigSections As Integer) As ConfigSections
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        GetSingleConfigSectionsOBJ = myWS.GetSingleConfigSectionsOBJ(IDConfigSections)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        GetSingleConfigSectionsOBJ = myData.GetSingleConfigSectionsOBJ(IDConfigSections)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Deletes by setting row ID and returns the back end's Boolean. As with
        ''' DeleteConfigSections, a default False from an unmatched connection type looks the same
        ''' as a False reported by the back end.
        ''' </summary>
        Public Function DeleteConfigSettings(ByVal IDConfigSettings As Integer) As Boolean
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        DeleteConfigSettings = myWS.DeleteConfigSettings(IDConfigSettings)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        DeleteConfigSettings = myData.DeleteConfigSettings(IDConfigSettings)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Passes twelve arguments positionally to both back ends. Release, Required, IsNew,
        ''' SectionID, SectionType and SectionPortalID are six consecutive Integers, so swapping any
        ''' two would compile unnoticed. Required and IsNew stay Integer here and are forwarded
        ''' exactly as received.
        ''' </summary>
        Public Function AddConfigSettings(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, _
                           ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, _
                           ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        AddConfigSettings = myWS.AddConfigSettings(ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        AddConfigSettings = myData.AddConfigSettings(ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Forwards the ConfigSettings array ByRef; the caller's variable changes only if the
        ''' back-end method assigns to its own ByRef parameter. The Integer result is 0 when no case
        ''' matches.
        ''' </summary>
        Public Function SaveAllConfigSettings(ByRef objConfigSettings() As ConfigSettings) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        SaveAllConfigSettings = myWS.SaveAllConfigSettings(objConfigSettings)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        SaveAllConfigSettings = myData.SaveAllConfigSettings(objConfigSettings)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Saves a single ConfigSettings object through the selected back end and returns its
        ''' Integer. The object is passed ByRef, just as in SaveConfigSections.
        ''' </summary>
        Public Function SaveConfigSettings(ByRef objConfigSettings As ConfigSettings) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        SaveConfigSettings = myWS.SaveConfigSettings(objConfigSettings)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        SaveConfigSettings = myData.SaveConfigSettings(objConfigSettings)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Uses the AddConfigSettings argument list with IDConfigSettings first, thirteen in all,
        ''' and returns a Boolean. Both back-end calls below must keep that exact order.
        ''' </summary>
        Public Function UpdateConfigSettings(ByVal IDConfigSettings As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Boolean
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        UpdateConfigSettings = myWS.UpdateConfigSettings(IDConfigSettings, ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        UpdateConfigSettings = myData.UpdateConfigSettings(IDConfigSettings, ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Forwards IDConfigSettings to the back end's FlipConfigSettingsRelease and returns its
        ''' Integer. An unrecognised connection type yields 0.
        ''' </summary>
        Public Function FlipConfigSettingsRelease(ByVal IDConfigSettings As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        FlipConfigSettingsRelease = myWS.FlipConfigSettingsRelease(IDConfigSettings)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        FlipConfigSettingsRelease = myData.FlipConfigSettingsRelease(IDConfigSettings)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function

        ''' <summary>
        ''' Returns the back end's CopyConfigSettings result for IDConfigSettings. Like every other
        ''' function here, any failure reaches the caller as an ApplicationException built from
        ''' Exceptions.HandleError.
        ''' </summary>
        Public Function CopyConfigSettings(ByVal IDConfigSettings As Integer) As Integer
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim myWS As ConfigWS.ConfigWse = GetProxy()
                        CopyConfigSettings = myWS.CopyConfigSettings(IDConfigSettings)
                    Case "LAN"
                        Dim myData As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        myData.ThrowErrors = True
                        CopyConfigSettings = myData.CopyConfigSettings(IDConfigSettings)
                End Select

            Catch ex As Exception
                Throw New System.ApplicationException(Exceptions.HandleError(ex))
            End Try
        End Function
    End Class
End Namespace
