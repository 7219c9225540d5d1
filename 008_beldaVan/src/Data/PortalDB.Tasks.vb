' Reads and writes task records and task-state records in SQL Server through stored procedures,
' each method opening its own connection from ConnectionString. Saves go through SaveTasks and
' SaveTaskState, which pick an add or an update from the record's ID, and SaveAllTaskState loops
' SaveTaskState over an array. Reads come in DataSet, SqlDataReader and object forms, and
' GetTasksOBJ is built on the DataSet from GetTasksDS. Every method handles failure the same way:
' ThrowErrors chooses between RaiseError and ExceptionManager.Publish, and the method then returns
' a fallback value instead of the result: 0, False, Nothing, or a DataSet holding one empty table
' named "blank".
Imports beldaVan.Transport
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Xheo.Licensing
Imports System.ComponentModel.Design

Namespace Data
Partial Public Class PortalDB
    Inherits beldaVan.Data.Base

#Region "GetSingleTasksDS"

    ''' <summary>
    ''' Loads the row or rows that lgk_GetSingleTasks returns for one task ID into a new DataSet,
    ''' with the result sets in Tables in the order the procedure returns them.
    ''' </summary>
    Public Function GetSingleTasksDS(ByVal IDTasks As Integer) As DataSet

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myDataAdapter As New SqlDataAdapter("lgk_GetSingleTasks", myConnection)

            'Mark the Command as a SPROC
            myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
            parameterIDTasks.Value = IDTasks
            myDataAdapter.SelectCommand.Parameters.Add(parameterIDTasks)

            Dim myDataSet As New DataSet()
            ' Fill opens a closed connection itself and closes it again when done, so no explicit
            ' Open is needed before it.
            myDataAdapter.Fill(myDataSet)

            'clean up
            myConnection.Close()

            Return myDataSet

        Catch e As Exception

            ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is only
            ' published through the Exception Management block. If control comes back here either
            ' way, the fallback below is what the caller gets.
            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            ' A DataSet with one empty table stands in for a failed read, so callers that index
            ' Tables(0) or count its rows see zero rows instead of hitting a missing table.
            Dim dsError As New DataSet
            dsError.Tables.Add(New DataTable("blank"))
            Return dsError

        End Try

    End Function

#End Region

#Region "Save Tasks"

    ''' <summary>
    ''' Persists one Tasks object and returns its ID, or 0 on failure. A null argument returns 0
    ''' before any database work is done.
    ''' </summary>
    Public Function SaveTasks(ByRef objTasks As Tasks) As Integer

        Dim returnValue As Integer = 0
        If objTasks Is Nothing Then Return returnValue

        Try

            ' An ID of zero or less marks a record not yet stored. For example, IDTasks = 0 calls
            ' AddTasks, while IDTasks = 42 calls UpdateTasks with 42.
            If objTasks.IDTasks <= 0 Then

                returnValue = AddTasks(objTasks.CreatedByUsersID, objTasks.CreatedDate, _
                    objTasks.PortalID, objTasks.Scope, objTasks.ScopeID, objTasks.UsersID, objTasks.TaskType, objTasks.TaskItemID, _
                    objTasks.TaskCode, objTasks.AppName, objTasks.Message, objTasks.ExtendedInfo, objTasks.Priority, objTasks.Status, _
                    objTasks.Release)
                ' The new ID is written back so that a later save updates the record instead of
                ' inserting it again. If AddTasks failed it returns 0, which leaves the object
                ' marked as new.
                objTasks.IDTasks = returnValue

            Else

                ' An update reports success only through the Boolean result, so the existing ID is
                ' returned on True and 0 stays in place on False.
                If UpdateTasks(objTasks.IDTasks, objTasks.CreatedByUsersID, objTasks.CreatedDate, _
                    objTasks.PortalID, objTasks.Scope, objTasks.ScopeID, objTasks.UsersID, objTasks.TaskType, objTasks.TaskItemID, _
                    objTasks.TaskCode, objTasks.AppName, objTasks.Message, objTasks.ExtendedInfo, objTasks.Priority, objTasks.Status, _
                    objTasks.Release) _
 Then returnValue = objTasks.IDTasks

            End If

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            ' Any exception thrown while saving resets the result to 0, the same value a failed
            ' add or update produces.
            returnValue = 0

        End Try

        Return returnValue

    End Function

