' Forwards each call for config styles, tables, task links and tasks, with its arguments
' unchanged, to a same-named method on one of two back ends. The back end is chosen per call from
' Settings.TypeOfConnection. With "WS", the method gets a ConfigWS.ConfigWse proxy from GetProxy
' and calls it. With "LAN", it builds a new Data.ConfigDB on Settings.LANLocation, sets
' ThrowErrors to True and calls it. Nothing is cached between calls, so a change to either setting
' applies on the next call. Any failure in either path comes back as an ApplicationException built
' from Exceptions.HandleError.
Namespace beldaVan.Connector
    Partial Public Class Config
        Inherits BaseClass

#Region "ConfigStyles"

        ''' <summary>
        ''' Returns whatever DataSet the chosen back end produces for IDConfigStyles. If
        ''' TypeOfConnection matches neither case, no Return runs and the function ends with its
        ''' default value, so the caller gets Nothing rather than an exception.
        ''' </summary>
        Public Function GetSingleConfigStylesDS(ByVal IDConfigStyles As Integer) As DataSet

            ' Declared outside the Select so that only the WS branch assigns it; the LAN branch
            ' works with its own local ConfigDB, and the two objects never meet.
            Dim objConfigStyles As ConfigWS.ConfigWse
            Try

                ' The setting is read again on every call, so one instance of this class can
                ' switch back ends between calls without being rebuilt; a value matched by neither
                ' case skips both branches.
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigStyles = GetProxy()
                        Return objConfigStyles.GetSingleConfigStylesDS(IDConfigStyles)
                    Case "LAN"
                        ' A fresh ConfigDB is created for each call with the current
                        ' Settings.LANLocation, so a changed location takes effect on the very
                        ' next request.
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        ' Set on the new instance before the method call so the flag is already in
                        ' force when the call runs; dropping this line leaves the instance with
                        ' whatever default its class gives the flag.
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigStylesDS(IDConfigStyles)
                End Select

            Catch ex As Exception
                ' Only the text from HandleError survives, because the caught exception is not
                ' attached as InnerException, so its type and stack trace do not reach the caller.
                ' Failures from GetProxy or from the ConfigDB constructor end up here too.
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Same routing as GetSingleConfigStylesDS, but the result is a Transport.ConfigStyles
        ''' object handed back as the back end returns it. An unmatched connection type yields
        ''' Nothing.
        ''' </summary>
        Public Function GetSingleConfigStylesOBJ(ByVal IDConfigStyles As Integer) As Transport.ConfigStyles

            Dim objConfigStyles As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigStyles = GetProxy()
                        Return objConfigStyles.GetSingleConfigStylesOBJ(IDConfigStyles)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigStylesOBJ(IDConfigStyles)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

#End Region

