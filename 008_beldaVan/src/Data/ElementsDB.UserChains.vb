' Reads and writes user chain records and page state records through stored procedures, each
' method building its own connection and typed parameters and then executing a command, a reader
' or a data adapter. The Save methods send a record to its Add method when its ID is zero or
' negative and to its Update method otherwise, and write any new ID back into the object passed by
' reference. The OBJ methods turn the rows returned by a DS method into object arrays, and the SR
' methods return open readers that the caller must close. Every method catches its own exceptions,
' either passes them to RaiseError or publishes them depending on ThrowErrors, and then returns a
' fallback: 0, False, Nothing, or a DataSet holding one empty table named "blank". Option Strict
' Off is what lets Object output parameter values be returned directly as Integer.
Option Strict Off
Option Explicit On 

Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data
Partial Public Class ElementsDB
    Inherits Base

#Region "User Chains - 02/07/2014"

#Region "Single User Chains"
    'Ver 5.1 27-01-2014
    Public Function GetSingleUserChainsDS(ByVal IDUserChains As Integer) As DataSet
        ' Returns the rows the procedure gives for one user chain ID as a DataSet.
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)
            Dim sqlCMD As New SqlDataAdapter("lgk_GetSingleUserChains", sqlConnection)
            sqlCMD.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramIDUserChains.Value = IDUserChains
            sqlCMD.SelectCommand.Parameters.Add(paramIDUserChains)

            Dim dsUserChains As New DataSet()
            ' No Open call is needed before Fill: the adapter opens a closed connection itself and
            ' closes it again when it is done.
            sqlCMD.Fill(dsUserChains)
            sqlConnection.Close()
            Return dsUserChains

        Catch ex As Exception
            ' Whichever branch runs, control goes on to the fallback return below unless
            ' RaiseError itself throws.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' The fallback DataSet holds one empty table, so a caller that reads Tables(0) gets
            ' zero rows rather than an index error.
            Dim dsNew As New DataSet()
            dsNew.Tables.Add(New DataTable("blank"))
            Return dsNew
        End Try
    End Function
#End Region

#Region "Save Single UserChains"
    'Ver 5.1 
    Public Function SaveUserChains(ByRef objUserChains As UserChains) As Integer
        Dim intReturn As Integer = 0
        ' A Nothing object is not saved, and the result is 0, the same value that signals a failed
        ' save.
        If objUserChains Is Nothing Then Return intReturn
        Try
            ' An ID of zero or less marks a record that has not been stored yet. For example, an
            ' object with ID 0 is inserted, and if the insert returns 57, both the object's ID and
            ' the result become 57.
            If objUserChains.IDUserChains <= 0 Then
                intReturn = AddUserChains(objUserChains.PageChainsID, objUserChains.UsersID, objUserChains.TotalTime, objUserChains.Release)
                ' The new ID is written back through ByRef. A failed insert returns 0, which
                ' leaves the object marked as unsaved, so the next save tries the insert again.
                objUserChains.IDUserChains = intReturn
            Else
                ' An update keeps the existing ID. The result is that ID on success and stays 0
                ' when UpdateUserChains reports False.
                If UpdateUserChains(objUserChains.IDUserChains, objUserChains.PageChainsID, objUserChains.UsersID, objUserChains.TotalTime, objUserChains.Release) Then
                    intReturn = objUserChains.IDUserChains
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any exception raised during the add or update path makes the result 0, even when the
            ' ID had already been written back.
            intReturn = 0
        End Try
        Return intReturn
    End Function
#End Region

#Region "Get User Chains OBJ"
    Public Function GetUserChainsOBJ() As UserChains()
        Try
            ' When the load fails, GetUserChainsDS returns its one empty "blank" table, so the
            ' view below has no rows and the method returns Nothing.
            Dim dsUserChains As DataSet = GetUserChainsDS()
            Dim dvUserChains As New DataView(dsUserChains.Tables(0))
            If (dvUserChains.Count > 0) Then
                ' The array's upper bound is Count - 1. For example, 3 rows give indices 0 to 2,
                ' filled in view order by the counter i.
                Dim objUserChains(dvUserChains.Count - 1) As UserChains
                Dim i As Integer = 0
                Dim dr As DataRowView
                For Each dr In dvUserChains
                    objUserChains(i) = New UserChains()
                    ' Each column is cast directly, so a DBNull in any of the six columns throws.
                    ' The Catch then discards the whole array and returns Nothing.
                    objUserChains(i).Fill(CType(dr("IDUserChains"), Integer), CType(dr("PageChainsID"), Integer), CType(dr("UsersID"), Integer), CType(dr("TotalTime"), Integer), CType(dr("Release"), Integer), CType(dr("LastUpdated"), DateTime))
                    i += 1
                Next
                Return objUserChains
            Else
                ' An empty result is returned as Nothing rather than as a zero-length array, so
                ' callers must test for Nothing.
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
#End Region