#End Region

#Region "Instantiate Object Returns Array"

    ''' <summary>
    ''' Builds a Tasks array from GetTasksDS for the given portal, one element per row, in the order
    ''' the rows come back. PortalID is passed through unchanged.
    ''' </summary>
    Public Function GetTasksOBJ(Optional ByVal PortalID As Integer = -1) As Tasks()

        Try

            'Returns the Tasks for the given portal
            Dim myDataSet As DataSet = GetTasksDS(PortalID)

            'Create DataView to Store DataROws
            Dim dv As DataView = New DataView(myDataSet.Tables(0))

            ' No rows gives Nothing, not an empty array. This also covers a failed GetTasksDS,
            ' whose "blank" table exists but has a Count of 0, so callers must test for Nothing.
            If dv.Count > 0 Then

                ' VB array bounds are inclusive, so dv.Count - 1 gives exactly one slot per row.
                ' For example, 3 rows make indexes 0 to 2.
                Dim objectArray(dv.Count - 1) As Tasks
                Dim i As Integer = 0

                Dim RowView As DataRowView

                For Each RowView In dv
                    objectArray(i) = New Tasks
                    ' The arguments to Fill follow a fixed order that must match Tasks.Fill. CInt,
                    ' CDate and CStr throw on a DBNull column, which sends control to the catch
                    ' block and makes the whole call return Nothing, not a partial array.
                    objectArray(i).Fill(CInt(RowView("IDTasks")), CInt(RowView("CreatedByUsersID")), _
                        CDate(RowView("CreatedDate")), CInt(RowView("PortalID")), CInt(RowView("Scope")), _
                        CInt(RowView("ScopeID")), CInt(RowView("UsersID")), CInt(RowView("TaskType")), _
                        CInt(RowView("TaskItemID")), CInt(RowView("TaskCode")), CStr(RowView("AppName")), _
                        CStr(RowView("Message")), CStr(RowView("ExtendedInfo")), CInt(RowView("Priority")), _
                        CInt(RowView("Status")), CInt(RowView("Release")), _
                        CDate(RowView("LastUpdated")))
                    i = i + 1
                Next

                Return objectArray
            Else

                Return Nothing

            End If

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            ' A failure partway through discards any objects already built and returns Nothing.
            Return Nothing

        End Try

    End Function

#End Region 'Instantiate Object Returns Array

