' Routes create, read, update, copy and delete calls for three kinds of configuration record
' (ConfigTasks, ConfigDepend and ConfigFile) to one of two backends, chosen at call time from
' Settings.TypeOfConnection. Under "WS" each method gets a ConfigWse proxy from GetProxy and
' forwards its arguments unchanged. Under "LAN" it builds a fresh ConfigDB on
' Settings.LANLocation, turns on ThrowErrors and makes the same call there. No state is kept
' between calls, so Settings, read anew by every method, is the only shared input. Any exception
' is passed to Exceptions.HandleError and rethrown as an ApplicationException, and a connection
' type that matches neither branch makes the method return its type's default: 0, False or
' Nothing.
Imports beldaVan.Core.Interfaces
Imports beldaVan.Core
Imports beldaVan.Data
Imports beldaVan.Transport

Imports System.Web.Services.Protocols
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports ConfigWS
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary


Imports Microsoft.Practices.EnterpriseLibrary.Caching.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Web.Services2

Imports System.Web

Namespace beldaVan.Connector

    Partial Public Class Config
        Inherits BaseClass

#Region " Configuration "
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save ConfigTasks
        ''' </summary>
        ''' <param name="objConfigTasks">ConfigTasks object</param>
        ''' <returns>ID of inserted</returns>
        ''' -----------------------------------------------------------------------------
        Public Function SaveConfigTasks(ByRef objConfigTasks As beldaVan.Transport.ConfigTasks) As Integer

            ' Getting the proxy and building ConfigDB both sit inside the Try. A failure at either
            ' step is therefore reported through the same Catch as a failure of the save itself.
            Try
                ' The setting is read on every call and never cached, so changing it between calls
                ' switches the backend for the next call. For example, "WS" takes the proxy branch
                ' and "LAN" the database branch. Any other value skips both, and this Integer
                ' function returns 0 without touching either backend.
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        ' A new proxy is requested from GetProxy on each call and nothing here
                        ' keeps it, so any per-call setup of the proxy belongs in GetProxy.
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The object is handed to the remote call as it is. The Integer the
                        ' service returns becomes this method's result, which the summary calls
                        ' the ID of the inserted record.
                        Return objConfigWse.SaveConfigTasks(objConfigTasks)

                    Case "LAN"
                        ' A new ConfigDB is built on every call from Settings.LANLocation. No
                        ' data-layer instance is shared between methods or between calls.
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        ' ThrowErrors is set on the fresh instance before its first use, so
                        ' whatever it governs in ConfigDB is already in force for the save below.
                        ' An exception that escapes is handled by the Catch.
                        Config.ThrowErrors = True

                        ' The parameter is ByRef and is passed straight on. If
                        ' ConfigDB.SaveConfigTasks also takes it ByRef and assigns a new object,
                        ' the caller's variable ends up holding that object.
                        Return Config.SaveConfigTasks(objConfigTasks)

                End Select
            Catch e As System.Exception

                ' Exceptions.HandleError receives the original exception, and only the String it
                ' returns becomes the new exception's message. The original is not attached as
                ' InnerException, so callers get only that text.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Update ConfigTasks
        ''' </summary>
        ''' <param name="IDConfigTasks">ID to update</param>
        ''' <param name="ConfigID">ConfigID of object</param>
        ''' <param name="Title">Title of object</param>
        ''' <param name="TaskID">TaskID of object</param>
        ''' <param name="TimeInterval">TimeInterval of object</param>
        ''' <param name="Description">Description of object</param>
        ''' <param name="AssemblyName">AssemblyName of object</param>
        ''' <param name="Culture">Culture of object</param>
        ''' <param name="PubKeyToken">PubKeyToken of object</param>
        ''' <param name="ClassName">ClassName of object</param>
        ''' <param name="taskType">taskType of object</param>    
        ''' <returns>True:success, false:failure</returns>
        ''' -----------------------------------------------------------------------------
        Public Function UpdateConfigTasks(ByVal IDConfigTasks As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Boolean

            ' The Boolean comes straight from the backend. With a connection type outside "WS" and
            ' "LAN" the method returns False without calling anything, and the result alone does
            ' not distinguish that case from a failed update.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' All sixteen values are passed by position, in the same order in both
                        ' branches: taskGUID follows TimeInterval and taskVersion follows
                        ' AssemblyName. Adding or reordering a parameter means changing this call,
                        ' the LAN call below and both backend signatures together.
                        Return objConfigWse.UpdateConfigTasks(IDConfigTasks, ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        ' The flag has to be set in every method because each one builds its own
                        ' ConfigDB. A method that left this line out would call a ConfigDB without
                        ' it.
                        Config.ThrowErrors = True

                        ' The argument list is identical to the WS branch, so both connection
                        ' types receive the same field values.
                        Return Config.UpdateConfigTasks(IDConfigTasks, ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)

                End Select
            Catch e As System.Exception

                ' Every failure surfaces as an ApplicationException. A caller trying to catch a
                ' more specific type thrown by the proxy or ConfigDB, such as a SoapException,
                ' will not see it here.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Copy ConfigTasks
        ''' </summary>
        ''' <param name="IDConfigTasks">ConfigTasks to copy</param>
        ''' <returns>Id of new ConfigTasks</returns>
        ''' -----------------------------------------------------------------------------
        Public Function CopyConfigTasks(ByVal IDConfigTasks As Integer) As Integer

            ' Only the source record's ID goes to the backend. The backend makes the copy and
            ' returns the new record's ID, so no record fields pass through this class.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The Integer from the service is returned unchanged as the ID of the
                        ' copy.
                        Return objConfigWse.CopyConfigTasks(IDConfigTasks)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' Under "LAN" the copy is made by ConfigDB.CopyConfigTasks on the database
                        ' at LANLocation.
                        Return Config.CopyConfigTasks(IDConfigTasks)

                End Select
            Catch e As System.Exception

                ' The Catch always throws, so this method never returns a partial or default ID
                ' after a failure.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get all ConfigTasks
        ''' </summary>
        ''' <returns>all ConfigTasks in dataset</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetConfigTasksDS(ByVal ConfigID As Integer) As DataSet

            ' ConfigID is passed on unchanged and the backend decides which task rows belong to
            ' it. With an unmatched connection type the result is Nothing, so code that binds the
            ' DataSet should check for it.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' Under "WS" the DataSet is built by the service and returned exactly as
                        ' the proxy delivers it.
                        Return objConfigWse.GetConfigTasksDS(ConfigID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' Under "LAN" the DataSet comes directly from ConfigDB, with no further
                        ' processing here.
                        Return Config.GetConfigTasksDS(ConfigID)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get all ConfigTasks
        ''' </summary>
        ''' <returns>all ConfigTasks in array</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetConfigTasksOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigTasks()

            ' Counterpart of GetConfigTasksDS with the same ConfigID argument and the same
            ' dispatch. It asks the backend's GetConfigTasksOBJ for a typed array of
            ' Transport.ConfigTasks instead of a DataSet.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' Whatever array the proxy returns, including Nothing, is passed to the
                        ' caller unchanged.
                        Return objConfigWse.GetConfigTasksOBJ(ConfigID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The typed array from ConfigDB is returned as is.
                        Return Config.GetConfigTasksOBJ(ConfigID)

                End Select
            Catch e As System.Exception

                ' Like the other methods, this rethrows and never returns an array after a
                ' failure.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get single ConfigTasks by Id
        ''' </summary>
        ''' <param name="IDConfigTasks">ID of ConfigTasks</param>
        ''' <returns>dataset with one ConfigTasks</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleConfigTasksDS(ByVal IDConfigTasks As Integer) As DataSet

            ' The lookup is by the record's own key, IDConfigTasks, not by ConfigID as in
            ' GetConfigTasksDS. The summary describes the result as a DataSet holding that one
            ' task.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The proxy call takes the single ID, and its DataSet is returned
                        ' unchanged.
                        Return objConfigWse.GetSingleConfigTasksDS(IDConfigTasks)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB.GetSingleConfigTasksDS performs the same lookup against the LAN
                        ' database.
                        Return Config.GetSingleConfigTasksDS(IDConfigTasks)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get single ConfigTasks by Id
        ''' </summary>
        ''' <param name="IDConfigTasks">ID of ConfigTasks</param>
        ''' <returns>object with one ConfigTasks</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleConfigTasksOBJ(ByVal IDConfigTasks As Integer) As beldaVan.Transport.ConfigTasks

            ' Typed counterpart of GetSingleConfigTasksDS, returning a single
            ' Transport.ConfigTasks. With an unmatched connection type it returns Nothing.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The object deserialized by the proxy is returned as it is.
                        Return objConfigWse.GetSingleConfigTasksOBJ(IDConfigTasks)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The object built by ConfigDB is returned as it is.
                        Return Config.GetSingleConfigTasksOBJ(IDConfigTasks)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Delete ConfigDepend
        ''' </summary>
        ''' <param name="IDConfigDepend">ID of ConfigDepend</param>
        ''' <returns>true - success, false - failure</returns>
        ''' -----------------------------------------------------------------------------
        Public Function DeleteConfigDepend(ByVal IDConfigDepend As Integer) As Boolean

            ' The Boolean from the backend passes through unchanged, and an exception is rethrown
            ' instead of being turned into False. False therefore means the backend reported
            ' failure, or the connection type matched neither branch.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The service receives only the ID of the ConfigDepend record to remove.
                        Return objConfigWse.DeleteConfigDepend(IDConfigDepend)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB removes the record from the LAN database and reports the
                        ' outcome as a Boolean.
                        Return Config.DeleteConfigDepend(IDConfigDepend)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Add ConfigDepend
        ''' </summary>
        ''' <param name="ConfigID">ConfigID of object</param>
        ''' <param name="Title">Title of object</param>
        ''' <param name="Name">Name of object</param>
        ''' <param name="qpGUID">qpGUID of object</param>
        ''' <param name="cMajor">cMajor of object</param>
        ''' <param name="cMinor">cMinor of object</param>
        ''' <param name="cRev">cRev of object</param>
        ''' <returns>ID of inserted</returns>
        ''' -----------------------------------------------------------------------------
        Public Function AddConfigDepend(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Integer

            ' This method takes individual field values, whereas SaveConfigDepend takes a
            ' Transport.ConfigDepend object. The nine values reach either backend in the same
            ' order, and the returned Integer is the new record's ID according to the summary.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' Description and Notes come last in this call and in the LAN call below.
                        ' The two lists must stay in step with each other and with both backend
                        ' signatures.
                        Return objConfigWse.AddConfigDepend(ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The same nine arguments go to ConfigDB, so both connection types insert
                        ' the same values.
                        Return Config.AddConfigDepend(ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes)
                End Select
            Catch e As System.Exception

                ' Whether a record was inserted before a failure is decided by the backend. This
                ' method only rethrows.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save all ConfigDepend
        ''' </summary>
        ''' <param name="objConfigDepend">object Array</param>
        ''' <returns>Result of the save</returns>
        ''' -----------------------------------------------------------------------------
        Public Function SaveAllConfigDepend(ByRef objConfigDepend As beldaVan.Transport.ConfigDepend()) As Integer

            ' The whole array goes to the backend in one call. How the elements are saved and what
            ' the returned Integer counts is decided there; the summary calls it only the result
            ' of the save.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The array parameter is ByRef. If the backend method also takes it ByRef
                        ' and assigns a different array, the caller's variable receives that
                        ' array.
                        Return objConfigWse.SaveAllConfigDepend(objConfigDepend)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' Under "LAN" the array is handed to ConfigDB.SaveAllConfigDepend in a
                        ' single call.
                        Return Config.SaveAllConfigDepend(objConfigDepend)

                End Select
            Catch e As System.Exception

                ' A failure anywhere in the batch surfaces as one ApplicationException for the
                ' whole call.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save ConfigDepend
        ''' </summary>
        ''' <param name="objConfigDepend">objConfigDepend</param>
        ''' <returns>ID of inserted</returns>
        ''' -----------------------------------------------------------------------------
        Public Function SaveConfigDepend(ByRef objConfigDepend As beldaVan.Transport.ConfigDepend) As Integer

            ' Single-object save of a ConfigDepend, working like SaveConfigTasks: the object goes
            ' to the backend and the returned Integer is passed back.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The object is passed on as received, and the service's Integer result is
                        ' returned.
                        Return objConfigWse.SaveConfigDepend(objConfigDepend)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB receives the same ByRef argument that the caller passed in.
                        Return Config.SaveConfigDepend(objConfigDepend)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Update ConfigDepend
        ''' </summary>
        ''' <param name="IDConfigDepend">ID to update</param>
        ''' <param name="ConfigID">ConfigID of object</param>
        ''' <param name="Title">Title of object</param>
        ''' <param name="Name">Name of object</param>
        ''' <param name="qpGUID">qpGUID of object</param>
        ''' <param name="cMajor">cMajor of object</param>
        ''' <param name="cMinor">cMinor of object</param>
        ''' <param name="cRev">cRev of object</param>
        ''' <returns>True:success, false:failure</returns>
        ''' -----------------------------------------------------------------------------
        Public Function UpdateConfigDepend(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Boolean

            ' IDConfigDepend selects the record to change, and the other nine values are its new
            ' field values. The Boolean result comes from the backend.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' Ten arguments are passed by position. Their order must match the service
                        ' method's signature exactly.
                        Return objConfigWse.UpdateConfigDepend(IDConfigDepend, ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The same order is used for ConfigDB, so a change to the signature has to
                        ' be applied in both branches.
                        Return Config.UpdateConfigDepend(IDConfigDepend, ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes)

                End Select
            Catch e As System.Exception

                ' A failed update is rethrown and not returned as False, so callers need to handle
                ' the exception as well as the Boolean.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Copy ConfigDepend
        ''' </summary>
        ''' <param name="IDConfigDepend">ConfigDepend to copy</param>
        ''' <returns>Id of new ConfigDepend</returns>
        ''' -----------------------------------------------------------------------------
        Public Function CopyConfigDepend(ByVal IDConfigDepend As Integer) As Integer

            ' Only the source ID is sent to the backend, which creates the copy and returns the
            ' new ConfigDepend ID.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The service's Integer is returned unchanged.
                        Return objConfigWse.CopyConfigDepend(IDConfigDepend)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The LAN copy is made by ConfigDB on the database at LANLocation.
                        Return Config.CopyConfigDepend(IDConfigDepend)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get all ConfigDepend
        ''' </summary>
        ''' <returns>all ConfigDepend in dataset</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetConfigDependDS(ByVal ConfigID As Integer) As DataSet

            ' Returns the ConfigDepend rows the backend associates with ConfigID, or Nothing when
            ' the connection type matches neither branch.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The proxy's DataSet is returned without modification.
                        Return objConfigWse.GetConfigDependDS(ConfigID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB's DataSet is returned without modification.
                        Return Config.GetConfigDependDS(ConfigID)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get all ConfigDepend
        ''' </summary>
        ''' <returns>all ConfigDepend in array</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetConfigDependOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigDepend()

            ' Typed counterpart of GetConfigDependDS, asking the backend for an array of
            ' Transport.ConfigDepend for the same ConfigID.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The array comes back exactly as the proxy delivers it.
                        Return objConfigWse.GetConfigDependOBJ(ConfigID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The array comes back exactly as ConfigDB builds it.
                        Return Config.GetConfigDependOBJ(ConfigID)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get single ConfigDepend by Id
        ''' </summary>
        ''' <param name="IDConfigDepend">ID of ConfigDepend</param>
        ''' <returns>dataset with one ConfigDepend</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleConfigDependDS(ByVal IDConfigDepend As Integer) As DataSet

            ' The lookup is by the record's own IDConfigDepend, not by ConfigID. The summary
            ' describes the result as a DataSet with one record.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The DataSet from the service is passed through unchanged.
                        Return objConfigWse.GetSingleConfigDependDS(IDConfigDepend)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The DataSet from ConfigDB is passed through unchanged.
                        Return Config.GetSingleConfigDependDS(IDConfigDepend)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get single ConfigDepend by Id
        ''' </summary>
        ''' <param name="IDConfigDepend">ID of ConfigDepend</param>
        ''' <returns>object with one ConfigDepend</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleConfigDependOBJ(ByVal IDConfigDepend As Integer) As beldaVan.Transport.ConfigDepend

            ' Typed single-record lookup, returning a Transport.ConfigDepend. With an unmatched
            ' connection type it returns Nothing.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The proxy's result is returned directly.
                        Return objConfigWse.GetSingleConfigDependOBJ(IDConfigDepend)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB's result is returned directly.
                        Return Config.GetSingleConfigDependOBJ(IDConfigDepend)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Delete ConfigFile
        ''' </summary>
        ''' <param name="IDConfigFile">ID of ConfigFile</param>
        ''' <returns>true - success, false - failure</returns>
        ''' -----------------------------------------------------------------------------
        Public Function DeleteConfigFile(ByVal IDConfigFile As Integer) As Boolean

            ' Works like DeleteConfigDepend for the ConfigFile kind. False comes from the backend
            ' or from an unmatched connection type, and any exception is rethrown, never converted
            ' to False.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The service receives only the ConfigFile ID to remove.
                        Return objConfigWse.DeleteConfigFile(IDConfigFile)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB removes the record from the LAN database and returns a Boolean.
                        Return Config.DeleteConfigFile(IDConfigFile)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Add ConfigFile
        ''' </summary>
        ''' <param name="ConfigID">ConfigID of object</param>
        ''' <param name="FileTitle">FileTitle of object</param>
        ''' <param name="FileName">FileName of object</param>
        ''' <param name="FileSize">FileSize of object</param>
        ''' <param name="FileDate">FileDate of object</param>
        ''' <param name="FileMajor">FileMajor of object</param>
        ''' <param name="FileMinor">FileMinor of object</param>
        ''' <param name="FilePath">FilePath of object</param>
        ''' <returns>ID of inserted</returns>
        ''' -----------------------------------------------------------------------------
        Public Function AddConfigFile(ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Integer

            ' No file is opened and no hash is computed here. FileSize, FileDate and FileMD5 are
            ' forwarded exactly as the caller supplies them, along with thirteen other values in a
            ' fixed order.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' Sixteen arguments are passed by position. ConfigFileID, FileRev,
                        ' FileBuild, FileIgnore and Release follow FileMD5, and the same order is
                        ' used in the LAN call below.
                        Return objConfigWse.AddConfigFile(ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB receives the identical argument list, and its Integer result is
                        ' returned as the new ID.
                        Return Config.AddConfigFile(ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)
                End Select
            Catch e As System.Exception

                ' A failure during the insert reaches the caller only as an ApplicationException
                ' with the text from HandleError.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save all ConfigFile
        ''' </summary>
        ''' <param name="objConfigFile">object Array</param>
        ''' <returns>Result of the save</returns>
        ''' -----------------------------------------------------------------------------
        Public Function SaveAllConfigFile(ByRef objConfigFile As beldaVan.Transport.ConfigFile()) As Integer

            ' The whole ConfigFile array is sent to the backend in one call. The backend decides
            ' what the returned Integer reports.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The array parameter is ByRef. If the service method also takes it ByRef
                        ' and assigns a new array, the caller's variable receives it.
                        Return objConfigWse.SaveAllConfigFile(objConfigFile)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' Under "LAN" the entire array is handed to ConfigDB.SaveAllConfigFile at
                        ' once.
                        Return Config.SaveAllConfigFile(objConfigFile)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save ConfigFile
        ''' </summary>
        ''' <param name="objConfigFile">objConfigFile</param>
        ''' <returns>ID of inserted</returns>
        ''' -----------------------------------------------------------------------------
        Public Function SaveConfigFile(ByRef objConfigFile As beldaVan.Transport.ConfigFile) As Integer

            ' Single-object save of a ConfigFile. The object and the returned Integer pass through
            ' unchanged.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The Integer from the service, described in the summary as the inserted
                        ' ID, is returned.
                        Return objConfigWse.SaveConfigFile(objConfigFile)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB receives the caller's object through the same ByRef parameter.
                        Return Config.SaveConfigFile(objConfigFile)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Update ConfigFile
        ''' </summary>
        ''' <param name="IDConfigFile">ID to update</param>
        ''' <param name="ConfigID">ConfigID of object</param>
        ''' <param name="FileTitle">FileTitle of object</param>
        ''' <param name="FileName">FileName of object</param>
        ''' <param name="FileSize">FileSize of object</param>
        ''' <param name="FileDate">FileDate of object</param>
        ''' <param name="FileMajor">FileMajor of object</param>
        ''' <param name="FileMinor">FileMinor of object</param>
        ''' <param name="FilePath">FilePath of object</param>
        ''' <returns>True:success, false:failure</returns>
        ''' -----------------------------------------------------------------------------
        Public Function UpdateConfigFile(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Boolean

            ' IDConfigFile selects the record, and the sixteen values after it match
            ' AddConfigFile's argument order. The Boolean result comes from the backend.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' Seventeen arguments are passed by position. Reordering any of them
                        ' without changing the service signature would store values in the wrong
                        ' fields.
                        Return objConfigWse.UpdateConfigFile(IDConfigFile, ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The LAN call uses the same seventeen values in the same order as the WS
                        ' call.
                        Return Config.UpdateConfigFile(IDConfigFile, ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)

                End Select
            Catch e As System.Exception

                ' A failed update is rethrown rather than returned as False.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Copy ConfigFile
        ''' </summary>
        ''' <param name="IDConfigFile">ConfigFile to copy</param>
        ''' <returns>Id of new ConfigFile</returns>
        ''' -----------------------------------------------------------------------------
        Public Function CopyConfigFile(ByVal IDConfigFile As Integer) As Integer

            ' Only the source ConfigFile ID is sent. The backend makes the copy and returns the
            ' new record's ID.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The Integer from the service is returned as the ID of the copy.
                        Return objConfigWse.CopyConfigFile(IDConfigFile)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB performs the copy on the database at LANLocation.
                        Return Config.CopyConfigFile(IDConfigFile)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get all ConfigFile
        ''' </summary>
        ''' <returns>all ConfigFile in dataset</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetConfigFileDS(ByVal ConfigID As Integer) As DataSet

            ' Returns the ConfigFile rows the backend associates with ConfigID, or Nothing when
            ' the connection type matches neither branch.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The proxy's DataSet is returned unchanged.
                        Return objConfigWse.GetConfigFileDS(ConfigID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' ConfigDB's DataSet is returned unchanged.
                        Return Config.GetConfigFileDS(ConfigID)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get all ConfigFile
        ''' </summary>
        ''' <returns>all ConfigFile in array</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetConfigFileOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigFile()

            ' Typed counterpart of GetConfigFileDS, returning an array of Transport.ConfigFile for
            ' the same ConfigID.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The array from the proxy is passed straight to the caller.
                        Return objConfigWse.GetConfigFileOBJ(ConfigID)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The array from ConfigDB is passed straight to the caller.
                        Return Config.GetConfigFileOBJ(ConfigID)

                End Select
            Catch e As System.Exception

                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Get single ConfigFile by Id
        ''' </summary>
        ''' <param name="IDConfigFile">ID of ConfigFile</param>
        ''' <returns>dataset with one ConfigFile</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleConfigFileDS(ByVal IDConfigFile As Integer) As DataSet

            ' The lookup is by the file record's own IDConfigFile, not by ConfigID. The summary
            ' describes the result as a DataSet with one ConfigFile.
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objConfigWse As ConfigWse = Me.GetProxy()
                        ' The DataSet from the service is returned without modification.
                        Return objConfigWse.GetSingleConfigFileDS(IDConfigFile)

                    Case "LAN"
                        Dim Config As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                        Config.ThrowErrors = True

                        ' The DataSet from ConfigDB is returned without modification.
                        Return Config.GetSingleConfigFileDS(IDConfigFile)

                End Select
            Catch e As System.Exception

                ' As in every other method, the failure is rethrown as an ApplicationException
                ' carrying only the HandleError text.
                Throw New System.ApplicationException(Exceptions.HandleError(e))

            End Try

        End Function

#End Region

    End Class

End Namespace
