Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data
    Partial Public Class ConfigDB
        Inherits Base

#Region "Methods (ConfigTasks)"

        ''' <summary>
        ''' Delete a single configuration task record
        ''' </summary>
        ''' <param name="IDConfigTasks">Configuration Task Id</param>
        ''' <returns>True if successful, otherwise False</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">    Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' <font color="#ff8040">    If</font> DBConfig.<font color="#ffc0c0">DeleteConfigTasks</font>(35) = False <font color="#ff8040">Then</font>
        ''' <font color="#ffc0c0">        'Deletion failed</font>
        ''' <font color="#ff8040">    End</font> <font color="#ff8040">If</font>
        ''' </code></remarks>
        Public Function DeleteConfigTasks(ByVal IDConfigTasks As Integer) As Boolean

            ' success starts True and only the catch clears it. Deleting an id that matches no row
            ' therefore still returns True.
            Dim success As Boolean = True

            Try
                Dim connection As SqlConnection
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_DeleteConfigTasks", connection)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
                paramIDConfigTasks.Value = IDConfigTasks
                cmd.Parameters.Add(paramIDConfigTasks)


                connection.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                ' ThrowErrors picks the error route: the exception is either handed to RaiseError
                ' or published to the exception log. Whenever control returns here, the failure
                ' value set below is what the caller gets.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Save all configuration task records with single SQL update trip
        ''' </summary>
        ''' <param name="objConfigTasks">Array of Configuration Task objects to be saved</param>
        ''' <returns>Number of Configuration Task records successfully saved</returns>
        Public Function SaveAllConfigTasks(ByRef objConfigTasks() As ConfigTasks) As Integer

            ' A Nothing array returns -1, so callers can tell it apart from an array in which
            ' nothing was saved (0). An empty array returns 0.
            If objConfigTasks Is Nothing Then Return -1


            Dim objConfigTask As ConfigTasks
            Dim count As Integer = 0

            Try
                For Each objConfigTask In objConfigTasks
                    ' Each element is saved by its own call with its own connection.
                    ' SaveConfigTasks handles its own errors and returns 0, so a failing or
                    ' Nothing element is simply not counted and the loop continues. For example, 5
                    ' elements with 1 failure return 4.
                    If (SaveConfigTasks(objConfigTask) > 0) Then count += 1
                Next

            Catch ex As Exception
                ' If anything escapes the loop, it stops there. The number of saves already made
                ' is still returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return count
        End Function


        ''' <summary>
        ''' Returns a single ConfigTasks object
        ''' </summary>
        ''' <param name="IDConfigTasks">Primary key field of ConfigTasks table</param>
        ''' <returns>ConfigTasks object if successful, otherwise Nothing</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">Dim</font> objConfigTasks <font color="#ff8040">As</font> ConfigTasks
        ''' <font color="#ff8040">Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' objConfigTasks = DBConfig.<font color="#ffc0c0">GetSingleConfigTasksOBJ</font>(IDConfigTasks)
        ''' </code></remarks>
        Public Function GetSingleConfigTasksOBJ(ByVal IDConfigTasks As Integer) As ConfigTasks

            ' This stays Nothing when no row matches, and is set back to Nothing when an error
            ' occurs, so no half-filled object is returned.
            Dim objConfigTasks As ConfigTasks
            Dim dr As SqlDataReader
            Dim connection As SqlConnection = Nothing

            Try
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_GetSingleConfigTasks", connection)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
                paramIDConfigTasks.Value = IDConfigTasks
                cmd.Parameters.Add(paramIDConfigTasks)

                connection.Open()
                ' CommandBehavior.CloseConnection ties the connection's lifetime to the reader, so
                ' closing the reader also closes this connection.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                If Not dr Is Nothing Then
                    ' Only the first row is read. With no matching row the object is never created
                    ' and Nothing is returned.
                    If (dr.Read) Then

                        objConfigTasks = New ConfigTasks
                        objConfigTasks.IDConfigTasks = dr("IDConfigTasks")
                        objConfigTasks.ConfigID = dr("ConfigID")
                        objConfigTasks.Title = dr("Title")
                        objConfigTasks.TaskID = dr("TaskID")
                        objConfigTasks.TimeInterval = dr("TimeInterval")
                        objConfigTasks.taskGUID = dr("taskGUID")
                        objConfigTasks.Description = dr("Description")
                        objConfigTasks.AssemblyName = dr("AssemblyName")
                        objConfigTasks.taskVersion = dr("taskVersion")
                        objConfigTasks.Culture = dr("Culture")
                        objConfigTasks.PubKeyToken = dr("PubKeyToken")
                        objConfigTasks.ClassName = dr("ClassName")
                        objConfigTasks.taskType = dr("taskType")
                        objConfigTasks.LastUpdated = dr("LastUpdated")
                        objConfigTasks.IgnoreDB = dr("IgnoreDB")
                        objConfigTasks.Enable = dr("Enable")
                        objConfigTasks.ConfigFileID = dr("ConfigFileID")

                    End If
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                objConfigTasks = Nothing
            Finally
                ' Closing the reader is what closes the connection opened above, because of
                ' CloseConnection.
                If Not dr Is Nothing Then dr.Close() Else If Not connection Is Nothing Then connection.Close()
            End Try

            Return objConfigTasks
        End Function

        ''' <summary>
        ''' Save a single configuration tasks record with single SQL update trip
        ''' </summary>
        ''' <param name="objConfigTasks">Configuration Task object</param>
        ''' <returns>Configuration Task Id</returns>
        Public Function SaveConfigTasks(ByRef objConfigTasks As ConfigTasks) As Integer

            ' A Nothing object returns 0, the same value as a failed save. Callers cannot tell the
            ' two apart.
            Dim id As Integer = 0
            If objConfigTasks Is Nothing Then Return id

            Try
                ' An id of zero or less marks an object that is not yet stored, so it is inserted;
                ' any positive id is updated in place. The new id is written back into the object,
                ' so saving the same object again updates it instead of adding a second row. A
                ' failed insert writes back 0, so the next save tries the insert again.
                If objConfigTasks.IDConfigTasks <= 0 Then
                    id = AddConfigTasks(objConfigTasks.ConfigID, objConfigTasks.Title, objConfigTasks.TaskID, objConfigTasks.TimeInterval, objConfigTasks.taskGUID, objConfigTasks.Description, objConfigTasks.AssemblyName, objConfigTasks.taskVersion, objConfigTasks.Culture, objConfigTasks.PubKeyToken, objConfigTasks.ClassName, objConfigTasks.taskType, objConfigTasks.IgnoreDB, objConfigTasks.Enable, objConfigTasks.ConfigFileID)
                    objConfigTasks.IDConfigTasks = id
                Else
                    ' True from UpdateConfigTasks only means the procedure ran without an
                    ' exception. The number of rows changed plays no part, so an id that matches
                    ' no row still comes back as the returned id.
                    If UpdateConfigTasks(objConfigTasks.IDConfigTasks, objConfigTasks.ConfigID, objConfigTasks.Title, objConfigTasks.TaskID, objConfigTasks.TimeInterval, objConfigTasks.taskGUID, objConfigTasks.Description, objConfigTasks.AssemblyName, objConfigTasks.taskVersion, objConfigTasks.Culture, objConfigTasks.PubKeyToken, objConfigTasks.ClassName, objConfigTasks.taskType, objConfigTasks.IgnoreDB, objConfigTasks.Enable, objConfigTasks.ConfigFileID) Then
                        id = objConfigTasks.IDConfigTasks
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any failure reaching this catch returns 0, so callers only need to check for 0.
                id = 0
            End Try
            Return id
        End Function

        ''' <summary>
        ''' Adds a configuration tasks record
        ''' </summary>
        ''' <param name="ConfigID">Configuration Id</param>
        ''' <param name="Title">The friendly title.</param>
        ''' <param name="TaskID">TaskID is the reference to Tasks Table. </param>
        ''' <param name="TimeInterval">TimeInterval as a Cron-like entry or extendable </param>
        ''' <param name="taskGUID">taskGUID GUID to overcome the sql max int</param>
        ''' <param name="Description">Description</param>
        ''' <param name="AssemblyName">Name of the component in the GAC</param>
        ''' <param name="taskVersion">Version of the component or task, in case we need different releases</param>
        ''' <param name="Culture">Culture info as in 1033 or en-us</param>
        ''' <param name="PubKeyToken">Key to register in GAC </param>
        ''' <param name="ClassName">Class name to instantiate (namespace + classname) </param>
        ''' <param name="IgnoreDB">IgnoreDB check buissness logic in the DB</param>
        ''' <param name="Enable">unused</param>
        ''' <param name="ConfigFileID">ConfigFileID</param>
        ''' <returns>The configuration task Id if successful, otherwise 0</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ffc0c0">  'DB Write Test</font>
        ''' <font color="#ffc0c0">  'This example writes a configuration tasks row to the database and retrieves the ID.</font>
        ''' <font color="#ff8040">  Dim</font> lID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font>
        ''' <font color="#ff8040">  Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' 
        ''' <font color="#ff8040">  If</font> lID <font color="#ff8040">Then</font>
        ''' <font color="#ff8040">    Dim</font> Title <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "Test title 12879"
        ''' <font color="#ff8040">    Dim</font> TaskID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = <font color="#0000ff">0</font>
        ''' <font color="#ff8040">    Dim</font> TimeInterval <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "0 17 3 10 *"
        ''' <font color="#ff8040">    Dim</font> taskGUID <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "{EE66B34E-9EAC-479e-94F2-DF8E53AA2ADD}"
        ''' <font color="#ff8040">    Dim</font> Description <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "Test description 1287984"
        ''' <font color="#ff8040">    Dim</font> AssemblyName <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "beldaVan.Core"
        ''' <font color="#ff8040">    Dim</font> taskVersion <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "1.0.2067.42034"
        ''' <font color="#ff8040">    Dim</font> Culture <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "1033"
        ''' <font color="#ff8040">    Dim</font> PubKeyToken <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "13dced5dewwq1356"
        ''' <font color="#ff8040">    Dim</font> ClassName <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "beldaVan.Core.Configuration"
        ''' <font color="#ff8040">    Dim</font> taskType <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 1
        ''' <font color="#ff8040">    Dim</font> IgnoreDB <font color="#ff8040">As</font> <font color="#ff8040">Boolean</font> = False
        ''' <font color="#ff8040">    Dim</font> Enable <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 1
        ''' <font color="#ff8040">    Dim</font> ConfigFileID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 17
        ''' <font color="#ff8040">    Dim</font> ID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = DBConfig.<font color="#ffc0c0">AddConfigTasks</font>(lConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID)
        ''' <font color="#ff8040">    If</font> ID = <font color="#0000ff">0</font> <font color="#ff8040">Then</font>
        ''' <font color="#ffc0c0">      'Insert failed</font>
        ''' <font color="#ff8040">    Else</font>
        ''' <font color="#ffc0c0">      'ID variable contains record id of the config tasks added</font>
        ''' <font color="#ff8040">    End</font> <font color="#ff8040">If</font>
        ''' <font color="#ff8040">  End</font> <font color="#ff8040">If</font></code></remarks>
        Public Function AddConfigTasks(ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Integer

            ' 0 is the failure value. Callers treat a returned 0 as "no record added".
            Dim retVal As Integer

            Try
                Dim connection As SqlConnection
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_AddConfigTasks", connection)
                cmd.CommandType = CommandType.StoredProcedure

                ' The parameter is output-only and has no Value. The procedure sends the new
                ' record's id back through it.
                Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
                paramIDConfigTasks.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramIDConfigTasks)

                Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                paramConfigID.Value = ConfigID
                cmd.Parameters.Add(paramConfigID)

                ' A string longer than the declared size is cut to that size before sending; for
                ' example, a 160-character title arrives as its first 150 characters. A Title of
                ' Nothing leaves the parameter without a value, and SQL Server treats that as not
                ' supplied rather than as NULL.
                Dim paramTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                cmd.Parameters.Add(paramTitle)

                Dim paramTaskID As SqlParameter = New SqlParameter("@TaskID", SqlDbType.Int, 4)
                paramTaskID.Value = TaskID
                cmd.Parameters.Add(paramTaskID)

                ' TimeInterval holds at most 20 characters. The cron-like "0 17 3 10 *" from the
                ' example uses 11.
                Dim paramTimeInterval As SqlParameter = New SqlParameter("@TimeInterval", SqlDbType.NVarChar, 20)
                paramTimeInterval.Value = TimeInterval
                cmd.Parameters.Add(paramTimeInterval)

                Dim paramtaskGUID As SqlParameter = New SqlParameter("@taskGUID", SqlDbType.NVarChar, 50)
                paramtaskGUID.Value = taskGUID
                cmd.Parameters.Add(paramtaskGUID)

                Dim paramDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                paramDescription.Value = Description
                cmd.Parameters.Add(paramDescription)

                Dim paramAssemblyName As SqlParameter = New SqlParameter("@AssemblyName", SqlDbType.NVarChar, 50)
                paramAssemblyName.Value = AssemblyName
                cmd.Parameters.Add(paramAssemblyName)

                Dim paramtaskVersion As SqlParameter = New SqlParameter("@taskVersion", SqlDbType.NVarChar, 30)
                paramtaskVersion.Value = taskVersion
                cmd.Parameters.Add(paramtaskVersion)

                Dim paramCulture As SqlParameter = New SqlParameter("@Culture", SqlDbType.NVarChar, 50)
                paramCulture.Value = Culture
                cmd.Parameters.Add(paramCulture)

                Dim paramPubKeyToken As SqlParameter = New SqlParameter("@PubKeyToken", SqlDbType.NVarChar, 50)
                paramPubKeyToken.Value = PubKeyToken
                cmd.Parameters.Add(paramPubKeyToken)

                Dim paramClassName As SqlParameter = New SqlParameter("@ClassName", SqlDbType.NVarChar, 200)
                paramClassName.Value = ClassName
                cmd.Parameters.Add(paramClassName)

                Dim paramtaskType As SqlParameter = New SqlParameter("@taskType", SqlDbType.Int, 4)
                paramtaskType.Value = taskType
                cmd.Parameters.Add(paramtaskType)

                Dim paramLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is always set from the calling machine's clock (Now, local time)
                ' when the row is added. Any LastUpdated value held by a ConfigTasks object is
                ' never passed to this method.
                paramLastUpdated.Value = Now
                cmd.Parameters.Add(paramLastUpdated)

                Dim paramIgnoreDB As SqlParameter = New SqlParameter("@IgnoreDB", SqlDbType.Bit, 1)
                ' In Visual Basic CInt(True) is -1, so Math.Abs turns it into 1 for the bit
                ' parameter, while False stays 0. For IgnoreDB = True the value sent is Abs(-1) =
                ' 1.
                paramIgnoreDB.Value = Math.Abs(CInt(IgnoreDB))
                cmd.Parameters.Add(paramIgnoreDB)

                Dim paramEnable As SqlParameter = New SqlParameter("@Enable", SqlDbType.Int, 4)
                ' Enable is sent as an Int, not a bit. Values other than 0 and 1 pass through
                ' unchanged.
                paramEnable.Value = Enable
                cmd.Parameters.Add(paramEnable)

                Dim paramConfigFileID As SqlParameter = New SqlParameter("@ConfigFileID", SqlDbType.Int, 4)
                paramConfigFileID.Value = ConfigFileID
                cmd.Parameters.Add(paramConfigFileID)

                ' The connection is opened only after every parameter is in place and closed right
                ' after the call. It is held only while the procedure runs.
                connection.Open()
                ExecuteNonQueryAndClose(cmd)

                ' SQL Server fills the output parameter only once ExecuteNonQuery has finished, so
                ' it must be read after the call. If the procedure leaves it NULL, converting
                ' DBNull to Integer throws, and the catch returns 0.
                retVal = paramIDConfigTasks.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                retVal = 0
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' Updates a configuration task record 
        ''' </summary>
        ''' <param name="IDConfigTasks">Configuration Task Id (Primary Key)</param>
        ''' <param name="ConfigID">Configuration Id</param>
        ''' <param name="Title">The friendly title.</param>
        ''' <param name="TaskID">TaskID is the reference to Tasks Table. </param>
        ''' <param name="TimeInterval">TimeInterval as a Cron-like entry or extendable </param>
        ''' <param name="taskGUID">taskGUID GUID to overcome the sql max int</param>
        ''' <param name="Description">Description</param>
        ''' <param name="AssemblyName">Name of the component in the GAC</param>
        ''' <param name="taskVersion">Version of the component or task, in case we need different releases</param>
        ''' <param name="Culture">Culture info as in 1033 or en-us</param>
        ''' <param name="PubKeyToken">Key to register in GAC </param>
        ''' <param name="ClassName">Class name to instantiate (namespace + classname) </param>
        ''' <param name="IgnoreDB">IgnoreDB check buissness logic in the DB</param>
        ''' <param name="Enable">unused</param>
        ''' <param name="ConfigFileID">ConfigFileID</param>
        ''' <returns>True if successful, otherwise False</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ffc0c0">  'DB Update Test</font>
        ''' <font color="#ff8040">  Dim</font> lID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 35
        ''' <font color="#ff8040">  Dim</font> lConfigID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 3
        ''' <font color="#ff8040">  Dim</font> Title <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "Test title 12879"
        ''' <font color="#ff8040">  Dim</font> TaskID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = <font color="#0000ff">0</font>
        ''' <font color="#ff8040">  Dim</font> TimeInterval <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "0 17 3 10 *"
        ''' <font color="#ff8040">  Dim</font> taskGUID <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "{EE66B34E-9EAC-479e-94F2-DF8E53AA2ADD}"
        ''' <font color="#ff8040">  Dim</font> Description <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "Test description 1287984"
        ''' <font color="#ff8040">  Dim</font> AssemblyName <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "beldaVan.Core"
        ''' <font color="#ff8040">  Dim</font> taskVersion <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "1.0.2067.42034"
        ''' <font color="#ff8040">  Dim</font> Culture <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "1033"
        ''' <font color="#ff8040">  Dim</font> PubKeyToken <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "13dced5dewwq1356"
        ''' <font color="#ff8040">  Dim</font> ClassName <font color="#ff8040">As</font> <font color="#ff8040">String</font> = "beldaVan.Core.Configuration"
        ''' <font color="#ff8040">  Dim</font> taskType <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 1
        ''' <font color="#ff8040">  Dim</font> IgnoreDB <font color="#ff8040">As</font> <font color="#ff8040">Boolean</font> = False
        ''' <font color="#ff8040">  Dim</font> Enable <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 1
        ''' <font color="#ff8040">  Dim</font> ConfigFileID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 17
        ''' 
        ''' <font color="#ff8040">  Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' <font color="#ff8040">  If</font> DBConfig.<font color="#ffc0c0">UpdateConfigTasks</font>(lID, lConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID) = False <font color="#ff8040">Then</font>
        ''' <font color="#ffc0c0">    'Error occurred during update</font>
        ''' <font color="#ff8040">  End</font> <font color="#ff8040">If</font></code></remarks>
        Public Function UpdateConfigTasks(ByVal IDConfigTasks As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Boolean

            Dim success As Boolean = True

            Try
                Dim connection As SqlConnection
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_UpdateConfigTasks", connection)
                cmd.CommandType = CommandType.StoredProcedure


                Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
                paramIDConfigTasks.Value = IDConfigTasks
                cmd.Parameters.Add(paramIDConfigTasks)

                Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                paramConfigID.Value = ConfigID
                cmd.Parameters.Add(paramConfigID)

                ' String sizes must stay the same as in AddConfigTasks. Longer values are cut to
                ' the declared length, and a Nothing string counts as a parameter that was not
                ' supplied.
                Dim paramTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                cmd.Parameters.Add(paramTitle)

                Dim paramTaskID As SqlParameter = New SqlParameter("@TaskID", SqlDbType.Int, 4)
                paramTaskID.Value = TaskID
                cmd.Parameters.Add(paramTaskID)

                Dim paramTimeInterval As SqlParameter = New SqlParameter("@TimeInterval", SqlDbType.NVarChar, 20)
                paramTimeInterval.Value = TimeInterval
                cmd.Parameters.Add(paramTimeInterval)

                Dim paramtaskGUID As SqlParameter = New SqlParameter("@taskGUID", SqlDbType.NVarChar, 50)
                paramtaskGUID.Value = taskGUID
                cmd.Parameters.Add(paramtaskGUID)

                Dim paramDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                paramDescription.Value = Description
                cmd.Parameters.Add(paramDescription)

                Dim paramAssemblyName As SqlParameter = New SqlParameter("@AssemblyName", SqlDbType.NVarChar, 50)
                paramAssemblyName.Value = AssemblyName
                cmd.Parameters.Add(paramAssemblyName)

                Dim paramtaskVersion As SqlParameter = New SqlParameter("@taskVersion", SqlDbType.NVarChar, 30)
                paramtaskVersion.Value = taskVersion
                cmd.Parameters.Add(paramtaskVersion)

                Dim paramCulture As SqlParameter = New SqlParameter("@Culture", SqlDbType.NVarChar, 50)
                paramCulture.Value = Culture
                cmd.Parameters.Add(paramCulture)

                Dim paramPubKeyToken As SqlParameter = New SqlParameter("@PubKeyToken", SqlDbType.NVarChar, 50)
                paramPubKeyToken.Value = PubKeyToken
                cmd.Parameters.Add(paramPubKeyToken)

                Dim paramClassName As SqlParameter = New SqlParameter("@ClassName", SqlDbType.NVarChar, 200)
                paramClassName.Value = ClassName
                cmd.Parameters.Add(paramClassName)

                Dim paramtaskType As SqlParameter = New SqlParameter("@taskType", SqlDbType.Int, 4)
                paramtaskType.Value = taskType
                cmd.Parameters.Add(paramtaskType)

                Dim paramLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Every update restamps LastUpdated with the caller's local time. The value read
                ' earlier into the object plays no part.
                paramLastUpdated.Value = Now
                cmd.Parameters.Add(paramLastUpdated)

                Dim paramIgnoreDB As SqlParameter = New SqlParameter("@IgnoreDB", SqlDbType.Bit, 1)
                ' This is the same Boolean-to-bit step as in AddConfigTasks: True becomes Abs(-1)
                ' = 1 and False becomes 0, so the column never receives -1.
                paramIgnoreDB.Value = Math.Abs(CInt(IgnoreDB))
                cmd.Parameters.Add(paramIgnoreDB)

                Dim paramEnable As SqlParameter = New SqlParameter("@Enable", SqlDbType.Int, 4)
                paramEnable.Value = Enable
                cmd.Parameters.Add(paramEnable)

                Dim paramConfigFileID As SqlParameter = New SqlParameter("@ConfigFileID", SqlDbType.Int, 4)
                paramConfigFileID.Value = ConfigFileID
                cmd.Parameters.Add(paramConfigFileID)

                connection.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function


        ''' <summary>
        ''' Copy an configuration task record
        ''' </summary>
        ''' <param name="IDConfigTasks">Configuration Task Id</param>
        ''' <returns>ID of new configuration tasks record if successful, otherwise 0</returns>
        ''' <remarks><code>  
        ''' Example:
        ''' <font color="#ffc0c0">  'DB Copy Test</font>
        ''' <font color="#ff8040">  Dim</font> lID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 34
        ''' <font color="#ff8040">  Dim</font> TempID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font>
        '''
        ''' <font color="#ff8040">  Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' <font color="#ff8040">&nbsp;&nbsp;If</font> lID <font color="#ff8040">Then</font>
        ''' <font color="#ff8040">    Dim</font> NewID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = DBConfig.<font color="#ffc0c0">CopyConfigTasks</font>(lID)
        ''' <font color="#ff8040">  End</font> <font color="#ff8040">If</font>
        ''' </code></remarks>
        Public Function CopyConfigTasks(ByVal IDConfigTasks As Integer) As Integer


            ' 0 means the copy failed. Any other value is the id that lgk_CopyConfigTasks reported
            ' for the new row.
            Dim retVal As Integer

            Try
                Dim connection As SqlConnection
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_CopyConfigTasks", connection)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
                paramIDConfigTasks.Value = IDConfigTasks
                cmd.Parameters.Add(paramIDConfigTasks)

                ' This output parameter receives the id of the copy. The original id goes in
                ' unchanged through the parameter above.
                Dim paramNew_IDConfigTasks As SqlParameter = New SqlParameter("@New_IDConfigTasks", SqlDbType.Int, 4)
                paramNew_IDConfigTasks.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramNew_IDConfigTasks)

                connection.Open()
                ExecuteNonQueryAndClose(cmd)

                ' The new record's id is only available from the output parameter after execution.
                ' A NULL there fails the conversion to Integer, and the catch turns it into the
                ' failure value 0.
                retVal = paramNew_IDConfigTasks.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                retVal = 0
            End Try

            Return retVal
        End Function


        ''' <summary>
        ''' Returns a SqlDataReader containing all ConfigTasks fields
        ''' </summary>
        ''' <param name="ConfigID">Configuration Id</param>
        ''' <returns>A SqlDataReader containing ConfigTasks field values</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">    Dim</font> connection <font color="#ff8040">As</font> <font color="#ff8040">New</font> SqlConnection(ConnectionString)
        ''' <font color="#ff8040">    Dim</font> sqlData <font color="#ff8040">As</font> <font color="#ff8040">New</font> SqlCommand &amp; connection
        ''' <font color="#ff8040">    Dim</font> dr <font color="#ff8040">As</font> SqlDataReader
        ''' <font color="#ff8040">    Dim</font> ID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font>
        ''' <font color="#ff8040">    Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        '''
        ''' <font color="#ff8040">    Function</font> GetData() <font color="#ff8040">As</font> <font color="#ff8040">Boolean</font>
        ''' <font color="#ff8040">      Dim</font> Loop1 <font color="#ff8040">As</font> <font color="#ff8040">Integer</font> = 0
        ''' <font color="#ff8040">      With</font> sqlData
        ''' <font color="#ffc0c0">        'Call the data method to get a SqlDataReader containing the rows</font>
        ''' <font color="#ff8040">        Set</font> dr = DBConfig.<font color="#ffc0c0">GetConfigTasksSR</font>
        ''' 
        ''' <font color="#ffc0c0">        'Store the unique ID returned by GetConfigTasksSR</font>
        ''' <font color="#ff8040">        Do</font> <font color="#ff8040">While</font> dr.<font color="#ffc0c0">Read</font>()
        ''' <font color="#ffc0c0">          'Store the unique ID returned by GetConfigTasksSR </font>
        ''' <font color="#ffc0c0">          ID = dr("IDConfigTasks")</font>
        ''' 
        ''' <font color="#ffc0c0">          'Do what you have to do with the other data here</font>
        ''' <font color="#ffc0c0">          'dr("Title") contains the name</font>
        ''' 
        ''' <font color="#ff8040">        Loop</font>
        ''' 
        ''' <font color="#ff8040">      End</font> <font color="#ff8040">With</font>
        '''
        ''' <font color="#ffc0c0">      'Close the connection</font>
        ''' <font color="#ff8040">      If</font> <font color="#ff8040">Not</font> dr <font color="#ff8040">Is</font> <font color="#ff8040">Nothing</font> <font color="#ff8040">Then</font> dr.<font color="#ffc0c0">Close</font>()
        ''' <font color="#ff8040">    End</font> <font color="#ff8040">Function</font>
        ''' </code></remarks>
        Public Function GetConfigTasksSR(ByVal ConfigID As Integer) As SqlDataReader

            ' There is no handler here. Errors from opening the connection or running the procedure
            ' reach the caller directly and bypass ThrowErrors and the exception log.
            Dim connection As SqlConnection
            Dim cmd As SqlCommand

            connection = New SqlConnection(ConnectionString)
            cmd = New SqlCommand("lgk_GetConfigTasks", connection)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            cmd.Parameters.Add(paramConfigID)

            connection.Open()
            ' The reader is returned still open, and it holds the open connection. The caller must
            ' close the reader, which also closes the connection through CloseConnection. Until
            ' then the connection stays in use.
            Return ExecuteReaderOrClose(cmd)

        End Function

        ''' <summary>
        ''' Gets an array of ConfigTasks objects
        ''' </summary>
        ''' <param name="ConfigID">Configuration Id</param>
        ''' <returns>Array of ConfigTasks objects</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">Dim</font> objConfigTasks() <font color="#ff8040">As</font> ConfigTasks
        ''' <font color="#ff8040">Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' objConfigTasks = DBConfig.<font color="#ffc0c0">GetConfigTasksOBJ</font>(ConfigID)
        ''' <font color="#ffc0c0">'You can now 'Use' the BIND property to bind the array to a datagrid, etc.</font></code></remarks>
        Public Function GetConfigTasksOBJ(ByVal ConfigID As Integer) As ConfigTasks()

            Dim objConfigTasks As ConfigTasks

            Try
                ' Any error from the DataSet load, including a failed connection, is caught below.
                ' Through this method it reaches callers only by way of ThrowErrors.
                Dim configTasks As DataSet = GetConfigTasksDS(ConfigID)
                ' Tables(0) is the first result set returned by lgk_GetConfigTasks. The view keeps
                ' the rows in the order the procedure returned them.
                Dim configTasksView As DataView = New DataView(configTasks.Tables(0))

                ' No rows gives Nothing rather than an empty array, so callers must test for
                ' Nothing before using Length or For Each. A failure also returns Nothing, which
                ' makes it look the same as no rows.
                If configTasksView.Count > 0 Then
                    ' A Visual Basic array declaration gives the upper index, not the length.
                    ' Count - 1 therefore makes exactly Count slots; for example, 3 rows give
                    ' indices 0 to 2.
                    Dim configTasksArr(configTasksView.Count - 1) As ConfigTasks
                    Dim drv As DataRowView
                    Dim loopCount As Integer = 0

                    For Each drv In configTasksView
                        ' Arguments are passed by position in this column order. LastUpdated is
                        ' read from the row here, but saving never sends it back; Add and Update
                        ' stamp their own time.
                        objConfigTasks = New ConfigTasks(drv("IDConfigTasks"), drv("ConfigID"), drv("Title"), drv("TaskID"), drv("TimeInterval"), drv("taskGUID"), drv("Description"), drv("AssemblyName"), drv("taskVersion"), drv("Culture"), drv("PubKeyToken"), drv("ClassName"), drv("taskType"), drv("LastUpdated"), drv("IgnoreDB"), drv("Enable"), drv("ConfigFileID"))
                        configTasksArr(loopCount) = objConfigTasks
                        loopCount += 1
                    Next

                    Return configTasksArr
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns a DataSet containing all ConfigTasks fields
        ''' </summary>
        ''' <param name="ConfigID">Configuration Id</param>
        ''' <returns>A DataSet containing ConfigTasks field values</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">    Dim</font> connection <font color="#ff8040">As</font> <font color="#ff8040">New</font> SqlConnection(ConnectionString)
        ''' <font color="#ff8040">    Dim</font> sqlData <font color="#ff8040">As</font> <font color="#ff8040">New</font> SqlCommand(ConnectionString)
        ''' <font color="#ff8040">    Dim</font> ds <font color="#ff8040">As</font> DataSet
        ''' <font color="#ff8040">    Dim</font> ID <font color="#ff8040">As</font> <font color="#ff8040">Integer</font>
        ''' <font color="#ff8040">    Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        '''
        ''' <font color="#ffc0c0">    'Call the data method to get a DataSet containing the rows</font>
        ''' <font color="#ff8040">      Set</font> ds = DBConfig.<font color="#ffc0c0">GetConfigTasksDS</font>
        '''
        ''' <font color="#ffc0c0">      'Store the unique ID returned by GetConfigTasksSR</font>
        ''' <font color="#ff8040">      If</font> ds.<font color="#ffc0c0">Tables</font>(<font color="#0000ff">0</font>).<font color="#ffc0c0">Rows</font>.<font color="#ffc0c0">Count</font> > <font color="#0000ff">0</font> <font color="#ff8040">Then</font>
        ''' 
        ''' <font color="#ff8040">        With</font> ds.<font color="#ffc0c0">Tables</font>(<font color="#0000ff">0</font>).<font color="#ffc0c0">Rows</font>(<font color="#0000ff">0</font>)
        '''           <font color="#ffc0c0">'Save the unique ID returned by GetConfigTasksSR </font>
        ''' <font color="#ffc0c0">'    ID = .Item("IDConfigTasks")</font>
        '''
        ''' <font color="#ffc0c0">'           'Do something with the rest of the rows here</font>
        ''' <font color="#ff8040">        End</font> <font color="#ff8040">With</font>
        ''' <font color="#ff8040">      End</font> <font color="#ff8040">If</font></code></remarks>
        Public Function GetConfigTasksDS(ByVal ConfigID As Integer) As DataSet

            Dim connection As SqlConnection
            Dim sqlData As SqlDataAdapter

            connection = New SqlConnection(ConnectionString)
            sqlData = New SqlDataAdapter("lgk_GetConfigTasks", connection)
            sqlData.SelectCommand.CommandType = CommandType.StoredProcedure


            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            sqlData.SelectCommand.Parameters.Add(paramConfigID)

            Dim ds As DataSet
            ds = New DataSet
            ' Fill opens the closed connection itself and closes it again once the rows are read.
            ' Any exception here goes to the caller. GetConfigTasksOBJ catches it and routes it
            ' through ThrowErrors.
            sqlData.Fill(ds)
            connection.Close()

            Return ds

        End Function

        ''' <summary>
        ''' Returns a SqlDataReader containing all ConfigTasks fields
        ''' </summary>
        ''' <param name="IDConfigTasks">Configuration Task Id</param>
        ''' <returns>SqlDataReader containing the record's field values</returns>
        Public Function GetSingleConfigTasks(ByVal IDConfigTasks As Integer) As SqlDataReader

            Dim connection As SqlConnection
            Dim cmd As SqlCommand

            connection = New SqlConnection(ConnectionString)
            cmd = New SqlCommand("lgk_GetSingleConfigTasks", connection)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
            paramIDConfigTasks.Value = IDConfigTasks
            cmd.Parameters.Add(paramIDConfigTasks)

            connection.Open()
            ' The reader goes back to the caller with the connection still open. Closing the
            ' reader closes the connection. The result holds zero rows or the matching row.
            Return ExecuteReaderOrClose(cmd)

        End Function

        ''' <summary>
        ''' Returns a DataSet containing all ConfigTasks fields
        ''' </summary>
        ''' <param name="IDConfigTasks">Configuration Task Id</param>
        ''' <returns>DataSet containing the record's field values</returns>
        Public Function GetSingleConfigTasksDS(ByVal IDConfigTasks As Integer) As DataSet

            Dim connection As SqlConnection
            Dim sqlData As SqlDataAdapter

            connection = New SqlConnection(ConnectionString)
            sqlData = New SqlDataAdapter("lgk_GetSingleConfigTasks", connection)
            sqlData.SelectCommand.CommandType = CommandType.StoredProcedure


            Dim paramIDConfigTasks As SqlParameter = New SqlParameter("@IDConfigTasks", SqlDbType.Int, 4)
            paramIDConfigTasks.Value = IDConfigTasks
            sqlData.SelectCommand.Parameters.Add(paramIDConfigTasks)

            Dim ds As DataSet
            ds = New DataSet
            ' Fill opens and closes the connection on its own. Table 0 of the result holds the
            ' matching row, or no rows if the id is unknown. There is no Try, so errors reach the
            ' caller.
            sqlData.Fill(ds)
            connection.Close()

            Return ds

        End Function