#Region "AddTasks"

    ''' <summary>
    ''' Inserts a task through lgk_AddTasks and returns the new IDTasks value the procedure reports,
    ''' or 0 on failure. LastUpdated is supplied here, not by the caller.
    ''' </summary>
    Public Function AddTasks( _
    ByVal CreatedByUsersID As Integer, _
    ByVal CreatedDate As Date, _
    ByVal PortalID As Integer, _
    ByVal Scope As Integer, _
    ByVal ScopeID As Integer, _
    ByVal UsersID As Integer, _
    ByVal TaskType As Integer, _
    ByVal TaskItemID As Integer, _
    ByVal TaskCode As Integer, _
    ByVal AppName As String, _
    ByVal Message As String, _
    ByVal ExtendedInfo As String, _
    ByVal Priority As Integer, _
    ByVal Status As Integer, _
    ByVal Release As Integer _
    ) As Integer

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddTasks", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
            ' @IDTasks is an output-only parameter. It carries no input value and is read back
            ' after execution to get the new key.
            parameterIDTasks.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterIDTasks)

            Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            parameterCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(parameterCreatedByUsersID)

            Dim parameterCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            parameterCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(parameterCreatedDate)

            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            Dim parameterScope As New SqlParameter("@Scope", SqlDbType.Int, 4)
            parameterScope.Value = Scope
            myCommand.Parameters.Add(parameterScope)

            Dim parameterScopeID As New SqlParameter("@ScopeID", SqlDbType.Int, 4)
            parameterScopeID.Value = ScopeID
            myCommand.Parameters.Add(parameterScopeID)

            Dim parameterUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)

            Dim parameterTaskType As New SqlParameter("@TaskType", SqlDbType.Int, 4)
            parameterTaskType.Value = TaskType
            myCommand.Parameters.Add(parameterTaskType)

            Dim parameterTaskItemID As New SqlParameter("@TaskItemID", SqlDbType.Int, 4)
            parameterTaskItemID.Value = TaskItemID
            myCommand.Parameters.Add(parameterTaskItemID)

            Dim parameterTaskCode As New SqlParameter("@TaskCode", SqlDbType.Int, 4)
            parameterTaskCode.Value = TaskCode
            myCommand.Parameters.Add(parameterTaskCode)

            Dim parameterAppName As New SqlParameter("@AppName", SqlDbType.NVarChar, 150)
            parameterAppName.Value = AppName
            myCommand.Parameters.Add(parameterAppName)

            ' An explicit Size caps what is sent for variable-length text. A Message longer than
            ' 4000 characters, or an AppName longer than 150, is cut to that length rather than
            ' rejected.
            Dim parameterMessage As New SqlParameter("@Message", SqlDbType.NVarChar, 4000)
            parameterMessage.Value = Message
            myCommand.Parameters.Add(parameterMessage)

            ' This Size is the largest nvarchar length SQL Server allows, so ExtendedInfo is in
            ' effect not capped by the parameter.
            Dim parameterExtendedInfo As New SqlParameter("@ExtendedInfo", SqlDbType.NVarChar, 1073741823)
            parameterExtendedInfo.Value = ExtendedInfo
            myCommand.Parameters.Add(parameterExtendedInfo)

            Dim parameterPriority As New SqlParameter("@Priority", SqlDbType.Int, 4)
            parameterPriority.Value = Priority
            myCommand.Parameters.Add(parameterPriority)

            Dim parameterStatus As New SqlParameter("@Status", SqlDbType.Int, 4)
            parameterStatus.Value = Status
            myCommand.Parameters.Add(parameterStatus)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Date.Today has no time of day, so LastUpdated is stored at midnight of the current
            ' local date. For example, a save at 15:30 records 00:00 of that day.
            parameterLastUpdated.Value = Date.Today
            myCommand.Parameters.Add(parameterLastUpdated)

            'Execute the query
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' The output value is read only after execution. If the procedure leaves it unset, its
            ' value is DBNull, CInt throws, and the catch block returns 0.
            Return CInt(parameterIDTasks.Value)

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            ' Nothing converts to 0 in an Integer function, so a failed insert returns 0, which
            ' SaveTasks treats as "not stored".
            Return Nothing

        End Try

    End Function

#End Region 'AddTasks 

