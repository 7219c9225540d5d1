' Wraps SQL Server stored procedures for task-state and update-log records, turning their results
' into objects, DataSets, open readers, new IDs or success flags. Each method builds its own
' SqlConnection from ConnectionString and a stored-procedure command with typed parameters, then
' executes it. Each method also handles errors the same way: ThrowErrors chooses between
' RaiseError and publishing through ExceptionManager, followed by a fallback value such as
' Nothing, 0, False or an empty DataSet. Every add and update method stamps LastUpdated with
' Date.Today rather than taking it from the caller. SaveUpdateLog picks insert or update from the
' object's ID and delegates to AddUpdateLog or UpdateUpdateLog, and SaveAllUpdateLog drives it
' over an array.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport
Imports System.Data.SqlClient

Namespace Data

Partial Public Class PortalDB
    Inherits beldaVan.Data.Base

#Region " TaskStateDB methods "

#Region " TaskState methods "

    ''' <summary>
    ''' Builds the TaskState array from the DataSet that GetTaskStateDS returns, passing PortalID
    ''' through unchanged so that the default of -1 reaches the procedure as is; rows come back in
    ''' DataView order.
    ''' </summary>
    Public Function GetTaskStateOBJ(Optional ByVal PortalID As Integer = -1) As TaskState()
        'Returns all TaskState

        Try

            ' GetTaskStateDS always returns at least one table, with a table named "blank" on
            ' failure, so Tables(0) exists here and a failed query simply shows up as zero rows.
            Dim ds As DataSet = GetTaskStateDS(PortalID)
            Dim dv As New DataView(ds.Tables(0))
            Dim drv As DataRowView
            If dv.Count > 0 Then
                ' The array is sized exactly to the row count, so 3 rows give slots 0 To 2 and i
                ' never runs past the upper bound.
                Dim objs(0 To dv.Count - 1) As TaskState
                Dim i As Int32 = 0
                For Each drv In dv
                    ' Each column is cast directly, so a NULL in any of these ten columns raises
                    ' InvalidCastException and control goes to the Catch; no partial array is
                    ' returned. The column names must match what the procedure returns.
                    objs(i).Fill( _
                        CType(drv("IDTaskState"), Int32), _
                        CType(drv("CreatedByUsersID"), Int32), _
                        CType(drv("CreatedDate"), Date), _
                        CType(drv("PortalID"), Int32), _
                        CType(drv("Scope"), Int32), _
                        CType(drv("ScopeID"), Int32), _
                        CType(drv("UsersID"), Int32), _
                        CType(drv("Message"), String), _
                        CType(drv("Release"), Int32), _
                        CType(drv("LastUpdated"), Date) _
                        )
                    i = i + 1
                Next
                Return objs
            Else
                ' An empty result gives Nothing, not a zero-length array, so callers must test for
                ' Nothing before looping.
                Return Nothing
            End If


        Catch ex As Exception
            ' With ThrowErrors set the exception goes to RaiseError; otherwise it is published
            ' through ExceptionManager and the method returns its fallback value.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Inserts one TaskState row and returns the IDTaskState that the procedure reports, or 0 when
    ''' a published error occurs; LastUpdated is not a parameter because it is set below.
    ''' </summary>
    Public Function AddTaskState(ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal PortalID As Int32, ByVal Scope As Int32, ByVal ScopeID As Int32, ByVal UsersID As Int32, ByVal Message As String, ByVal Release As Int32) As Int32
        ' add TaskState
        Dim newID As Int32

        Try
            'Instantiate connection object.

            Dim cnn As New SqlConnection(ConnectionString)

            'Instantiate command object.
            'We will use a stored procedure to do the insert using these parameters.
            Dim cmd As New SqlCommand("lgk_AddTaskState", cnn)

            cmd.CommandType = CommandType.StoredProcedure


            ' The ID parameter is declared as Output, so it carries no value in; its Value can
            ' only be read after the command has run.
            Dim prmIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            prmIDTaskState.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmIDTaskState)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)
            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)
            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cmd.Parameters.Add(prmPortalID)
            Dim prmScope As New SqlParameter("@Scope", SqlDbType.Int, 4)
            prmScope.Value = Scope
            cmd.Parameters.Add(prmScope)
            Dim prmScopeID As New SqlParameter("@ScopeID", SqlDbType.Int, 4)
            prmScopeID.Value = ScopeID
            cmd.Parameters.Add(prmScopeID)
            Dim prmUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            prmUsersID.Value = UsersID
            cmd.Parameters.Add(prmUsersID)
            ' With Size set to 4000, a longer Message is cut to 4000 characters when the parameter
            ' is sent.
            Dim prmMessage As New SqlParameter("@Message", SqlDbType.NVarChar, 4000)
            prmMessage.Value = Message
            cmd.Parameters.Add(prmMessage)
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)
            Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Date.Today has no time part, so a call made at 15:30 stores today's date at 00:00.
            prmLastUpdated.Value = Date.Today
            cmd.Parameters.Add(prmLastUpdated)

            'Open the connection and execute the Insert query
            cnn.Open()
            ' The connection was opened on the line above because the command needs an open
            ' connection to run.
            ExecuteNonQueryAndClose(cmd)

            ' Retrieve the IDTaskState that was generated by the Insert query.
            newID = prmIDTaskState.Value

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
        ' A value of 0 here means either the Catch path or a procedure that returned 0;
        ' SaveUpdateLog-style callers treat only values above 0 as success.
        Return newID
    End Function

    ''' <summary>
    ''' Overwrites every column of the row with the given IDTaskState. OK turns False only when an
    ''' exception occurs, because the rows-affected count is not examined, so an ID with no matching
    ''' row still returns True unless the procedure itself raises an error.
    ''' </summary>
    Public Function UpdateTaskState(ByVal IDTaskState As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal PortalID As Int32, ByVal Scope As Int32, ByVal ScopeID As Int32, ByVal UsersID As Int32, ByVal Message As String, ByVal Release As Int32) As Boolean
        Dim OK As Boolean = True

        Try

            'Instantiate connection object.
            Dim cnn As New SqlConnection(ConnectionString)

            'Instantiate command object.
            'We will use a stored procedure to do the update, using the following parameters.
            Dim cmd As New SqlCommand("lgk_UpdateTaskState", cnn)
            cmd.CommandType = CommandType.StoredProcedure

            ' Here IDTaskState is an input that selects the row, unlike AddTaskState, where the
            ' same name is an output.
            Dim prmIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            prmIDTaskState.Value = IDTaskState
            cmd.Parameters.Add(prmIDTaskState)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)
            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)
            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cmd.Parameters.Add(prmPortalID)
            Dim prmScope As New SqlParameter("@Scope", SqlDbType.Int, 4)
            prmScope.Value = Scope
            cmd.Parameters.Add(prmScope)
            Dim prmScopeID As New SqlParameter("@ScopeID", SqlDbType.Int, 4)
            prmScopeID.Value = ScopeID
            cmd.Parameters.Add(prmScopeID)
            Dim prmUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            prmUsersID.Value = UsersID
            cmd.Parameters.Add(prmUsersID)
            Dim prmMessage As New SqlParameter("@Message", SqlDbType.NVarChar, 4000)
            prmMessage.Value = Message
            cmd.Parameters.Add(prmMessage)
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)
            Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is reset to today on each update, whatever value was stored before.
            prmLastUpdated.Value = Date.Today
            cmd.Parameters.Add(prmLastUpdated)

            'Open the connection and execute the Update query
            cnn.Open()
            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            OK = False
        End Try

        Return OK
    End Function

    ''' <summary>
    ''' Sends only the row ID. The procedure decides the new Release value and reports it through
    ''' the output parameter, so the caller does not need the current value.
    ''' </summary>
    Public Function FlipTaskStateRelease(ByVal IDTaskState As Int32) As Int32
        ' Flip Boolean Field Release
        Dim newValue As Int32

        Try
            'Instantiate connection object.

            Dim cnn As New SqlConnection(ConnectionString)

            'Instantiate command object.
            'We will use a stored procedure to do the flip using these parameters.
            Dim cmd As New SqlCommand("lgk_FlipTaskStateRelease", cnn)

            cmd.CommandType = CommandType.StoredProcedure


            Dim prmIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            prmIDTaskState.Value = IDTaskState
            cmd.Parameters.Add(prmIDTaskState)
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' This parameter has no input value, and the procedure fills it with the Release value
            ' after the flip.
            prmRelease.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmRelease)

            'Open the connection and execute the query
            cnn.Open()
            ExecuteNonQueryAndClose(cmd)

            ' Retrieve the new Release value.
            newValue = prmRelease.Value

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' The Catch also returns 0, so a caller cannot tell a failure from a flip to 0 by the
            ' return value alone.
            Return 0
        End Try
        Return newValue
    End Function

    ''' <summary>
    ''' Asks the procedure to duplicate the row given by IDTaskState and returns the ID of the new
    ''' copy, or 0 on a published failure.
    ''' </summary>
    Public Function CopyTaskState(ByVal IDTaskState As Int32) As Int32
        ' Copy TaskState
        Dim newID As Int32

        Try

            'Instantiate connection object.
            Dim cnn As New SqlConnection(ConnectionString)

            'Instantiate command object.
            'We will use a stored procedure to do the copy using these parameters.
            Dim cmd As New SqlCommand("lgk_CopyTaskState", cnn)

            cmd.CommandType = CommandType.StoredProcedure


            Dim prmIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            prmIDTaskState.Value = IDTaskState
            cmd.Parameters.Add(prmIDTaskState)
            ' The new ID comes back in a separate output parameter, so the input @IDTaskState
            ' keeps the source ID.
            Dim prmNew_IDTaskState As New SqlParameter("@New_IDTaskState", SqlDbType.Int, 4)
            prmNew_IDTaskState.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmNew_IDTaskState)

            'Open the connection and execute the query
            cnn.Open()
            ExecuteNonQueryAndClose(cmd)

            ' Retrieve the IDTaskState of the copy.
            newID = prmNew_IDTaskState.Value

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
        Return newID
    End Function

    ''' <summary>
    ''' Runs the same procedure as GetTaskStateDS, so it yields the same columns, but streams them
    ''' instead of buffering them.
    ''' </summary>
    Public Function GetTaskStateSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        'Returns TaskState rows in a data reader

        Try

            'Instantiate the connection
            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate the command
            Dim cmd As New SqlCommand("lgk_GetTaskState", cnn)

            cmd.CommandType = CommandType.StoredProcedure


            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cmd.Parameters.Add(prmPortalID)
            ' The connection is opened here and left open, because the returned reader still needs
            ' it after this method ends.
            cnn.Open()
            'Execute the Command
            ' CloseConnection ties the connection to the reader, so the caller owns it and must
            ' close the reader to release the connection. On failure Nothing is returned, so test
            ' for it before reading.
            Return cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Buffers every row that lgk_GetTaskState returns for PortalID into a new DataSet, which
    ''' GetTaskStateOBJ then converts into objects.
    ''' </summary>
    Public Function GetTaskStateDS(Optional ByVal PortalID As Integer = -1) As DataSet
        'Returns a DataSet

        Try
            'Instantiate the connection
            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate the DataAdapter
            Dim da As New SqlDataAdapter("lgk_GetTaskState", cnn)

            da.SelectCommand.CommandType = CommandType.StoredProcedure


            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            da.SelectCommand.Parameters.Add(prmPortalID)

            'Create and fill the DataSet
            Dim ds As New DataSet
            ' The adapter fills the first table of ds. Because the connection starts closed, Fill
            ' opens it for the query and closes it again afterwards.
            da.Fill(ds)

            'Close the connection
            cnn.Close()

            'Return the DataSet
            Return ds

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Dim ds As New DataSet
            ' The fallback DataSet holds one empty table, so code that reads Tables(0), such as
            ' GetTaskStateOBJ, finds zero rows instead of a missing table.
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Looks up one row by IDTaskState. When no row matches, the reader still comes back, but its
    ''' first Read returns False.
    ''' </summary>
    Public Function GetSingleTaskState(ByVal IDTaskState As Int32) As SqlDataReader
        'Returns a TaskState row in a data reader
        Try

            'Instantiate the connection
            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate the command
            Dim cmd As New SqlCommand("lgk_GetSingleTaskState", cnn)

            cmd.CommandType = CommandType.StoredProcedure


            Dim prmIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            prmIDTaskState.Value = IDTaskState
            cmd.Parameters.Add(prmIDTaskState)
            cnn.Open()
            'Execute the Command
            ' The caller must close this reader, which also closes its connection. Nothing comes
            ' back on failure.
            Return cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Deletes the row with IDUpdateLog. The result is True unless an exception occurs, because the
    ''' number of deleted rows is not checked.
    ''' </summary>
    Public Function DeleteUpdateLog(ByVal IDUpdateLog As Int32) As Boolean
        Dim OK As Boolean = True

        Try

            'Instantiate connection object.
            Dim cnn As New SqlConnection(ConnectionString)

            'Instantiate command object.
            'We will use a stored procedure to do the delete, using the following parameters.
            Dim cmd As New SqlCommand("lgk_DeleteUpdateLog", cnn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
            prmIDUpdateLog.Value = IDUpdateLog
            cmd.Parameters.Add(prmIDUpdateLog)

            'Open the connection and execute the Delete query
            cnn.Open()
            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            OK = False
        End Try

        Return OK
    End Function

    ''' <summary>
    ''' Saves each changed entry through SaveUpdateLog and returns how many saves reported an ID
    ''' above 0.
    ''' </summary>
    Public Function SaveAllUpdateLog(ByRef objUpdateLog() As UpdateLog) As Integer
        ' -1 marks a missing array, while 0 means the array was present but nothing was saved.
        If objUpdateLog Is Nothing Then Return -1
        Dim objUpdateLogT As UpdateLog
        Dim count As Integer = 0

        Try
            For Each objUpdateLogT In objUpdateLog
                ' Entries whose IsDirty is False are skipped. With three entries, two dirty and
                ' one of those saves returning 0, the result is 1.
                If objUpdateLogT.IsDirty Then
                    If SaveUpdateLog(objUpdateLogT) > 0 Then count += 1
                End If
            Next
        Catch ex As Exception
            ' An exception ends the loop at that entry, and the count of saves completed so far is
            ' still returned.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try

        Return count
    End Function

#End Region

#Region " UpdateLogDB methods "

#Region " UpdateLog methods "

    ''' <summary>
    ''' Reads one UpdateLog row into a new object. The result is Nothing when no row matches or when
    ''' an error occurs before the object is built.
    ''' </summary>
    Public Function GetSingleUpdateLogOBJ(ByVal IDUpdateLog As Int32) As UpdateLog
        'Returns a UpdateLog object
        Dim objUpdateLog As UpdateLog
        ' The reader is declared outside the Try so that the Catch can still close it.
        Dim dr As SqlDataReader

        Try

            'Instantiate the connection
            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate the command
            Dim cmd As New SqlCommand("lgk_GetSingleUpdateLog", cnn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
            prmIDUpdateLog.Value = IDUpdateLog
            cmd.Parameters.Add(prmIDUpdateLog)
            cnn.Open()

            'Execute the Command
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If Not dr Is Nothing Then
                ' Only the first row is read. Any column that holds NULL makes its cast throw,
                ' which leads to the Catch.
                If dr.Read Then
                    objUpdateLog = New UpdateLog
                    objUpdateLog.IDUpdateLog = CType(dr.Item("IDUpdateLog"), Int32)
                    objUpdateLog.CreatedByUsersID = CType(dr.Item("CreatedByUsersID"), Int32)
                    objUpdateLog.CreatedDate = CType(dr.Item("CreatedDate"), Date)
                    objUpdateLog.ConfigTablesID = CType(dr.Item("ConfigTablesID"), Int32)
                    objUpdateLog.IDValue = CType(dr.Item("IDValue"), Int32)
                    objUpdateLog.Release = CType(dr.Item("Release"), Int32)
                    objUpdateLog.LastUpdated = CType(dr.Item("LastUpdated"), Date)
                End If
                dr.Close()
            End If

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Because the reader was opened with CloseConnection, closing it here also releases
            ' the connection.
            If Not dr Is Nothing Then dr.Close()
        End Try

        Return objUpdateLog

    End Function

    ''' <summary>
    ''' Same procedure as GetSingleUpdateLogOBJ, but it returns the raw rows in a DataSet. On
    ''' failure it returns a DataSet holding one empty table named "blank".
    ''' </summary>
    Public Function GetSingleUpdateLogDS(ByVal IDUpdateLog As Int32) As DataSet
        'Returns a DataSet

        Try
            'Instantiate the connection
            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate the DataAdapter
            Dim da As New SqlDataAdapter("lgk_GetSingleUpdateLog", cnn)

            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim prmIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
            prmIDUpdateLog.Value = IDUpdateLog
            da.SelectCommand.Parameters.Add(prmIDUpdateLog)

            'Create and fill the DataSet
            Dim ds As New DataSet
            da.Fill(ds)

            'Close the connection
            cnn.Close()

            'Return the DataSet
            Return ds

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Persists one UpdateLog and returns its ID, or 0 when nothing was saved. SaveAllUpdateLog
    ''' counts only results above 0.
    ''' </summary>
    Public Function SaveUpdateLog(ByRef objUpdateLog As UpdateLog) As Integer
        Dim newID As Integer = 0
        If objUpdateLog Is Nothing Then Return newID

        Try
            ' An ID of 0 or less means the row is not stored yet. For example, an object with ID 0
            ' is inserted and picks up the new ID such as 57, while an object with ID 12 is
            ' updated and returns 12 when the update succeeds.
            If objUpdateLog.IDUpdateLog <= 0 Then
                ' insert
                newID = AddUpdateLog(objUpdateLog.CreatedByUsersID, objUpdateLog.CreatedDate, objUpdateLog.ConfigTablesID, objUpdateLog.IDValue, objUpdateLog.Release)
                ' The object is given whatever AddUpdateLog returned, including 0 after a
                ' published failure, so a later save tries the insert again.
                objUpdateLog.IDUpdateLog = newID
            Else
                ' update
                If UpdateUpdateLog(objUpdateLog.IDUpdateLog, objUpdateLog.CreatedByUsersID, objUpdateLog.CreatedDate, objUpdateLog.ConfigTablesID, objUpdateLog.IDValue, objUpdateLog.Release) Then
                    ' When UpdateUpdateLog returns False, newID stays 0, which signals the failure
                    ' to the caller.
                    newID = objUpdateLog.IDUpdateLog
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try

        Return newID
    End Function

    ''' <summary>
    ''' Converts every row from GetUpdateLogDS into an UpdateLog object. The result is Nothing when
    ''' there are no rows or on a published error, never an empty array.
    ''' </summary>
    Public Function GetUpdateLogOBJ() As UpdateLog()
        'Returns all UpdateLog

        Try

            Dim ds As DataSet = GetUpdateLogDS
            Dim dv As New DataView(ds.Tables(0))
            Dim drv As DataRowView
            If dv.Count > 0 Then
                Dim objs(0 To dv.Count - 1) As UpdateLog
                Dim i As Int32 = 0
                For Each drv In dv
                    ' The constructor takes the seven columns in exactly this order, with IDValue
                    ' before Release.
                    objs(i) = New UpdateLog(CType(drv("IDUpdateLog"), Int32), CType(drv("CreatedByUsersID"), Int32), CType(drv("CreatedDate"), Date), CType(drv("ConfigTablesID"), Int32), CType(drv("IDValue"), Int32), CType(drv("Release"), Int32), CType(drv("LastUpdated"), Date))
                    i = i + 1
                Next
                Return objs
            Else
                Return Nothing
            End If


        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function

    Public Function AddUpdateLog(ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal ConfigTablesID As Int32, ByVal IDValue As Int32, ByVal Release As Int32) As Int32
        ' add UpdateLog
        Dim newID As Int32

        Try
            'Instantiate connection object.

            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate command object.
            'We will use a stored procedure to do the insert using these parameters.
            Dim cmd As New SqlCommand("lgk_AddUpdateLog", cnn)

            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
            prmIDUpdateLog.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmIDUpdateLog)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)
            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)
            Dim prmConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            prmConfigTablesID.Value = ConfigTablesID
            cmd.Parameters.Add(prmConfigTablesID)
            Dim prmIDValue As New SqlParameter("@IDValue", SqlDbType.Int, 4)
            prmIDValue.Value = IDValue
            cmd.Parameters.Add(prmIDValue)
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)
            Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The insert date comes from the clock at midnight, not from the caller, just as in
            ' AddTaskState.
            prmLastUpdated.Value = Date.Today
            cmd.Parameters.Add(prmLastUpdated)

            'Open the connection and execute the Insert query
            cnn.Open()
            ExecuteNonQueryAndClose(cmd)

            ' Retrieve the IDUpdateLog that was generated by the Insert query.
            newID = prmIDUpdateLog.Value

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
        Return newID
    End Function

    ''' <summary>
    ''' Overwrites the row with IDUpdateLog and resets LastUpdated to today. It returns False only
    ''' when an exception occurs, and SaveUpdateLog relies on that flag.
    ''' </summary>
    Public Function UpdateUpdateLog(ByVal IDUpdateLog As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal ConfigTablesID As Int32, ByVal IDValue As Int32, ByVal Release As Int32) As Boolean
        Dim OK As Boolean = True

        Try

            'Instantiate connection object.
            Dim cnn As New SqlConnection(ConnectionString)
            'Instantiate command object.
            'We will use a stored procedure to do the update, using the following parameters.
            Dim cmd As New SqlCommand("lgk_UpdateUpdateLog", cnn)
            cmd.CommandType = CommandType.StoredProcedure
            Dim prmIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
            prmIDUpdateLog.Value = IDUpdateLog
            cmd.Parameters.Add(prmIDUpdateLog)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)
            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)
            Dim prmConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            prmConfigTablesID.Value = ConfigTablesID
            cmd.Parameters.Add(prmConfigTablesID)
            Dim prmIDValue As New SqlParameter("@IDValue", SqlDbType.Int, 4)
            prmIDValue.Value = IDValue
            cmd.Parameters.Add(prmIDValue)
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)
            Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            prmLastUpdated.Value = Date.Today
            cmd.Parameters.Add(prmLastUpdated)

            'Open the connection and execute the Update query
            cnn.Open()
            ' The connection was opened on the line above, so the command runs on an open
            ' connection.
            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            OK = False
        End Try

        Return OK
    End Function


#End Region


#End Region


End Class

End Namespace