#End Region

#Region "Methods (ConfigTaskLink)"

        ''' <summary>
        ''' Delete a single configuration task link record.
        ''' </summary>
        ''' <param name="IDConfigTaskLink">config Task link Id</param>
        ''' <returns>True if successful, otherwise False</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">    Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' <font color="#ff8040">    If</font> DBConfig.<font color="#ffc0c0">DeleteConfigTaskLink</font>(35) = False <font color="#ff8040">Then</font>
        ''' <font color="#ffc0c0">        'Deletion failed</font>
        ''' <font color="#ff8040">    End</font> <font color="#ff8040">If</font>
        ''' </code></remarks>
        Public Function DeleteConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Boolean

            ' Only an exception makes this False. An id with no matching link still returns True.
            Dim success As Boolean = True

            Try
                Dim connection As SqlConnection
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_DeleteConfigTaskLink", connection)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigTaskLink As SqlParameter = New SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
                paramIDConfigTaskLink.Value = IDConfigTaskLink
                cmd.Parameters.Add(paramIDConfigTaskLink)

                connection.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Save all config task link records with single SQL update trip
        ''' </summary>
        ''' <param name="objConfigTaskLink">Array of config Task link objects to be saved</param>
        ''' <returns>Number of config Task link records successfully saved</returns>
        Public Function SaveAllConfigTaskLink(ByRef objConfigTaskLink() As ConfigTaskLink) As Integer

            ' A Nothing array returns -1, while an empty array returns 0. Callers can use this to
            ' tell "no input" from "nothing saved".
            If objConfigTaskLink Is Nothing Then Return -1


            Dim objConfigTaskLinks As ConfigTaskLink
            Dim count As Integer = 0

            Try
                For Each objConfigTaskLinks In objConfigTaskLink
                    ' Each link is saved separately. Failures and Nothing elements return 0 from
                    ' SaveConfigTaskLink and are left out of the count, and the loop carries on.
                    If (SaveConfigTaskLink(objConfigTaskLinks) > 0) Then count += 1
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return count
        End Function


        ''' <summary>
        ''' Returns a single ConfigTaskLink object
        ''' </summary>
        ''' <param name="IDConfigTaskLink">Primary key field of ConfigTaskLink table</param>
        ''' <returns> ConfigTaskLink object if successful, otherwise Nothing</returns>
        ''' <remarks><code>
        ''' Example:
        ''' <font color="#ff8040">Dim</font> objConfigTaskLink <font color="#ff8040">As</font> ConfigTaskLink
        ''' <font color="#ff8040">Dim</font> DBConfig <font color="#ff8040">As</font> <font color="#ff8040">New</font> ConfigDB
        ''' objConfigTaskLink = DBConfig.<font color="#ffc0c0">GetSingleConfigTaskLinkOBJ</font>(IDConfigTaskLink)
        ''' </code></remarks>
        Public Function GetSingleConfigTaskLinkOBJ(ByVal IDConfigTaskLink As Integer) As ConfigTaskLink

            ' This stays Nothing when no link has this id, and is set back to Nothing when an
            ' error occurs, so no half-filled object is returned.
            Dim objConfigTaskLink As ConfigTaskLink
            Dim dr As SqlDataReader
            Dim connection As SqlConnection = Nothing

            Try
                Dim cmd As SqlCommand

                connection = New SqlConnection(ConnectionString)
                cmd = New SqlCommand("lgk_GetSingleConfigTaskLink", connection)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigTaskLink As SqlParameter = New SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
                paramIDConfigTaskLink.Value = IDConfigTaskLink
                cmd.Parameters.Add(paramIDConfigTaskLink)

                connection.Open()
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                If Not dr Is Nothing Then
                    ' Only the first row is used. If no link has this id, Nothing is returned.
                    If (dr.Read) Then

                        objConfigTaskLink = New ConfigTaskLink
                        objConfigTaskLink.IDConfigTaskLink = dr("IDConfigTaskLink")
                        objConfigTaskLink.PortalID = dr("PortalID")
                        objConfigTaskLink.ParentTaskID = dr("ParentTaskID")
                        objConfigTaskLink.ConfigTasksID = dr("ConfigTasksID")
                        objConfigTaskLink.Title = dr("Title")
                        objConfigTaskLink.Force = dr("Force")
                        objConfigTaskLink.LastExecution = dr("LastExecution")
                        objConfigTaskLink.Enable = dr("Enable")
                        objConfigTaskLink.TimeInterval = dr("TimeInterval")
                        objConfigTaskLink.LastUpdated = dr("LastUpdated")

                    End If
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                objConfigTaskLink = Nothing
            Finally
                ' Closing the reader also closes the connection, because the reader was opened
                ' with CloseConnection.
                If Not dr Is Nothing Then dr.Close() Else If Not connection Is Nothing Then connection.Close()
            End Try

            Return objConfigTaskLink
        End Function

        ''' <summary>
        ''' Save a single config task link records with single SQL update trip
        ''' </summary>
        ''' <param name="objConfigTaskLink">config Task Link object</param>
        ''' <returns>Configuration TaskLink Id</returns>
        Public Function SaveConfigTaskLink(ByRef objConfigTaskLink As ConfigTaskLink) As Integer

            ' A Nothing link returns 0, just like a failed save.
            Dim id As Integer = 0
            If objConfigTaskLink Is Nothing Then Return id

            Try
                ' The same rule applies to links. An id of zero or less means insert, and the new
                ' id, or 0 on failure, is written back into the object. Any positive id means
                ' update.
                If objConfigTaskLink.IDConfigTaskLink <= 0 Then
                    ' Link inserts send Force and LastExecution from the object as they stand. The
                    ' link's LastUpdated is not passed in.
                    id = AddConfigTaskLink(objConfigTaskLink.PortalID, objConfigTaskLink.ParentTaskID, objConfigTaskLink.ConfigTasksID, objConfigTaskLink.Title, objConfigTaskLink.Force, objConfigTaskLink.LastExecution, objConfigTaskLink.Enable, objConfigTaskLink.TimeInterval)
                    objConfigTaskLink.IDConfigTaskLink = id
                Else
                    ' UpdateConfigTaskLink reports success whenever the procedure ran without an
                    ' exception, whatever the row count. In that case the object's own id is
                    ' returned.
                    If UpdateConfigTaskLink(objConfigTaskLink.IDConfigTaskLink, objConfigTaskLink.PortalID, objConfigTaskLink.ParentTaskID, objConfigTaskLink.ConfigTasksID, objConfigTaskLink.Title, objConfigTaskLink.Force, objConfigTaskLink.LastExecution, objConfigTaskLink.Enable, objConfigTaskLink.TimeInterval) Then
                        id = objConfigTaskLink.IDConfigTaskLink
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                id = 0
            End Try
            Return id
        End Function

#End Region

    End Class
End Namespace