#Region "UpdateTasks"

    ''' <summary>
    ''' Rewrites every column of the task with the given IDTasks through lgk_UpdateTasks, and stamps
    ''' LastUpdated with today's date.
    ''' </summary>
    Public Function UpdateTasks( _
    ByVal IDTasks As Integer, _
    ByVal CreatedByUsersID As Integer, _
    ByVal CreatedDate As Date, _
    ByVal PortalID As Integer, _
    ByVal Scope As Integer, _
    ByVal ScopeID As Integer, _
    ByVal UsersID As Integer, _
    ByVal TaskType As Integer, _
    ByVal TaskItemID As Integer, _
    ByVal TaskCode As Integer, _
    ByVal AppName As String, _
    ByVal Message As String, _
    ByVal ExtendedInfo As String, _
    ByVal Priority As Integer, _
    ByVal Status As Integer, _
    ByVal Release As Integer _
    ) As Boolean

        ' The result starts as True and becomes False only when an exception is caught.
        Dim returnValue As Boolean = True

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateTasks", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
            parameterIDTasks.Value = IDTasks
            myCommand.Parameters.Add(parameterIDTasks)

            Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            parameterCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(parameterCreatedByUsersID)

            Dim parameterCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            parameterCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(parameterCreatedDate)

            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            Dim parameterScope As New SqlParameter("@Scope", SqlDbType.Int, 4)
            parameterScope.Value = Scope
            myCommand.Parameters.Add(parameterScope)

            Dim parameterScopeID As New SqlParameter("@ScopeID", SqlDbType.Int, 4)
            parameterScopeID.Value = ScopeID
            myCommand.Parameters.Add(parameterScopeID)

            Dim parameterUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)

            Dim parameterTaskType As New SqlParameter("@TaskType", SqlDbType.Int, 4)
            parameterTaskType.Value = TaskType
            myCommand.Parameters.Add(parameterTaskType)

            Dim parameterTaskItemID As New SqlParameter("@TaskItemID", SqlDbType.Int, 4)
            parameterTaskItemID.Value = TaskItemID
            myCommand.Parameters.Add(parameterTaskItemID)

            Dim parameterTaskCode As New SqlParameter("@TaskCode", SqlDbType.Int, 4)
            parameterTaskCode.Value = TaskCode
            myCommand.Parameters.Add(parameterTaskCode)

            Dim parameterAppName As New SqlParameter("@AppName", SqlDbType.NVarChar, 150)
            parameterAppName.Value = AppName
            myCommand.Parameters.Add(parameterAppName)

            Dim parameterMessage As New SqlParameter("@Message", SqlDbType.NVarChar, 4000)
            parameterMessage.Value = Message
            myCommand.Parameters.Add(parameterMessage)

            Dim parameterExtendedInfo As New SqlParameter("@ExtendedInfo", SqlDbType.NVarChar, 1073741823)
            parameterExtendedInfo.Value = ExtendedInfo
            myCommand.Parameters.Add(parameterExtendedInfo)

            Dim parameterPriority As New SqlParameter("@Priority", SqlDbType.Int, 4)
            parameterPriority.Value = Priority
            myCommand.Parameters.Add(parameterPriority)

            Dim parameterStatus As New SqlParameter("@Status", SqlDbType.Int, 4)
            parameterStatus.Value = Status
            myCommand.Parameters.Add(parameterStatus)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Date.Today
            myCommand.Parameters.Add(parameterLastUpdated)

            'Execute the query
            myConnection.Open()
            ' No row count is checked, so an ID that matches no row still returns True.
            ExecuteNonQueryAndClose(myCommand)

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            returnValue = False

        End Try

        Return returnValue

    End Function

#End Region 'UpdateTasks

#Region "Flip Release"

    ''' <summary>
    ''' Runs lgk_FlipTasksRelease for one task and returns the Release value the procedure writes to
    ''' its output parameter.
    ''' </summary>
    Public Function FlipTasksRelease(ByVal IDTasks As Integer) As Integer

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipTasksRelease", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
            parameterIDTasks.Value = IDTasks
            myCommand.Parameters.Add(parameterIDTasks)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterRelease)

            'Execute the query
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' A Release value of 0 from the procedure looks the same to the caller as the 0
            ' returned on failure below.
            Return CInt(parameterRelease.Value)

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            Return 0

        End Try

    End Function

#End Region

#Region "Copy Tasks"

    Public Function CopyTasks( _
    ByVal IDTasks As Integer _
    ) As Integer

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyTasks", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
            parameterIDTasks.Value = IDTasks
            myCommand.Parameters.Add(parameterIDTasks)

            Dim parameterNEWIDTasks As New SqlParameter("@New_IDTasks", SqlDbType.Int, 4)
            parameterNEWIDTasks.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterNEWIDTasks)

            'Execute the query
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' As in AddTasks, a DBNull output value makes CInt throw, and the call then returns 0.
            Return CInt(parameterNEWIDTasks.Value)

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            Return Nothing

        End Try

    End Function

#End Region