#Region "Add USer Chains"
    ''' <summary>
    ''' Adds a record to the lgk_UserChains table.
    ''' </summary>
    ''' <param name="PageChainsID"></param>
    ''' <param name="UsersID"></param>
    ''' <param name="TotalTime"></param>
    ''' <param name="Release"></param>
    ''' <returns>
    ''' If succesful, the new IDUserChains; If Error, 0 (zero)
    ''' </returns>
    ''' <remarks>5.1</remarks>
    Public Function AddUserChains(ByVal PageChainsID As Integer, _
        ByVal UsersID As Integer, _
        ByVal TotalTime As Integer, _
        ByVal Release As Integer) As Integer

        ' Inserts a user chain and returns the ID reported by the procedure's output parameter, or
        ' 0 if anything fails.
        Try

            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_AddUserChains", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            ' The ID is only read back after execution, so this parameter has no input value.
            paramIDUserChains.Direction = ParameterDirection.Output
            sqlCMD.Parameters.Add(paramIDUserChains)

            Dim paramPageChainsID As New SqlParameter("@PageChainsID", SqlDbType.Int, 4)
            paramPageChainsID.Value = PageChainsID
            sqlCMD.Parameters.Add(paramPageChainsID)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            sqlCMD.Parameters.Add(paramUsersID)

            Dim paramTotalTime As New SqlParameter("@TotalTime", SqlDbType.Int, 4)
            paramTotalTime.Value = TotalTime
            sqlCMD.Parameters.Add(paramTotalTime)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlCMD.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is stamped with the current local date and time, not with a value from
            ' the caller.
            paramLastUpdated.Value = Now()
            sqlCMD.Parameters.Add(paramLastUpdated)

            ' The connection is opened here because the helper receives only the command.
            sqlConnection.Open()
            ExecuteNonQueryAndClose(sqlCMD)
            ' The Object output value becomes Integer through late conversion. If it is DBNull,
            ' the conversion throws inside the Try and the method returns 0.
            Return paramIDUserChains.Value

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function
#End Region

#Region "Update User Chains"
    ''' <summary>
    ''' Updates an existing record in the lgk_UserChains table.
    ''' </summary>
    ''' <param name="IDUserChains"></param>
    ''' <param name="PageChainsID"></param>
    ''' <param name="UsersID"></param>
    ''' <param name="TotalTime"></param>
    ''' <param name="Release"></param>
    ''' <returns>
    ''' If successful, True; If error, False
    ''' </returns>
    ''' <remarks>5.1</remarks>
    Public Function UpdateUserChains(ByVal IDUserChains As Integer, _
        ByVal PageChainsID As Integer, _
        ByVal UsersID As Integer, _
        ByVal TotalTime As Integer, _
        ByVal Release As Integer) As Boolean
        ' The result starts as True and becomes False only when an exception is caught. The number
        ' of rows the procedure affects is not checked, so an unknown ID still yields True.
        Dim blnReturn As Boolean = True
        Try

            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_UpdateUserChains", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramIDUserChains.Value = IDUserChains
            sqlCMD.Parameters.Add(paramIDUserChains)

            Dim paramPageChainsID As New SqlParameter("@PageChainsID", SqlDbType.Int, 4)
            paramPageChainsID.Value = PageChainsID
            sqlCMD.Parameters.Add(paramPageChainsID)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            sqlCMD.Parameters.Add(paramUsersID)

            Dim paramTotalTime As New SqlParameter("@TotalTime", SqlDbType.Int, 4)
            paramTotalTime.Value = TotalTime
            sqlCMD.Parameters.Add(paramTotalTime)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlCMD.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Like the insert, the update sets LastUpdated to the current local date and time.
            paramLastUpdated.Value = Now()
            sqlCMD.Parameters.Add(paramLastUpdated)

            sqlConnection.Open()
            ExecuteNonQueryAndClose(sqlCMD)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnReturn = False
        End Try
        Return blnReturn

    End Function
#End Region

#Region "Flip User Chains Release"
    ''' <summary>
    ''' Asks the procedure to change the Release value of one user chain and returns the value it
    ''' reports back, or 0 on error.
    ''' </summary>
    Public Function FlipUserChainsRelease(ByVal IDUserChains As Integer) As Integer

        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_FlipUserChainsRelease", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramIDUserChains.Value = IDUserChains
            sqlCMD.Parameters.Add(paramIDUserChains)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' The new Release value comes only from this output parameter; nothing is sent in for
            ' it.
            paramRelease.Direction = ParameterDirection.Output
            sqlCMD.Parameters.Add(paramRelease)

            sqlConnection.Open()
            ExecuteNonQueryAndClose(sqlCMD)

            Return CType(paramRelease.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
#End Region

    Public Function CopyUserChains(ByVal IDUserChains As Integer) As Integer
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_CopyUserChains", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramTasksID As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramTasksID.Value = IDUserChains
            sqlCMD.Parameters.Add(paramTasksID)

            Dim paramNewTasksID As New SqlParameter("@New_IDUserChains", SqlDbType.Int, 4)
            paramNewTasksID.Direction = ParameterDirection.Output
            sqlCMD.Parameters.Add(paramNewTasksID)

            sqlConnection.Open()
            ExecuteNonQueryAndClose(sqlCMD)

            ' The variable names paramTasksID and paramNewTasksID carry the user chain IDs, and
            ' this cast turns the output value into the returned integer.
            Return CType(paramNewTasksID.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over all user chains. The caller owns the reader and must close it,
    ''' and gets Nothing on error.
    ''' </summary>
    Public Function GetUserChainsSR() As SqlDataReader
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)
            Dim sqlCMD As New SqlCommand("lgk_GetUserChains", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure
            sqlConnection.Open()
            ' The connection is opened before the helper runs the command, and the reader is
            ' returned without being read here.
            Return ExecuteReaderOrClose(sqlCMD)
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
    ''' Loads all user chains into a DataSet. GetUserChainsOBJ builds its objects from this result
    ''' and relies on table 0 existing even after a failure.
    ''' </summary>
    Public Function GetUserChainsDS() As DataSet
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)
            Dim sqlCMD As New SqlDataAdapter("lgk_GetUserChains", sqlConnection)
            sqlCMD.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim dsUserChains As New DataSet()
            sqlCMD.Fill(dsUserChains)
            sqlConnection.Close()
            Return dsUserChains
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim dsNew As New DataSet()
            dsNew.Tables.Add(New DataTable("blank"))
            Return dsNew
        End Try
    End Function
    ''' <summary>
    ''' Returns an open reader for one user chain ID, under the same ownership rule and
    ''' Nothing-on-error result as GetUserChainsSR.
    ''' </summary>
    Public Function GetSingleUserChains(ByVal IDUserChains As Integer) As SqlDataReader
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)
            Dim sqlCMD As New SqlCommand("lgk_GetSingleUserChains", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramIDUserChains.Value = IDUserChains
            sqlCMD.Parameters.Add(paramIDUserChains)

            sqlConnection.Open()
            Return ExecuteReaderOrClose(sqlCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
#End Region


    'Ver 5.1 27-01-2014
    Public Function DeletePageState(ByVal IDPageState As Integer) As Boolean
        ' Deletes one page state by ID. The result is False only when an exception is caught, so
        ' deleting an ID that does not exist still returns True.
        Dim blnReturn As Boolean = True
        Try

            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_DeletePageState", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
            paramIDPageState.Value = IDPageState
            sqlCMD.Parameters.Add(paramIDPageState)

            sqlConnection.Open()
            ' The value returned by the helper is ignored, so the result says nothing about how
            ' many rows were removed.
            ExecuteNonQueryAndClose(sqlCMD)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnReturn = False
        End Try
        Return blnReturn

    End Function


    'Ver 5.1 27-01-2014
    Public Function DeletePageStateByUser(ByVal UsersID As Integer _
        , ByVal ElementsID As Integer) As Boolean
        ' Removes page state for a user and element pair, keyed by both IDs together. The result
        ' follows the same True-unless-exception rule as DeletePageState.
        Dim blnReturn As Boolean = True
        Try

            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_DeletePageStateByUser", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            sqlCMD.Parameters.Add(paramUsersID)

            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            sqlCMD.Parameters.Add(paramElementsID)

            sqlConnection.Open()
            ExecuteNonQueryAndClose(sqlCMD)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnReturn = False
        End Try
        Return blnReturn

    End Function

    'Ver 5.1 27-01-2014
    Public Function SaveAllPageState(ByRef objPageState() As PageState) As Integer
        ' A Nothing array returns -1, which tells it apart from an array in which nothing was
        ' saved (0).
        If objPageState Is Nothing Then Return -1
        Dim objItem As PageState
        Dim intUpdated As Integer = 0
        Try
            For Each objItem In objPageState
                ' Only items flagged IsDirty are saved. For example, with 5 items of which 3 are
                ' dirty and 2 save with an ID above 0, the result is 2.
                If objItem.IsDirty Then
                    ' SavePageState catches its own errors and returns 0, so a failed item is
                    ' simply left out of the count.
                    If SavePageState(objItem) > 0 Then
                        intupdated += 1
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception here, such as a Nothing element whose IsDirty is read, ends the loop.
            ' The count of items saved so far is still returned and later items are not processed.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return intUpdated
    End Function

    ''' <summary>
    ''' Reads the first row for one page state ID into a new PageState, or returns Nothing when
    ''' there is no row.
    ''' </summary>
    Public Function GetSinglePageStateOBJ(ByVal IDPageState As Integer) As PageState
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_GetSinglePageState", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
            paramIDPageState.Value = IDPageState
            sqlCMD.Parameters.Add(paramIDPageState)

            sqlConnection.Open()
            ' When the reader comes back as Nothing, the If is skipped and the function reaches
            ' its end, returning Nothing.
            Dim dr As SqlDataReader = ExecuteReaderOrClose(sqlCMD)
            If Not (dr Is Nothing) Then

                Dim objPageState As PageState

                Try
                    ' Only the first row is read. Any further rows the procedure returns are
                    ' ignored.
                    If (dr.Read()) Then
                        objPageState = New PageState()
                        objPageState.IDPageState = CType(dr("IDPageState"), Integer)
                        objPageState.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                        objPageState.CreatedDate = CType(dr("CreatedDate"), DateTime)
                        objPageState.UsersID = CType(dr("UsersID"), Integer)
                        objPageState.ElementsID = CType(dr("ElementsID"), Integer)
                        objPageState.ModulesID = CType(dr("ModulesID"), Integer)
                        objPageState.Sort = CType(dr("Sort"), Integer)
                        ' Direct casts mean a DBNull in any column, this string column included,
                        ' throws.
                        objPageState.psPaneName = CType(dr("psPaneName"), String)
                        objPageState.psCollapsible = CType(dr("psCollapsible"), Integer)
                        objPageState.psDockable = CType(dr("psDockable"), Integer)
                        objPageState.Release = CType(dr("Release"), Integer)
                        objPageState.LastUpdated = CType(dr("LastUpdated"), DateTime)
                    End If

                Finally
                    ' The Finally closes the reader even when a cast throws. The exception then
                    ' goes on to the outer Catch.
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                End Try

                ' If Read found no row, objPageState was never assigned and Nothing is returned.
                Return objPageState
            End If

        Catch ex As Exception
            ' After an error has been handled, the function has no explicit Return and ends with
            ' Nothing.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows for one page state ID as a DataSet. After a failure it returns the
    ''' one-table "blank" DataSet instead.
    ''' </summary>
    Public Function GetSinglePageStateDS(ByVal IDPageState As Integer) As DataSet
        Try
            Dim sqlConnection As New SqlConnection(ConnectionString)
            Dim sqlCMD As New SqlDataAdapter("lgk_GetSinglePageState", sqlConnection)
            sqlCMD.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
            paramIDPageState.Value = IDPageState
            sqlCMD.SelectCommand.Parameters.Add(paramIDPageState)

            Dim dsPageState As New DataSet()
            sqlCMD.Fill(dsPageState)
            sqlConnection.Close()
            Return dsPageState

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim dsNew As New DataSet()
            dsNew.Tables.Add(New DataTable("blank"))
            Return dsNew
        End Try
    End Function


    'Ver 5.1 27-01-2014
    Public Function SavePageState(ByRef objPageState As PageState) As Integer
        Dim intReturn As Integer = 0
        If objPageState Is Nothing Then Return intReturn
        Try
            ' The same insert-or-update rule as SaveUserChains: an ID of zero or less is inserted
            ' and the new ID is written back through ByRef.
            If objPageState.IDPageState <= 0 Then
                intReturn = AddPageState(objPageState.CreatedByUsersID, objPageState.CreatedDate, objPageState.UsersID, objPageState.ElementsID, objPageState.ModulesID, objPageState.Sort, objPageState.psPaneName, objPageState.psCollapsible, objPageState.psDockable, objPageState.Release)
                objPageState.IDPageState = intReturn
            Else
                ' All stored fields, CreatedDate included, are passed to the update. The result is
                ' the existing ID on success or 0 when the update reports False.
                If UpdatePageState(objPageState.IDPageState, objPageState.CreatedByUsersID, objPageState.CreatedDate, objPageState.UsersID, objPageState.ElementsID, objPageState.ModulesID, objPageState.Sort, objPageState.psPaneName, objPageState.psCollapsible, objPageState.psDockable, objPageState.Release) Then
                    intReturn = objPageState.IDPageState
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intReturn = 0
        End Try

        Return intReturn
    End Function

    ''' <summary>
    ''' Builds PageState objects from GetPageStateDS for an element and a user, passing ShowAll on
    ''' to the query. Returns Nothing when there are no rows or when an error occurs.
    ''' </summary>
    Public Function GetPageStateOBJ(ByVal ElementsID As Integer, ByVal UsersID As Integer, Optional ByVal ShowAll As Boolean = False) As PageState()
        Try
            Dim dsPageState As DataSet = GetPageStateDS(ElementsID, UsersID, ShowAll)
            Dim dvPageState As New DataView(dsPageState.Tables(0))
            If (dvPageState.Count > 0) Then
                Dim objPageState(dvPageState.Count - 1) As PageState
                Dim i As Integer = 0
                Dim dr As DataRowView

                For Each dr In dvPageState
                    ' The twelve column values go to the constructor in a fixed order, and that
                    ' order must match its parameter list.
                    objPageState(i) = New PageState(CType(dr("IDPageState"), Integer), CType(dr("CreatedByUsersID"), Integer), CType(dr("CreatedDate"), DateTime), CType(dr("UsersID"), Integer), CType(dr("ElementsID"), Integer), CType(dr("ModulesID"), Integer), CType(dr("Sort"), Integer), CType(dr("psPaneName"), String), CType(dr("psCollapsible"), Integer), CType(dr("psDockable"), Integer), CType(dr("Release"), Integer), CType(dr("LastUpdated"), DateTime))
                    i += 1
                Next
                Return objPageState
            Else
                ' No rows, including after a failed load that returns the empty "blank" table,
                ' gives Nothing rather than an empty array.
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


    'Ver 5.1 27-01-2014
    Public Function AddPageState(ByVal CreatedByUsersID As Integer _
        , ByVal CreatedDate As DateTime _
        , ByVal UsersID As Integer _
        , ByVal ElementsID As Integer _
        , ByVal ModulesID As Integer _
        , ByVal Sort As Integer _
        , ByVal psPaneName As String _
        , ByVal psCollapsible As Integer _
        , ByVal psDockable As Integer _
        , ByVal Release As Integer) As Integer

        ' Inserts a page state and returns the new ID from the output parameter. Any exception,
        ' including converting a DBNull output, returns 0.
        Try

            Dim sqlConnection As New SqlConnection(ConnectionString)

            Dim sqlCMD As New SqlCommand("lgk_AddPageState", sqlConnection)
            sqlCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
            paramIDPageState.Direction = ParameterDirection.Output
            sqlCMD.Parameters.Add(paramIDPageState)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            sqlCMD.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            sqlCMD.Parameters.Add(paramCreatedDate)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            sqlCMD.Parameters.Add(paramUsersID)

            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            sqlCMD.Parameters.Add(paramElementsID)

            Dim paramModulesID As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
            paramModulesID.Value = ModulesID
            sqlCMD.Parameters.Add(paramModulesID)

            Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            paramSort.Value = Sort
            sqlCMD.Parameters.Add(paramSort)

            ' The parameter is declared as NVarChar with a size of 50, and the parameter cuts
            ' longer values to that size.
            Dim paramspPaneName As New SqlParameter("@psPaneName", SqlDbType.NVarChar, 50)
            paramspPaneName.Value = psPaneName
            sqlCMD.Parameters.Add(paramspPaneName)

            Dim paramspCollapsible As New SqlParameter("@psCollapsible", SqlDbType.Int, 4)
            paramspCollapsible.Value = psCollapsible
            sqlCMD.Parameters.Add(paramspCollapsible)

            Dim paramspDockable As New SqlParameter("@psDockable", SqlDbType.Int, 4)
            paramspDockable.Value = psDockable
            sqlCMD.Parameters.Add(paramspDockable)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlCMD.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Unlike the user chain methods, LastUpdated here is DateTime.Today, which is midnight
            ' of the current date, so the stored value has no time part.
            paramLastUpdated.Value = DateTime.Today
            sqlCMD.Parameters.Add(paramLastUpdated)

            sqlConnection.Open()
            ExecuteNonQueryAndClose(sqlCMD)
            ' The output ID is converted to Integer on return, as in AddUserChains.
            Return paramIDPageState.Value

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try


    End Function
End Class
End Namespace
