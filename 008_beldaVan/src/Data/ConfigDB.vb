' Provides data access for config records through SQL Server stored procedures: each method opens
' its own SqlConnection from the inherited ConnectionString, binds typed parameters, and returns a
' filled DataSet, an open SqlDataReader, an output-parameter value or a success flag. The
' object-level methods build on the row-level ones: SaveAllConfig calls SaveConfig per item, which
' picks AddConfig or UpdateConfig by the item's IDConfig, while GetSingleConfigOBJ and
' GetConfigOBJ turn rows into Transport.Config objects. Methods with a Catch send the error
' through RaiseError when ThrowErrors is True and through ExceptionManager.Publish otherwise, then
' return a fallback value; methods without one let exceptions reach the caller. A license is
' validated in the constructor and released in Dispose.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel

Namespace Data
    <LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Partial Public Class ConfigDB
        Inherits Base

        ''' <summary>
        ''' Holds the license granted by the constructor until Dispose releases it.
        ''' </summary>
        Private _license As License = Nothing
        ''' <summary>
        ''' HttpContext whose Items collection SetContext writes to; when it is Nothing, SetContext
        ''' ends in its Catch and returns False.
        ''' </summary>
        Private mContext As System.Web.HttpContext

        ''' <summary>
        ''' Releases the license only when disposing is True, and sets the field to Nothing so that
        ''' a second call does nothing.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not _license Is Nothing Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub

        Public Sub New(ByVal theConnection As String)

            MyBase.New(theConnection)
            ' LicenseManager.Validate uses the provider named in the class attribute and throws a
            ' LicenseException when no valid license can be granted, so construction fails instead
            ' of returning an unlicensed instance.
            _license = LicenseManager.Validate(GetType(ConfigDB), Me)

        End Sub

        ''' <summary>
        ''' Stores value under key in the context items and returns False instead of throwing on any
        ''' failure.
        ''' </summary>
        Public Function SetContext(key As String, value As Object, Optional NotIfExists As Boolean = False) As Boolean

            Try
                ' Items(key) is Nothing both when the key is absent and when it is stored with a
                ' Nothing value; in the second case Add throws on the duplicate key and the Catch
                ' returns False.
                If mContext.Items(key) Is Nothing Then
                    mContext.Items.Add(key, value)
                Else
                    ' With NotIfExists True an existing value is kept, yet the method still
                    ' returns True, so the result does not show whether the value was written.
                    If Not NotIfExists Then mContext.Items(key) = value
                End If

                Return True
            Catch e As Exception
                Return False
            End Try

        End Function

        Public Function GetSQLPassThroughNoQuery(ByVal SQLStatement As String, Optional ByRef errException As System.Exception = Nothing) As Boolean

            Try
                'Creating the Store Provider Standard Objects
                Dim cn As New SqlClient.SqlConnection(ConnectionString)
                Dim cm As New SqlClient.SqlCommand("SQLPassThrough", cn)
                cm.CommandType = CommandType.StoredProcedure

                'Adding the Parameters
                Dim prmQuery As New SqlClient.SqlParameter("@Query", SqlDbType.NText)
                With prmQuery
                    .Value = SQLStatement
                End With
                cm.Parameters.Add(prmQuery)

                'Executing the Command
                cn.Open()
                ' The connection is opened just before this call because the base helper receives
                ' a command whose connection must already be open.
                ExecuteNonQueryAndClose(cm)

                Return True
            Catch ex As Exception
                ' The exception is stored before the ThrowErrors branch, so the caller's variable
                ' holds it on either path.
                errException = ex
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False

            End Try

        End Function
        ''' <summary>
        ''' Same pass-through as GetSQLPassThroughNoQuery but returns the result sets as a DataSet,
        ''' one table per result set.
        ''' </summary>
        Public Function GetSQLPassThroughDS(ByVal SQLStatement As String, Optional ByRef errException As System.Exception = Nothing) As DataSet

            Try
                Dim cn As SqlClient.SqlConnection
                Dim da As SqlClient.SqlDataAdapter

                'The Connection
                cn = New SqlClient.SqlConnection(ConnectionString)

                'The DataAdapter
                da = New SqlClient.SqlDataAdapter("SQLPassThrough", cn)

                With da.SelectCommand
                    .CommandType = CommandType.StoredProcedure
                    Dim prmQuery As New SqlClient.SqlParameter("@Query", SqlDbType.NText)
                    With prmQuery
                        .Value = SQLStatement
                    End With
                    da.SelectCommand.Parameters.Add(prmQuery)
                End With

                'Filling the DataSet
                Dim ds As New DataSet
                ' Fill opens the connection itself when it is closed and closes it again
                ' afterwards, so the Close below has nothing left to do on success.
                da.Fill(ds)
                cn.Close()

                Return ds
            Catch e As Exception
                errException = e
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' On failure a DataSet with one empty table named "blank" is returned, so callers
                ' can read Tables(0) without a null check; errException tells a failure apart from
                ' an empty result.
                Dim dsBlank As New DataSet
                dsBlank.Tables.Add(New DataTable("blank"))
                Return dsBlank
            End Try

        End Function
        ''' <summary>
        ''' Pass-through that returns a SqlDataReader; the connection opened here is not closed in
        ''' this method, so the caller must close the reader it receives.
        ''' </summary>
        Public Function GetSQLPassThroughSR(ByVal SQLStatement As String, Optional ByRef errException As System.Exception = Nothing) As SqlClient.SqlDataReader

            Try
                Dim cn As SqlClient.SqlConnection
                Dim cm As SqlClient.SqlCommand

                'The Connection
                cn = New SqlClient.SqlConnection(ConnectionString)

                'The Command
                cm = New SqlClient.SqlCommand("SQLPassThrough", cn)

                With cm
                    .CommandType = CommandType.StoredProcedure
                    Dim prmQuery As New SqlClient.SqlParameter("@Query", SqlDbType.NText)
                    With prmQuery
                        .Value = SQLStatement
                    End With
                    cm.Parameters.Add(prmQuery)
                End With

                'Filling the SqlDataReader
                Dim dr As SqlClient.SqlDataReader

                cn.Open()
                dr = ExecuteReaderOrClose(cm)

                Return dr
            Catch e As Exception
                errException = e
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Unlike the DataSet variant, failure yields Nothing, so callers must test the
                ' reader before calling Read.
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Returns the rows of lgk_GetConfigPaths for PortalID; with no Try, any connection or
        ''' procedure error reaches the caller. The default -1 is sent to the procedure as is.
        ''' </summary>
        Public Function GetConfigPathsDS(Optional ByVal PortalID As Integer = -1) As DataSet

            Dim cn As SqlClient.SqlConnection
            Dim da As SqlClient.SqlDataAdapter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The DataAdapter
            da = New SqlClient.SqlDataAdapter("lgk_GetConfigPaths", cn)

            With da.SelectCommand
                .CommandType = CommandType.StoredProcedure
                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                With prmPortalID
                    .Value = PortalID
                End With
                da.SelectCommand.Parameters.Add(prmPortalID)
            End With

            'Filling the DataSet
            Dim ds As New DataSet
            ' Fill opens and closes the connection on its own; the explicit Close afterwards is
            ' not reached if Fill throws.
            da.Fill(ds)
            cn.Close()

            Return ds

        End Function
        ''' <summary>
        ''' Reader form of GetConfigPathsDS; the connection stays open behind the returned reader
        ''' until the caller closes it.
        ''' </summary>
        Public Function GetConfigPathsSR(Optional ByVal PortalID As Integer = -1) As SqlClient.SqlDataReader

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_GetConfigPaths", cn)

            With cm
                .CommandType = CommandType.StoredProcedure
                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                With prmPortalID
                    .Value = PortalID
                End With
                cm.Parameters.Add(prmPortalID)
            End With

            'Filling the SqlDataReader
            Dim dr As SqlClient.SqlDataReader

            cn.Open()
            dr = ExecuteReaderOrClose(cm)

            Return dr

        End Function
        ''' <summary>
        ''' Returns the configs of one portal as a DataSet; PortalID is required here, unlike
        ''' GetConfigPathsDS.
        ''' </summary>
        Public Function GetConfigByPortalDS(ByVal PortalID As Integer) As DataSet

            Dim cn As SqlClient.SqlConnection
            Dim da As SqlClient.SqlDataAdapter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The DataAdapter
            da = New SqlClient.SqlDataAdapter("lgk_GetConfigByPortalID", cn)

            With da.SelectCommand
                .CommandType = CommandType.StoredProcedure
                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID

                da.SelectCommand.Parameters.Add(prmPortalID)
            End With

            'Filling the DataSet
            Dim ds As New DataSet
            da.Fill(ds)
            cn.Close()

            Return ds

        End Function
        ''' <summary>
        ''' Reader form of GetConfigByPortalDS, with the same open-connection rule as the other
        ''' reader methods.
        ''' </summary>
        Public Function GetConfigByPortalSR(ByVal PortalID As Integer) As SqlClient.SqlDataReader

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_GetConfigByPortalID", cn)

            With cm
                .CommandType = CommandType.StoredProcedure
                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID

                cm.Parameters.Add(prmPortalID)
            End With

            'Filling the SqlDataReader
            Dim dr As SqlClient.SqlDataReader

            cn.Open()
            dr = ExecuteReaderOrClose(cm)

            Return dr

        End Function
        Public Function IsConfigUnique(ByVal Name As String, ByVal IDConfig As Integer) As Integer

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand
            Dim prmIsUnique As SqlClient.SqlParameter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_IsConfigUnique", cn)

            With cm
                .CommandType = CommandType.StoredProcedure
                Dim prmName As New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 50)
                With prmName
                    .Value = Name
                End With
                cm.Parameters.Add(prmName)

                Dim prmIDConfig As New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
                With prmIDConfig
                    .Value = IDConfig
                End With
                cm.Parameters.Add(prmIDConfig)

                ' The output parameter is kept in a variable outside the With block because its
                ' Value is read after execution.
                prmIsUnique = New SqlClient.SqlParameter("@IsUnique", SqlDbType.Int, 4)
                With prmIsUnique
                    .Direction = ParameterDirection.Output
                End With
                cm.Parameters.Add(prmIsUnique)
            End With

            'Executing the transaction
            cn.Open()
            ExecuteNonQueryAndClose(cm)

            ' The Object value is converted to Integer on return; if the procedure leaves
            ' @IsUnique as NULL, the value is DBNull and the conversion throws.
            Return prmIsUnique.Value

        End Function
        Public Function GetConfigDetailsDS(ByVal ConfigID As Integer) As DataSet

            Dim cn As SqlClient.SqlConnection
            Dim da As SqlClient.SqlDataAdapter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The DataAdapter
            da = New SqlClient.SqlDataAdapter("lgk_GetConfigDetails", cn)

            With da.SelectCommand
                .CommandType = CommandType.StoredProcedure
                Dim prmConfigID As New SqlClient.SqlParameter("@ConfigID", SqlDbType.Int, 4)
                prmConfigID.Value = ConfigID

                da.SelectCommand.Parameters.Add(prmConfigID)
            End With

            'Filling the DataSet
            Dim ds As New DataSet
            da.Fill(ds)
            cn.Close()

            Return ds

        End Function
        ''' <summary>
        ''' Reader form of GetConfigDetailsDS; the caller owns closing the reader.
        ''' </summary>
        Public Function GetConfigDetails(ByVal ConfigID As Integer) As SqlClient.SqlDataReader

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_GetConfigDetails", cn)

            With cm
                .CommandType = CommandType.StoredProcedure
                Dim prmConfigID As New SqlClient.SqlParameter("@ConfigID", SqlDbType.Int, 4)
                prmConfigID.Value = ConfigID

                cm.Parameters.Add(prmConfigID)
            End With

            'Filling the SqlDataReader
            Dim dr As SqlClient.SqlDataReader

            cn.Open()
            dr = ExecuteReaderOrClose(cm)

            Return dr

        End Function
        ''' <summary>
        ''' Deletes a config together with every config returned by GetConfigByMasterSR for it,
        ''' removing each config's module definitions before the config itself.
        ''' </summary>
        Public Sub DeleteAllConfig(ByVal IDConfig As Integer)
            Dim moduleConfig As New ModulesDB(MyBase.ConnectionString)
            ' The reader stays open during the loop while each delete runs on its own new
            ' connection, so the two never share one.
            Dim drConfig As SqlClient.SqlDataReader = Me.GetConfigByMasterSR(IDConfig)
            If Not drConfig Is Nothing AndAlso drConfig.HasRows Then
                'Deleting all the submasters and their related modules
                While drConfig.Read
                    ' The IDConfig column arrives as Object and is converted to Integer when
                    ' passed to the two delete calls.
                    moduleConfig.DeleteAllModuleDefsByConfig(drConfig.Item("IDConfig"))
                    ' DeleteConfig catches its own errors and returns False, which is not checked,
                    ' so the loop carries on to the next child after a failed delete.
                    Me.DeleteConfig(drConfig.Item("IDConfig"))
                End While
            End If
            ' The reader is closed before the master is removed, which frees its connection.
            If Not drConfig Is Nothing Then drConfig.Close()

            ' Unlike the child deletions, the steps from here on have no Catch, so a failure reaches
            ' the caller as an exception.
            moduleConfig.DeleteAllModuleDefsByConfig(IDConfig)
            moduleConfig = Nothing

            'Deleting the master
            Dim cn As New SqlClient.SqlConnection(ConnectionString)
            ' Same procedure as DeleteConfig, called directly so that a failure here is not
            ' swallowed.
            Dim cm As New SqlClient.SqlCommand("lgk_DeleteConfig", cn)
            cm.CommandType = CommandType.StoredProcedure

            'Adding the Parameters
            Dim prmIDConfig As New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
            With prmIDConfig
                .Value = IDConfig
            End With
            cm.Parameters.Add(prmIDConfig)

            'Executing the Command
            cn.Open()
            ExecuteNonQueryAndClose(cm)

        End Sub
        ''' <summary>
        ''' Removes all configs of the portal through a single procedure call. There is no Catch here,
        ''' so errors reach the caller.
        ''' </summary>
        Public Sub DeleteConfigByPortalID(ByVal PortalID As Integer)

            ' Both objects are built from scratch per call; nothing is shared with other methods.
            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_DeleteConfigByPortalID", cn)

            With cm
                .CommandType = CommandType.StoredProcedure
                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID

                cm.Parameters.Add(prmPortalID)
            End With

            'Executing the Command
            cn.Open()
            ' The connection is opened before the base helper runs the command.
            ExecuteNonQueryAndClose(cm)

        End Sub
        ''' <summary>
        ''' Runs lgk_DeleteConfig for one id and returns True on success; on error it raises or
        ''' publishes per ThrowErrors and returns False.
        ''' </summary>
        Public Function DeleteConfig(ByVal IDConfig As Integer) As Boolean

            Try
                Dim cn As SqlClient.SqlConnection
                Dim cm As SqlClient.SqlCommand

                'The Connection
                cn = New SqlClient.SqlConnection(ConnectionString)

                'The Command
                cm = New SqlClient.SqlCommand("lgk_DeleteConfig", cn)

                With cm
                    .CommandType = CommandType.StoredProcedure

                    Dim prmIDConfig As New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
                    prmIDConfig.Value = IDConfig

                    cm.Parameters.Add(prmIDConfig)
                End With

                cn.Open()
                ExecuteNonQueryAndClose(cm)

                Return True
            Catch e As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Saves each config in the array and returns how many saves gave a positive id; a Nothing
        ''' array returns -1, so -1 and 0 mean different things.
        ''' </summary>
        Public Function SaveAllConfig(ByRef objConfig() As Transport.Config) As Integer
            If objConfig Is Nothing Then Return -1

            Dim objConfigTemp As Transport.Config
            Dim i As Integer = 0
            Try
                For Each objConfigTemp In objConfig
                    ' A Nothing element makes SaveConfig return 0 and is skipped in the count.
                    ' Example: three configs, one of which fails to update, gives 2.
                    If Me.SaveConfig(objConfigTemp) > 0 Then i = i + 1
                Next
            Catch e As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
            End Try

            Return i
        End Function
        ''' <summary>
        ''' Loads one config by id into a Transport.Config, returning Nothing when no row is found
        ''' or the query fails before a row is read.
        ''' </summary>
        Public Function GetSingleConfigOBJ(ByVal IDConfig As Integer) As Transport.Config
            Dim objConfig As Transport.Config

            Try
                Dim cn As New SqlClient.SqlConnection(ConnectionString)
                Dim cm As New SqlClient.SqlCommand("lgk_GetSingleConfig", cn)
                cm.CommandType = CommandType.StoredProcedure

                'Adding the Parameters
                Dim prmConfigID As New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
                prmConfigID.Value = IDConfig
                cm.Parameters.Add(prmConfigID)

                'Executing the Command
                cn.Open()
                Dim dr As SqlClient.SqlDataReader = Nothing

                ' The inner Try/Finally closes the reader even when a column conversion throws;
                ' the outer Catch then deals with the exception.
                Try
                    dr = ExecuteReaderOrClose(cm)
                    If Not dr Is Nothing AndAlso dr.Read Then
                        ' The object is created before its fields are filled, so if a later column
                        ' fails to convert, for example a DBNull in Description, the Catch leaves
                        ' this partly filled object as the return value.
                        objConfig = New Transport.Config()
                        ' Each column is converted implicitly to the property's type, so any NULL
                        ' column throws an exception.
                        objConfig.IDConfig = dr("IDConfig")
                        objConfig.Title = dr("Title")
                        objConfig.Name = dr("Name")
                        objConfig.PortalID = dr("PortalID")
                        objConfig.Release = dr("Release")
                        objConfig.LastUpdated = dr("LastUpdated")
                        objConfig.Description = dr("Description")
                        objConfig.MasterConfigID = dr("MasterConfigID")
                        objConfig.qpGUID = dr("qpGUID")
                        objConfig.cMajor = dr("cMajor")
                        objConfig.cMinor = dr("cMinor")
                        objConfig.cRev = dr("cRev")
                    End If

                Finally
                    If Not dr Is Nothing Then dr.Close()
                End Try
            Catch e As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
            End Try

            Return objConfig

        End Function
        ''' <summary>
        ''' Inserts or updates one config and returns its id, or 0 on failure or when objConfig is
        ''' Nothing.
        ''' </summary>
        Public Function SaveConfig(ByRef objConfig As Transport.Config) As Integer
            Dim result As Integer = 0
            If objConfig Is Nothing Then Return result

            Try
                ' An id of zero or less marks a config not yet stored. Example: IDConfig 0 goes to
                ' AddConfig, which might return 57; objConfig.IDConfig becomes 57 and 57 is
                ' returned.
                If objConfig.IDConfig <= 0 Then
                    ' AddConfig has no Catch of its own, so its exceptions are handled by the Catch
                    ' below.
                    result = AddConfig(objConfig.Title, objConfig.Name, objConfig.PortalID, objConfig.Release, objConfig.Description, objConfig.MasterConfigID, objConfig.qpGUID, objConfig.cMajor, objConfig.cMinor, objConfig.cRev)
                    ' Writing the new id back through the ByRef parameter lets a later SaveConfig
                    ' on the same object take the update path.
                    objConfig.IDConfig = result
                Else
                    ' UpdateConfig catches its own errors and returns False, leaving result at 0.
                    ' Example: IDConfig 12 updated successfully returns 12.
                    If Me.UpdateConfig(objConfig.IDConfig, objConfig.Title, objConfig.Name, objConfig.PortalID, objConfig.Release, objConfig.Description, objConfig.MasterConfigID, objConfig.qpGUID, objConfig.cMajor, objConfig.cMinor, objConfig.cRev) Then
                        result = objConfig.IDConfig
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Resets result in case AddConfig threw after being entered, so failure always
                ' reports 0.
                result = 0
            End Try

            Return result
        End Function
        Public Function AddConfig(ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer) As Integer

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand
            Dim prmIDConfig As SqlClient.SqlParameter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_AddConfig", cn)

            With cm
                .CommandType = CommandType.StoredProcedure

                ' Output parameter filled by the procedure; it is read only after the command has
                ' run.
                prmIDConfig = New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
                With prmIDConfig
                    .Direction = ParameterDirection.Output
                End With
                cm.Parameters.Add(prmIDConfig)

                ' The declared sizes (Title 150, Name 50, Description 2000, qpGUID 40) cap each
                ' string, and SqlClient sends longer values truncated to those sizes.
                Dim prmTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                With prmTitle
                    .Value = Title
                End With
                cm.Parameters.Add(prmTitle)

                Dim prmName As New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 50)
                With prmName
                    .Value = Name
                End With
                cm.Parameters.Add(prmName)

                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                With prmPortalID
                    .Value = PortalID
                End With
                cm.Parameters.Add(prmPortalID)

                Dim prmRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                With prmRelease
                    .Value = Release
                End With
                cm.Parameters.Add(prmRelease)

                Dim prmLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                With prmLastUpdated
                    ' LastUpdated is taken from the web server's local clock at call time, not
                    ' from the caller, which is why the method has no parameter for it.
                    .Value = Now
                End With
                cm.Parameters.Add(prmLastUpdated)

                Dim prmDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                With prmDescription
                    .Value = Description
                End With
                cm.Parameters.Add(prmDescription)

                Dim prmMasterConfigID As New SqlClient.SqlParameter("@MasterConfigID", SqlDbType.Int, 4)
                With prmMasterConfigID
                    .Value = MasterConfigID
                End With
                cm.Parameters.Add(prmMasterConfigID)

                Dim prmqpGUID As New SqlClient.SqlParameter("@qpGUID", SqlDbType.NVarChar, 40)
                With prmqpGUID
                    .Value = qpGUID
                End With
                cm.Parameters.Add(prmqpGUID)

                Dim prmcMajor As New SqlClient.SqlParameter("@cMajor", SqlDbType.Int, 4)
                With prmcMajor
                    .Value = cMajor
                End With
                cm.Parameters.Add(prmcMajor)

                Dim prmcMinor As New SqlClient.SqlParameter("@cMinor", SqlDbType.Int, 4)
                With prmcMinor
                    .Value = cMinor
                End With
                cm.Parameters.Add(prmcMinor)

                Dim prmcRev As New SqlClient.SqlParameter("@cRev", SqlDbType.Int, 4)
                With prmcRev
                    .Value = cRev
                End With
                cm.Parameters.Add(prmcRev)
            End With

            'Executing the transaction
            cn.Open()
            ExecuteNonQueryAndClose(cm)

            ' The output value is converted to Integer on return; a NULL from the procedure would
            ' throw here.
            Return prmIDConfig.Value

        End Function
        ''' <summary>
        ''' Updates every stored field of the config IDConfig and stamps LastUpdated with Now;
        ''' returns True when the call completes without an exception.
        ''' </summary>
        Public Function UpdateConfig(ByVal IDConfig As Integer, ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer) As Boolean

            Try
                Dim cn As SqlClient.SqlConnection
                Dim cm As SqlClient.SqlCommand

                'The Connection
                cn = New SqlClient.SqlConnection(ConnectionString)

                'The Command
                cm = New SqlClient.SqlCommand("lgk_UpdateConfig", cn)

                With cm
                    .CommandType = CommandType.StoredProcedure

                    Dim prmIDConfig As New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
                    With prmIDConfig
                        .Value = IDConfig
                    End With
                    cm.Parameters.Add(prmIDConfig)

                    Dim prmTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                    With prmTitle
                        .Value = Title
                    End With
                    cm.Parameters.Add(prmTitle)

                    Dim prmName As New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 50)
                    With prmName
                        .Value = Name
                    End With
                    cm.Parameters.Add(prmName)

                    Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                    With prmPortalID
                        .Value = PortalID
                    End With
                    cm.Parameters.Add(prmPortalID)

                    Dim prmRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                    With prmRelease
                        .Value = Release
                    End With
                    cm.Parameters.Add(prmRelease)


                    Dim prmLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                    With prmLastUpdated
                        ' Like AddConfig, the update time is taken from the server clock, so any
                        ' LastUpdated held by the caller is replaced.
                        .Value = Now
                    End With
                    cm.Parameters.Add(prmLastUpdated)

                    Dim prmDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                    With prmDescription
                        .Value = Description
                    End With
                    cm.Parameters.Add(prmDescription)

                    Dim prmMasterConfigID As New SqlClient.SqlParameter("@MasterConfigID", SqlDbType.Int, 4)
                    With prmMasterConfigID
                        .Value = MasterConfigID
                    End With
                    cm.Parameters.Add(prmMasterConfigID)

                    Dim prmqpGUID As New SqlClient.SqlParameter("@qpGUID", SqlDbType.NVarChar, 40)
                    With prmqpGUID
                        .Value = qpGUID
                    End With
                    cm.Parameters.Add(prmqpGUID)

                    Dim prmcMajor As New SqlClient.SqlParameter("@cMajor", SqlDbType.Int, 4)
                    With prmcMajor
                        .Value = cMajor
                    End With
                    cm.Parameters.Add(prmcMajor)

                    Dim prmcMinor As New SqlClient.SqlParameter("@cMinor", SqlDbType.Int, 4)
                    With prmcMinor
                        .Value = cMinor
                    End With
                    cm.Parameters.Add(prmcMinor)

                    Dim prmcRev As New SqlClient.SqlParameter("@cRev", SqlDbType.Int, 4)
                    With prmcRev
                        .Value = cRev
                    End With
                    cm.Parameters.Add(prmcRev)
                End With

                cn.Open()
                ExecuteNonQueryAndClose(cm)

                ' True means only that no exception occurred; how many rows the procedure changed
                ' is not checked, so an unknown IDConfig also returns True.
                Return True
            Catch e As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Runs lgk_FlipConfigRelease for one config and returns the Release value that the
        ''' procedure puts in its output parameter; the change itself happens in the procedure.
        ''' </summary>
        Public Function FlipConfigRelease(ByVal IDConfig As Integer) As Integer

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand
            Dim prmRelease As SqlClient.SqlParameter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_FlipConfigRelease", cn)

            With cm
                .CommandType = CommandType.StoredProcedure

                Dim prmIDConfig As New SqlClient.SqlParameter("@IDConfig", SqlDbType.Int, 4)
                prmIDConfig.Value = IDConfig

                cm.Parameters.Add(prmIDConfig)

                prmRelease = New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                With prmRelease
                    .Direction = ParameterDirection.Output
                End With
                cm.Parameters.Add(prmRelease)
            End With

            'Executing the transaction
            cn.Open()
            ExecuteNonQueryAndClose(cm)

            ' Output value converted to Integer; a NULL output would throw here.
            Return prmRelease.Value

        End Function

        ''' <summary>
        ''' Looks up the id of the config that owns the given config-fields id through an output
        ''' parameter; errors are not caught.
        ''' </summary>
        Public Function GetConfigIDByConfigFieldsID(ByVal ConfigFieldsID As Integer) As Integer

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand
            Dim prmConfigID As SqlClient.SqlParameter

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_GetConfigIDByConfigFieldsID", cn)

            With cm
                .CommandType = CommandType.StoredProcedure
                Dim prmConfigFieldsID As New SqlClient.SqlParameter("@ConfigFieldsID", SqlDbType.Int, 4)
                With prmConfigFieldsID
                    .Value = ConfigFieldsID
                End With
                cm.Parameters.Add(prmConfigFieldsID)

                prmConfigID = New SqlClient.SqlParameter("@ConfigID", SqlDbType.Int, 4)
                With prmConfigID
                    .Direction = ParameterDirection.Output
                End With
                cm.Parameters.Add(prmConfigID)
            End With

            'Executing the transaction
            cn.Open()
            ExecuteNonQueryAndClose(cm)

            Return prmConfigID.Value

        End Function
        ''' <summary>
        ''' Returns the rows of lgk_GetConfigs for a portal as an open reader; OnlyValue is sent as
        ''' a bit flag.
        ''' </summary>
        Public Function GetConfigSR(Optional ByVal PortalID As Integer = -1, Optional ByVal OnlyValue As Boolean = 0) As SqlClient.SqlDataReader

            Dim cn As SqlClient.SqlConnection
            Dim cm As SqlClient.SqlCommand

            'The Connection
            cn = New SqlClient.SqlConnection(ConnectionString)

            'The Command
            cm = New SqlClient.SqlCommand("lgk_GetConfigs", cn)

            With cm
                .CommandType = CommandType.StoredProcedure

                Dim prmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                With prmPortalID
                    .Value = PortalID
                End With
                cm.Parameters.Add(prmPortalID)

                Dim prmOnlyValue As New SqlClient.SqlParameter("@OnlyValue", SqlDbType.Bit, 1)
                With prmOnlyValue
                    ' In VB CInt(True) is -1, so Math.Abs maps True to 1 and False to 0, the
                    ' values a bit column expects.
                    .Value = Math.Abs(CInt(OnlyValue))
                End With
                cm.Parameters.Add(prmOnlyValue)
            End With

            'Executing the Command
            cn.Open()
            Return ExecuteReaderOrClose(cm)

        End Function
        ''' <summary>
        ''' Converts the rows from GetConfigDS into an array of Transport.Config, one element per
        ''' row in table order.
        ''' </summary>
        Public Function GetConfigOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal OnlyValue As Boolean = 0) As Transport.Config()
            Dim dv As DataView
            Dim dr As DataRowView

            Try
                ' Only the first table of the DataSet is read; any further result sets are
                ' ignored.
                Dim ds As DataSet = GetConfigDS(PortalID, OnlyValue)
                dv = New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' The array is sized to the row count up front, so i indexes it from 0 to
                    ' dv.Count - 1.
                    Dim objConfigs(dv.Count - 1) As Transport.Config
                    Dim i As Integer = 0
                    For Each dr In dv
                        ' Column values go to the constructor as Object in the order its
                        ' parameters expect, so a column with a NULL value can make construction
                        ' throw, which ends in the Catch below.
                        objConfigs(i) = New Transport.Config(dr("IDConfig"), dr("Title"), dr("Name"), dr("PortalID"), dr("Release"), dr("LastUpdated"), dr("Description"), dr("MasterConfigID"), dr("qpGUID"), dr("cMajor"), dr("cMinor"), dr("cRev"))
                        i += 1
                    Next
                    Return objConfigs
                Else
                    ' An empty result gives Nothing rather than an empty array, the same as a
                    ' failure, so callers must test for Nothing before looping.
                    Return Nothing
                End If
            Catch e As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