#Region "ConfigTables"

        ''' <summary>
        ''' Returns the back end's Boolean unchanged. An unmatched connection type returns False,
        ''' which the caller cannot tell apart from a False given by either back end.
        ''' </summary>
        Public Function DeleteConfigTables(ByVal IDConfigTables As Integer) As Boolean

            Dim objConfigTables As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.DeleteConfigTables(IDConfigTables)
                    Case "LAN"
                        Dim objConfigTables2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables2.ThrowErrors = True
                        Return objConfigTables2.DeleteConfigTables(IDConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' All eleven arguments go positionally, in the same order, to both back ends, so adding or
        ''' reordering a parameter means changing both call sites. The result is the back end's
        ''' Integer, or 0 when neither case matches.
        ''' </summary>
        Public Function AddConfigTables(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Integer

            Dim objConfigTables As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        ' textImage is the only Boolean here; the other flag-like values such as
                        ' Translated, Logging and Release travel as Integers and are not
                        ' range-checked at this layer.
                        Return objConfigTables.AddConfigTables(ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone)
                    Case "LAN"
                        Dim objConfigTables2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables2.ThrowErrors = True
                        Return objConfigTables2.AddConfigTables(ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' The array is taken ByRef and passed on as the same variable. If the back end's parameter
        ''' is also ByRef, an array it assigns there becomes the caller's array. Nothing or an empty
        ''' array is not checked here and reaches the back end as given.
        ''' </summary>
        Public Function SaveAllConfigTables(ByRef objConfigTables() As Transport.ConfigTables) As Integer

            Dim objConfigTables2 As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables2 = GetProxy()
                        Return objConfigTables2.SaveAllConfigTables(objConfigTables)
                    Case "LAN"
                        Dim objConfigTables3 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables3.ThrowErrors = True
                        Return objConfigTables3.SaveAllConfigTables(objConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Single-object counterpart of SaveAllConfigTables with the same ByRef pass-through. The
        ''' result is the back end's Integer, or 0 for an unmatched connection type.
        ''' </summary>
        Public Function SaveConfigTables(ByRef objConfigTables As Transport.ConfigTables) As Integer

            Dim objConfigTables2 As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables2 = GetProxy()
                        Return objConfigTables2.SaveConfigTables(objConfigTables)
                    Case "LAN"
                        Dim objConfigTables3 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables3.ThrowErrors = True
                        Return objConfigTables3.SaveConfigTables(objConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Takes IDConfigTables first, followed by the same eleven values as AddConfigTables in the
        ''' same order, and returns the back end's Boolean. It returns False when neither case
        ''' matches.
        ''' </summary>
        Public Function UpdateConfigTables(ByVal IDConfigTables As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Boolean

            Dim objConfigTables As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.UpdateConfigTables(IDConfigTables, ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone)
                    Case "LAN"
                        Dim objConfigTables2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables2.ThrowErrors = True
                        Return objConfigTables2.UpdateConfigTables(IDConfigTables, ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Only the ID crosses this layer, so whatever change the back end makes to the record is
        ''' decided entirely there. Its Integer result is returned as is, or 0 if the connection
        ''' type is unmatched.
        ''' </summary>
        Public Function FlipConfigTablesRelease(ByVal IDConfigTables As Integer) As Integer

            Dim objConfigTables As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.FlipConfigTablesRelease(IDConfigTables)
                    Case "LAN"
                        Dim objConfigTables2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables2.ThrowErrors = True
                        Return objConfigTables2.FlipConfigTablesRelease(IDConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Forwards only the source ID. The Integer result comes straight from the back end and is
        ''' 0 when neither connection case applies.
        ''' </summary>
        Public Function CopyConfigTables(ByVal IDConfigTables As Integer) As Integer

            Dim objConfigTables As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.CopyConfigTables(IDConfigTables)
                    Case "LAN"
                        Dim objConfigTables2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTables2.ThrowErrors = True
                        Return objConfigTables2.CopyConfigTables(IDConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Keyed by ConfigID rather than by an IDConfigTables value. The DataSet returned is
        ''' exactly what the chosen back end produces for that ConfigID.
        ''' </summary>
        Public Function GetConfigTablesDS(ByVal ConfigID As Integer) As DataSet

            Dim objConfigTables As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.GetConfigTablesDS(ConfigID)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetConfigTablesDS(ConfigID)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Returns the back end's array reference directly. An unmatched connection type gives
        ''' Nothing rather than an empty array, so a caller that loops over the result needs to test
        ''' for Nothing first.
        ''' </summary>
        Public Function GetConfigTablesOBJ(ByVal ConfigID As Integer) As Transport.ConfigTables()

            Dim objConfigTables As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.GetConfigTablesOBJ(ConfigID)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetConfigTablesOBJ(ConfigID)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Single-record lookup by IDConfigTables, returned as a DataSet; it pairs with
        ''' GetSingleConfigTablesOBJ, which returns a Transport object for the same ID.
        ''' </summary>
        Public Function GetSingleConfigTablesDS(ByVal IDConfigTables As Integer) As DataSet

            Dim objConfigTables As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.GetSingleConfigTablesDS(IDConfigTables)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigTablesDS(IDConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Returns the Transport.ConfigTables object from the back end unchanged, or Nothing when
        ''' neither connection case matches.
        ''' </summary>
        Public Function GetSingleConfigTablesOBJ(ByVal IDConfigTables As Integer) As Transport.ConfigTables

            Dim objConfigTables As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTables = GetProxy()
                        Return objConfigTables.GetSingleConfigTablesOBJ(IDConfigTables)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigTablesOBJ(IDConfigTables)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

#End Region

#Region " ConfigTaskLink "

        ''' <summary>
        ''' Deletes by IDConfigTaskLink through the chosen back end. The Boolean is passed through
        ''' unchanged, and it is False for an unmatched connection type.
        ''' </summary>
        Public Function DeleteConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Boolean

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.DeleteConfigTaskLink(IDConfigTaskLink)
                    Case "LAN"
                        Dim objConfigTaskLink2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink2.ThrowErrors = True
                        Return objConfigTaskLink2.DeleteConfigTaskLink(IDConfigTaskLink)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' LastExecution is a Date, which is a value type, so passing Nothing gives Date.MinValue
        ''' rather than a null. TimeInterval is a String that is forwarded unparsed, so its format
        ''' is only checked, if at all, by the back end.
        ''' </summary>
        Public Function AddConfigTaskLink(ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Integer

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        ' The eight arguments keep the same order in both branches;
                        ' UpdateConfigTaskLink repeats this list after the ID, so any change to it
                        ' must be made in all four call sites.
                        Return objConfigTaskLink.AddConfigTaskLink(PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval)
                    Case "LAN"
                        Dim objConfigTaskLink2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink2.ThrowErrors = True
                        Return objConfigTaskLink2.AddConfigTaskLink(PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' The task-link array is forwarded ByRef, with the same pass-through behaviour as
        ''' SaveAllConfigTables. The Integer count or code comes from the back end, and it is 0 when
        ''' neither case matches.
        ''' </summary>
        Public Function SaveAllConfigTaskLink(ByRef objConfigTaskLink() As Transport.ConfigTaskLink) As Integer

            Dim objConfigTaskLink2 As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink2 = GetProxy()
                        Return objConfigTaskLink2.SaveAllConfigTaskLink(objConfigTaskLink)
                    Case "LAN"
                        Dim objConfigTaskLink3 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink3.ThrowErrors = True
                        Return objConfigTaskLink3.SaveAllConfigTaskLink(objConfigTaskLink)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Single task-link save, forwarded ByRef so that a replacement object assigned by a ByRef
        ''' back-end parameter reaches the caller's variable.
        ''' </summary>
        Public Function SaveConfigTaskLink(ByRef objConfigTaskLink As Transport.ConfigTaskLink) As Integer

            Dim objConfigTaskLink2 As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink2 = GetProxy()
                        Return objConfigTaskLink2.SaveConfigTaskLink(objConfigTaskLink)
                    Case "LAN"
                        Dim objConfigTaskLink3 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink3.ThrowErrors = True
                        Return objConfigTaskLink3.SaveConfigTaskLink(objConfigTaskLink)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Carries IDConfigTaskLink plus the same eight values as AddConfigTaskLink, in the same
        ''' order. It returns the back end's Boolean, or False when the connection type is
        ''' unmatched.
        ''' </summary>
        Public Function UpdateConfigTaskLink(ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Boolean

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.UpdateConfigTaskLink(IDConfigTaskLink, PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval)
                    Case "LAN"
                        Dim objConfigTaskLink2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink2.ThrowErrors = True
                        Return objConfigTaskLink2.UpdateConfigTaskLink(IDConfigTaskLink, PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Only the ID is forwarded. The Integer result is whatever the back end reports, or 0 when
        ''' neither case applies.
        ''' </summary>
        Public Function CopyConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Integer

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.CopyConfigTaskLink(IDConfigTaskLink)
                    Case "LAN"
                        Dim objConfigTaskLink2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink2.ThrowErrors = True
                        Return objConfigTaskLink2.CopyConfigTaskLink(IDConfigTaskLink)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Takes no filter arguments, so callers cannot narrow the result through this method, even
        ''' though the LAN back end's method accepts three arguments.
        ''' </summary>
        Public Function GetConfigTaskLinkDS() As DataSet

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.GetConfigTaskLinkDS()
                    Case "LAN"
                        Dim objConfigTaskLink2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink2.ThrowErrors = True
                        ' The LAN overload is always called here with -1, -1 and True, while the
                        ' WS call passes no arguments. Editing these constants changes only LAN
                        ' results, so the two paths could then disagree for the same request.
                        Return objConfigTaskLink2.GetConfigTaskLinkDS(-1, -1, True)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Object-array counterpart of GetConfigTaskLinkDS with the same fixed LAN arguments. It
        ''' returns Nothing, not an empty array, when neither connection case matches.
        ''' </summary>
        Public Function GetConfigTaskLinkOBJ() As Transport.ConfigTaskLink()

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.GetConfigTaskLinkOBJ()
                    Case "LAN"
                        Dim objConfigTaskLink2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTaskLink2.ThrowErrors = True
                        ' Keep these three values identical to the ones in GetConfigTaskLinkDS so
                        ' the DataSet and object forms describe the same rows on LAN.
                        Return objConfigTaskLink2.GetConfigTaskLinkOBJ(-1, -1, True)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Looks up one task link by its ID and returns the back end's DataSet unchanged, or
        ''' Nothing when the connection type is unmatched.
        ''' </summary>
        Public Function GetSingleConfigTaskLinkDS(ByVal IDConfigTaskLink As Integer) As DataSet

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.GetSingleConfigTaskLinkDS(IDConfigTaskLink)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigTaskLinkDS(IDConfigTaskLink)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Returns one Transport.ConfigTaskLink from the back end, or Nothing when neither case
        ''' matches. Any back-end failure surfaces as an ApplicationException.
        ''' </summary>
        Public Function GetSingleConfigTaskLinkOBJ(ByVal IDConfigTaskLink As Integer) As Transport.ConfigTaskLink

            Dim objConfigTaskLink As ConfigWS.ConfigWse
            Try

                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTaskLink = GetProxy()
                        Return objConfigTaskLink.GetSingleConfigTaskLinkOBJ(IDConfigTaskLink)
                    Case "LAN"
                        Dim objConfig As New Data.ConfigDB(Settings.LANLocation)
                        objConfig.ThrowErrors = True
                        Return objConfig.GetSingleConfigTaskLinkOBJ(IDConfigTaskLink)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

#End Region

#Region " ConfigTasks "

        ''' <summary>
        ''' Deletes a task by IDConfigTasks. The Boolean comes straight from the back end, and False
        ''' is also the result for an unmatched connection type.
        ''' </summary>
        Public Function DeleteConfigTasks(ByVal IDConfigTasks As Integer) As Boolean

            Dim objConfigTasks As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTasks = GetProxy()
                        Return objConfigTasks.DeleteConfigTasks(IDConfigTasks)
                    Case "LAN"
                        Dim objConfigTasks2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTasks2.ThrowErrors = True
                        Return objConfigTasks2.DeleteConfigTasks(IDConfigTasks)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Fifteen arguments are forwarded positionally to both back ends in one fixed order.
        ''' taskGUID, taskVersion and PubKeyToken are plain Strings passed unparsed, so no format
        ''' check happens at this layer, and 0 is returned when neither case matches.
        ''' </summary>
        Public Function AddConfigTasks(ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Integer

            Dim objConfigTasks As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTasks = GetProxy()
                        Return objConfigTasks.AddConfigTasks(ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)
                    Case "LAN"
                        Dim objConfigTasks2 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTasks2.ThrowErrors = True
                        Return objConfigTasks2.AddConfigTasks(ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' The task array is forwarded ByRef, with the same pass-through behaviour as the other
        ''' SaveAll methods. The back end's Integer is returned unchanged, or 0 for an unmatched
        ''' connection type.
        ''' </summary>
        Public Function SaveAllConfigTasks(ByRef objConfigTasks() As Transport.ConfigTasks) As Integer

            Dim objConfigTasks2 As ConfigWS.ConfigWse
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        objConfigTasks2 = GetProxy()
                        Return objConfigTasks2.SaveAllConfigTasks(objConfigTasks)
                    Case "LAN"
                        Dim objConfigTasks3 As New Data.ConfigDB(Settings.LANLocation)
                        objConfigTasks3.ThrowErrors = True
                        Return objConfigTasks3.SaveAllConfigTasks(objConfigTasks)
                End Select

            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

#End Region

    End Class
End Namespace