#Region "GetTasksSR"

    ''' <summary>
    ''' Returns an open SqlDataReader over lgk_GetTasks for the portal, or Nothing on failure.
    ''' </summary>
    Public Function GetTasksSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetTasks", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            'Execute the query
            myConnection.Open()
            ' The connection is opened here and not closed by this method, so the caller that
            ' receives the reader owns it and must close it when finished.
            Dim result As SqlDataReader = ExecuteReaderOrClose(myCommand)

            'Return DataReader
            Return result

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            Return Nothing

        End Try

    End Function

#End Region

#Region "GetTasksDS"

    ''' <summary>
    ''' Loads every row from lgk_GetTasks for the portal into a DataSet. GetTasksOBJ relies on its
    ''' first table and on the "blank" fallback having zero rows.
    ''' </summary>
    Public Function GetTasksDS(Optional ByVal PortalID As Integer = -1) As DataSet

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myDataAdapter As New SqlDataAdapter("lgk_GetTasks", myConnection)

            'Mark the Command as a SPROC
            myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myDataAdapter.SelectCommand.Parameters.Add(parameterPortalID)

            Dim myDataSet As New DataSet()
            myDataAdapter.Fill(myDataSet)

            'clean up
            myConnection.Close()

            Return myDataSet

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            Dim dsError As New DataSet
            dsError.Tables.Add(New DataTable("blank"))
            Return dsError

        End Try

    End Function

#End Region

#Region "GetSingleTasks SR"

    ''' <summary>
    ''' Reader form of GetSingleTasksDS: it runs the same procedure, and as with GetTasksSR the
    ''' caller must close the returned reader.
    ''' </summary>
    Public Function GetSingleTasks(ByVal IDTasks As Integer) As SqlDataReader

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleTasks", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
            parameterIDTasks.Value = IDTasks
            myCommand.Parameters.Add(parameterIDTasks)

            'Execute the query
            myConnection.Open()
            Dim result As SqlDataReader = ExecuteReaderOrClose(myCommand)

            'Return DataReader
            Return result

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            Return Nothing

        End Try

    End Function

#End Region

#Region "DeleteTaskState"

    ''' <summary>
    ''' Deletes one task-state record by ID through lgk_DeleteTaskState. It returns False only if an
    ''' exception was caught.
    ''' </summary>
    Public Function DeleteTaskState( _
    ByVal IDTaskState As Integer _
    ) As Boolean

        Dim returnValue As Boolean = True

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteTaskState", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            parameterIDTaskState.Value = IDTaskState
            myCommand.Parameters.Add(parameterIDTaskState)

            'Execute the query
            myConnection.Open()
            ' Rows affected are not examined, so deleting an ID that does not exist still returns
            ' True.
            ExecuteNonQueryAndClose(myCommand)

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            returnValue = False

        End Try

        Return returnValue

    End Function

#End Region 'DeleteTaskState

#Region "SaveAllTaskState"

    ''' <summary>
    ''' Saves each dirty TaskState in the array and returns how many saves reported an ID above 0. A
    ''' null array returns -1, which tells it apart from "nothing saved".
    ''' </summary>
    Public Function SaveAllTaskState(ByRef objTaskState() As TaskState) As Integer

        Dim i As Integer = 0

        If objTaskState Is Nothing Then Return -1

        Try

            Dim objectLoopIndex As TaskState
            ' An element that is Nothing throws on IsDirty, which ends the loop in the catch block
            ' and returns the count reached so far.
            For Each objectLoopIndex In objTaskState

                ' Clean items are skipped entirely, so they are never written and never counted.
                If objectLoopIndex.IsDirty Then

                    ' SaveTaskState catches its own errors and returns 0, so one failed item does
                    ' not stop the loop. For example, with 3 dirty items where the second fails,
                    ' the result is 2.
                    If SaveTaskState(objectLoopIndex) > 0 Then
                        i = i + 1
                    End If

                End If

            Next

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

        End Try

        Return i

    End Function

#End Region

#Region "GetSingleTaskState OBJECT"

    ''' <summary>
    ''' Reads one task-state record through a data reader and maps its columns onto a new TaskState,
    ''' or returns Nothing when no row matches.
    ''' </summary>
    Public Function GetSingleTaskStateOBJ(ByVal IDTaskState As Integer) As TaskState

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleTaskState", myConnection)

            'Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            parameterIDTaskState.Value = IDTaskState
            myCommand.Parameters.Add(parameterIDTaskState)

            'Execute the query
            myConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(myCommand)

            Dim returnValue As TaskState
            Try
                ' Only the first row is used. A null reader or an empty result leaves returnValue
                ' as Nothing.
                If dr IsNot Nothing AndAlso dr.Read Then

                    returnValue = New TaskState

                    returnValue.IDTaskState = CInt(dr("IDTaskState"))
                    returnValue.CreatedByUsersID = CInt(dr("CreatedByUsersID"))
                    returnValue.CreatedDate = CDate(dr("CreatedDate"))
                    returnValue.PortalID = CInt(dr("PortalID"))
                    returnValue.Scope = CInt(dr("Scope"))
                    returnValue.ScopeID = CInt(dr("ScopeID"))
                    returnValue.UsersID = CInt(dr("UsersID"))
                    returnValue.Message = CStr(dr("Message"))
                    returnValue.Release = CInt(dr("Release"))
                    returnValue.LastUpdated = CDate(dr("LastUpdated"))

                End If

            Finally
                ' The inner Finally closes the reader even when a column cast throws, before the
                ' outer catch handles the exception.
                If dr IsNot Nothing Then dr.Close()
            End Try

            Return returnValue

        Catch e As Exception

            ' No Return follows this handler, so after an exception the function returns Nothing,
            ' the default for its reference result.
            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

        End Try

    End Function

#End Region

#Region "GetSingleTaskStateDS"

    ''' <summary>
    ''' DataSet form of GetSingleTaskStateOBJ, with the same "blank" fallback table on failure as
    ''' the other DataSet readers.
    ''' </summary>
    Public Function GetSingleTaskStateDS(ByVal IDTaskState As Integer) As DataSet

        Try

            'Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myDataAdapter As New SqlDataAdapter("lgk_GetSingleTaskState", myConnection)

            'Mark the Command as a SPROC
            myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDTaskState As New SqlParameter("@IDTaskState", SqlDbType.Int, 4)
            parameterIDTaskState.Value = IDTaskState
            myDataAdapter.SelectCommand.Parameters.Add(parameterIDTaskState)

            Dim myDataSet As New DataSet()
            myDataAdapter.Fill(myDataSet)

            'clean up
            myConnection.Close()

            Return myDataSet

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            Dim dsError As New DataSet
            dsError.Tables.Add(New DataTable("blank"))
            Return dsError

        End Try

    End Function

#End Region

#Region "Save TaskState"

    ''' <summary>
    ''' Same add-or-update choice as SaveTasks, applied to TaskState. It returns the stored ID, or 0
    ''' when the argument is null or the save fails.
    ''' </summary>
    Public Function SaveTaskState(ByRef objTaskState As TaskState) As Integer

        Dim returnValue As Integer = 0
        If objTaskState Is Nothing Then Return returnValue

        Try

            ' An ID of zero or less means not yet stored. For example, IDTaskState = -1 takes the
            ' add path.
            If objTaskState.IDTaskState <= 0 Then

                returnValue = AddTaskState(objTaskState.CreatedByUsersID, objTaskState.CreatedDate, _
                    objTaskState.PortalID, objTaskState.Scope, objTaskState.ScopeID, objTaskState.UsersID, _
                    objTaskState.Message, objTaskState.Release)
                ' Writing the new ID back means a second save of the same object becomes an
                ' update. A failed add leaves it at 0.
                objTaskState.IDTaskState = returnValue

            Else

                ' A True result from UpdateTaskState returns the existing ID, so SaveAllTaskState
                ' counts the item as saved.
                If UpdateTaskState(objTaskState.IDTaskState, objTaskState.CreatedByUsersID, objTaskState.CreatedDate, _
                    objTaskState.PortalID, objTaskState.Scope, objTaskState.ScopeID, objTaskState.UsersID, _
                    objTaskState.Message, objTaskState.Release) _
 Then returnValue = objTaskState.IDTaskState

            End If

        Catch e As Exception

            If Me.ThrowErrors Then

                RaiseError(Me, e)

            Else

                ExceptionManager.Publish(e)

            End If

            returnValue = 0

        End Try

        Return returnValue

    End Function

#End Region

End Class
End Namespace
