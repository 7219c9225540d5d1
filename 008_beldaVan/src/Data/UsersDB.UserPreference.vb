' Stores and reads user preference and user permission rows in SQL Server by running one stored
' procedure per method, using the class's ConnectionString, ThrowErrors and RaiseError members.
' The Save methods send an object to Add when its ID is zero or below and to Update otherwise, and
' they write any new ID back into the object. Reads come in three forms: a live SqlDataReader
' whose connection closes with the reader, a filled DataSet, and typed objects or arrays built
' from those rows. Each method catches its own exceptions. It then either passes them to
' RaiseError or publishes them through ExceptionManager, and falls back to a value such as 0,
' False, Nothing or a DataSet holding one empty table.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data

    Partial Public Class UsersDB
        Inherits Base

        ''' <summary>
        ''' Inserts or updates one preference and returns its ID, or 0 when nothing was saved; a
        ''' Nothing argument returns 0 without touching the database.
        ''' </summary>
        Public Function SaveUserPreference(ByRef objUserPreference As UserPreference) As Integer

            Dim lngReturnValue As Integer = 0

            ' If the object reference is missing then return default value
            If objUserPreference Is Nothing Then Return lngReturnValue
            Try
                ' An ID of zero or below marks a preference that has not been stored yet, so it
                ' goes through AddUserPreference; any positive ID is treated as an existing row.
                If objUserPreference.IDUserPreference <= 0 Then
                    lngReturnValue = AddUserPreference(objUserPreference.UsersID, objUserPreference.FaceGroupsID, objUserPreference.SkinsID, objUserPreference.PortalID, objUserPreference.Release)
                    ' The new ID is written back into the caller's object so a second save updates
                    ' instead of inserting again. If the insert fails, AddUserPreference returns
                    ' 0, the ID stays 0, and the next save tries the insert again.
                    objUserPreference.IDUserPreference = lngReturnValue
                Else
                    ' The existing ID is returned only when the update reports True; a False
                    ' result leaves the return value at 0 so the caller can tell the save did not
                    ' happen.
                    If UpdateUserPreference(objUserPreference.IDUserPreference, objUserPreference.UsersID, objUserPreference.FaceGroupsID, objUserPreference.SkinsID, objUserPreference.PortalID, objUserPreference.Release) Then lngReturnValue = objUserPreference.IDUserPreference
                End If
            Catch ex As Exception
                ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is only
                ' published and the method carries on to its fallback return value.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any failure, including one raised inside Add or Update, makes the result 0 even
                ' if the object's ID was already positive.
                lngReturnValue = 0
            End Try

            Return lngReturnValue

        End Function

        ''' <summary>
        ''' Runs lgk_AddUserPreference and returns the ID the procedure assigns through its output
        ''' parameter, or 0 on any exception.
        ''' </summary>
        Public Function AddUserPreference(ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_AddUserPreference", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                ' This output parameter gets no Value here; the procedure fills it, and it is read
                ' back only after the command has run.
                objParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
                objParameter.Direction = ParameterDirection.Output
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                objParameter.Value = UsersID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
                objParameter.Value = FaceGroupsID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                objParameter.Value = SkinsID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
                objParameter.Value = PortalID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
                objParameter.Value = Release
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is stamped with the local clock, time of day included, not with a
                ' value from the caller.
                objParameter.Value = Now()
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
                ' The output value is only available once ExecuteNonQuery has completed. If the
                ' procedure leaves it as DBNull, the Integer cast throws and the catch returns 0.
                Return CType(objApply_cmd.Parameters("@IDUserPreference").Value(), Integer)
            Catch ex As Exception
                ' The connection may already be open when the failure happens, so it is closed
                ' here before the error is reported.
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' Runs lgk_UpdateUserPreference with every field keyed by IDUserPreference and returns
        ''' True unless an exception occurs.
        ''' </summary>
        Public Function UpdateUserPreference(ByVal IDUserPreference As Integer, ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
            ' The result starts True and only the catch block turns it False, so True means the
            ' command ran without error, whatever number of rows it changed.
            Dim lngReturnValue As Boolean = True
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_UpdateUserPreference", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
                objParameter.Value = IDUserPreference
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                objParameter.Value = UsersID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
                objParameter.Value = FaceGroupsID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                objParameter.Value = SkinsID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
                objParameter.Value = PortalID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
                objParameter.Value = Release
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                objParameter.Value = Now()
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                lngReturnValue = False
            End Try
            Return lngReturnValue
        End Function

        ''' <summary>
        ''' Runs lgk_UpdateUserPreferenceByUser keyed on UsersID instead of a preference ID, and
        ''' sends no Release value. It returns True unless an exception occurs.
        ''' </summary>
        Public Function UpdateUserPreferenceByUser(ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer) As Boolean
            Dim lngReturnValue As Boolean = True
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_UpdateUserPreferenceByUser", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                objParameter.Value = UsersID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
                objParameter.Value = FaceGroupsID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                objParameter.Value = SkinsID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
                objParameter.Value = PortalID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                objParameter.Value = Now()
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                lngReturnValue = False
            End Try
            Return lngReturnValue
        End Function

        ''' <summary>
        ''' Runs lgk_FlipUserPreferenceRelease for one preference and returns the Release value the
        ''' procedure hands back in its output parameter.
        ''' </summary>
        Public Function FlipUserPreferenceRelease(ByVal IDUserPreference As Integer) As Integer

            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_FlipUserPreferenceRelease", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
                objParameter.Value = IDUserPreference
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
                objParameter.Direction = ParameterDirection.Output
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
                ' On failure the method returns 0, so a returned 0 may come either from the
                ' procedure or from the catch block.
                Return CType(objApply_cmd.Parameters("@Release").Value(), Integer)
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function CopyUserPreference(ByVal IDUserPreference As Integer) As Integer

            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_CopyUserPreference", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
                objParameter.Value = IDUserPreference
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@New_IDUserPreference", SqlDbType.Int, 4)
                objParameter.Direction = ParameterDirection.Output
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
                Return CType(objApply_cmd.Parameters("@New_IDUserPreference").Value(), Integer)
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function


        ''' <summary>
        ''' Returns an open SqlDataReader over lgk_GetUserPreference rows for a user. PortalID
        ''' defaults to -1 and ShowAll to False, and both are passed to the procedure as given.
        ''' </summary>
        Public Function GetUserPreferenceSR(ByVal UsersID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_GetUserPreference", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                objParameter.Value = UsersID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
                objParameter.Value = PortalID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@ShowAll", SqlDbType.Bit)
                ' VB's CInt(True) is -1, so Abs maps True to 1 and False to 0 before the value
                ' goes into the bit parameter.
                objParameter.Value = System.Math.Abs(CInt(ShowAll))
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                ' With CommandBehavior.CloseConnection the connection stays open while the reader
                ' is in use, and closing the reader also closes the connection, so the caller must
                ' close it.
                Return objApply_cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                ' The connection is closed only on the failure path; on success it belongs to the
                ' returned reader.
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds UserPreference objects from the rows of GetUserPreferenceDS and returns them as
        ''' an array, or Nothing when there are no rows or an error occurs.
        ''' </summary>
        Public Function GetUserPreferenceOBJ(ByVal UsersID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As UserPreference()
            Try
                Dim dv As DataView
                Dim drv As DataRowView
                Dim ds As DataSet
                ' When GetUserPreferenceDS fails it returns a DataSet with one empty table, so
                ' Tables(0) still exists and the row count of 0 leads to Nothing.
                ds = GetUserPreferenceDS(UsersID, PortalID, ShowAll)
                dv = New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' VB sizes arrays by upper bound, so three rows give dv.Count - 1 = 2 and
                    ' slots 0 to 2, one for each row.
                    Dim obj(dv.Count - 1) As UserPreference
                    Dim i As Integer = 0
                    For Each drv In dv
                        ' Each column is cast directly, so a DBNull in any of them throws, and the
                        ' catch makes the whole call return Nothing instead of a partial array.
                        obj(i) = New UserPreference(CType(drv("IDUserPreference"), Integer), CType(drv("UsersID"), Integer), CType(drv("FaceGroupsID"), Integer), CType(drv("SkinsID"), Integer), CType(drv("PortalID"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
                        i = i + 1
                    Next
                    Return obj
                Else
                    ' An empty result comes back as Nothing, not as an empty array, so callers
                    ' must test for Nothing before looping.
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
        ''' Fills a DataSet from lgk_GetUserPreference with the same parameters as
        ''' GetUserPreferenceSR, so the reader and the DataSet see the same rows.
        ''' </summary>
        Public Function GetUserPreferenceDS(ByVal UsersID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            Try
                Dim objCn As SqlConnection = New SqlConnection(ConnectionString)
                Dim objDa As SqlDataAdapter = New SqlDataAdapter("lgk_GetUserPreference", objCn)
                objDa.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                objParameter.Value = UsersID
                objDa.SelectCommand.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
                objParameter.Value = PortalID
                objDa.SelectCommand.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@ShowAll", SqlDbType.Bit)
                objParameter.Value = System.Math.Abs(CInt(ShowAll))
                objDa.SelectCommand.Parameters.Add(objParameter)
                Dim ds As DataSet = New DataSet
                ' Fill opens the closed connection itself and closes it again when it finishes, so
                ' the Close call that follows finds it already closed.
                objDa.Fill(ds)
                objCn.Close()
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ' On failure the DataSet gets one empty table named blank, so callers that index
                ' Tables(0) still find a table with zero rows.
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Returns an open reader over the single preference from lgk_GetSingleUserPreference; the
        ''' caller must close it to release the connection.
        ''' </summary>
        Public Function GetSingleUserPreference(ByVal IDUserPreference As Integer) As SqlDataReader

            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_GetSingleUserPreference", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
                objParameter.Value = IDUserPreference
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                Return objApply_cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function


        ''' <summary>
        ''' Runs lgk_DeleteUserPermission for one ID and returns True unless an exception occurs,
        ''' whatever number of rows were removed.
        ''' </summary>
        Public Function DeleteUserPermission(ByVal IDUserPermission As Integer) As Boolean
            Dim lngReturnValue As Boolean = True
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_DeleteUserPermission", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
                objParameter.Value = IDUserPermission
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                lngReturnValue = False
            End Try
            Return lngReturnValue
        End Function
        ''' <summary>
        ''' Saves each permission in the array through SaveUserPermission and returns how many saves
        ''' reported a positive ID, or -1 when the array itself is Nothing.
        ''' </summary>
        Public Function SaveAllUserPermission(ByRef objUserPermission() As UserPermission) As Integer

            ' -1 tells a Nothing array apart from an array where no item saved, which returns 0.
            If objUserPermission Is Nothing Then Return -1

            Dim current As UserPermission
            Dim lngReturnValue As Integer = 0

            Try
                For Each current In objUserPermission
                    ' A Nothing element makes SaveUserPermission return 0, so it is skipped in the
                    ' count. For example, three items where one fails give 2.
                    If SaveUserPermission(current) > 0 Then lngReturnValue += 1
                Next
            Catch ex As Exception
                ' An exception stops the loop, and the count reached so far is still returned
                ' after the error is reported.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return lngReturnValue

        End Function

        ''' <summary>
        ''' Reads one permission through lgk_GetSingleUserPermission and copies its columns into a
        ''' new UserPermission, or returns Nothing when no row comes back.
        ''' </summary>
        Public Function GetSingleUserPermissionOBJ(ByVal IDUserPermission As Integer) As UserPermission
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_GetSingleUserPermission", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
                objParameter.Value = IDUserPermission
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                Dim dr As SqlDataReader = objApply_cmd.ExecuteReader(CommandBehavior.CloseConnection)
                Dim objUserPermission As UserPermission = Nothing
                If Not (dr Is Nothing) Then
                    ' Only the first row is read; any further rows the procedure returns are
                    ' ignored.
                    If dr.Read Then
                        objUserPermission = New UserPermission
                        objUserPermission.IDUserPermission = CType(dr("IDUserPermission"), Integer)
                        objUserPermission.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                        objUserPermission.CreatedDate = CType(dr("CreatedDate"), Date)
                        objUserPermission.UsersID = CType(dr("UsersID"), Integer)
                        objUserPermission.ItemType = CType(dr("ItemType"), Integer)
                        objUserPermission.ItemID = CType(dr("ItemID"), Integer)
                        ' As with the other columns, a DBNull here throws on the cast and the
                        ' method goes to its catch block.
                        objUserPermission.expireDate = CType(dr("expireDate"), Date)
                        objUserPermission.Message = CType(dr("Message"), String)
                        objUserPermission.RequestCount = CType(dr("RequestCount"), Integer)
                        objUserPermission.AttemptCount = CType(dr("AttemptCount"), Integer)
                        objUserPermission.NumRequests = CType(dr("NumRequests"), Integer)
                        objUserPermission.Block = CType(dr("Block"), Boolean)
                        objUserPermission.Release = CType(dr("Release"), Integer)
                        objUserPermission.LastUpdated = CType(dr("LastUpdated"), Date)
                        objUserPermission.Manage = CType(dr("Manage"), Integer)

                    End If
                End If
                ' Closing the reader also closes the connection because of CloseConnection, so no
                ' separate connection Close is needed on this path.
                If Not (dr Is Nothing) Then dr.Close()
                Return objUserPermission
            Catch ex As Exception
                ' After the error is handled, the function reaches its end without a Return, so VB
                ' gives the caller Nothing.
                If Not (objCn Is Nothing) Then objCn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
        End Function

        ''' <summary>
        ''' Fills a DataSet with the single permission row from lgk_GetSingleUserPermission; a
        ''' failure gives a DataSet holding one empty table named blank.
        ''' </summary>
        Public Function GetSingleUserPermissionDS(ByVal IDUserPermission As Integer) As DataSet
            Try
                Dim objCn As SqlConnection = New SqlConnection(ConnectionString)
                Dim objDa As SqlDataAdapter = New SqlDataAdapter("lgk_GetSingleUserPermission", objCn)
                objDa.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                objParameter = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
                objParameter.Value = IDUserPermission
                objDa.SelectCommand.Parameters.Add(objParameter)
                Dim ds As DataSet = New DataSet
                objDa.Fill(ds)
                objCn.Close()
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates one permission in the same way as SaveUserPreference and returns its
        ''' ID, or 0 when nothing was saved or the argument is Nothing.
        ''' </summary>
        Public Function SaveUserPermission(ByRef objUserPermission As UserPermission) As Integer

            Dim lngReturnValue As Integer = 0

            ' If the object reference is missing then return default value
            If objUserPermission Is Nothing Then Return lngReturnValue
            Try
                ' A permission with an ID of zero or below is inserted, and the new ID, which is 0
                ' if the insert failed, is written back into the caller's object.
                If objUserPermission.IDUserPermission <= 0 Then
                    lngReturnValue = AddUserPermission(objUserPermission.CreatedByUsersID, objUserPermission.CreatedDate, objUserPermission.UsersID, objUserPermission.ItemType, objUserPermission.ItemID, objUserPermission.expireDate, objUserPermission.Message, objUserPermission.RequestCount, objUserPermission.AttemptCount, objUserPermission.NumRequests, objUserPermission.Block, objUserPermission.Release, objUserPermission.Manage)
                    objUserPermission.IDUserPermission = lngReturnValue
                Else
                    ' The existing ID is returned only when UpdateUserPermission returns True;
                    ' otherwise the result stays 0.
                    If UpdateUserPermission(objUserPermission.IDUserPermission, objUserPermission.CreatedByUsersID, objUserPermission.CreatedDate, objUserPermission.UsersID, objUserPermission.ItemType, objUserPermission.ItemID, objUserPermission.expireDate, objUserPermission.Message, objUserPermission.RequestCount, objUserPermission.AttemptCount, objUserPermission.NumRequests, objUserPermission.Block, objUserPermission.Release, objUserPermission.Manage) Then lngReturnValue = objUserPermission.IDUserPermission
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The result is forced to 0 on any exception, so the count in
                ' SaveAllUserPermission does not include this item.
                lngReturnValue = 0
            End Try

            Return lngReturnValue

        End Function


        Public Function AddUserPermission(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Integer
            Dim objCn As SqlConnection = Nothing
            Try
                objCn = New SqlConnection(ConnectionString)
                Dim objApply_cmd As SqlCommand = New SqlCommand("lgk_AddUserPermission", objCn)
                objApply_cmd.CommandType = CommandType.StoredProcedure
                Dim objParameter As SqlParameter
                ' This output parameter is left without a Value; the procedure supplies the new
                ' ID, which is read back after the command runs.
                objParameter = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
                objParameter.Direction = ParameterDirection.Output
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                objParameter.Value = CreatedByUsersID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                objParameter.Value = CreatedDate
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                objParameter.Value = UsersID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@ItemType", SqlDbType.Int, 4)
                objParameter.Value = ItemType
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@ItemID", SqlDbType.Int, 4)
                objParameter.Value = ItemID
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@expireDate", SqlDbType.DateTime, 8)
                objParameter.Value = expireDate
                objApply_cmd.Parameters.Add(objParameter)
                ' The message goes out as NVarChar with the parameter size set to 2000 characters.
                objParameter = New SqlParameter("@Message", SqlDbType.NVarChar, 2000)
                objParameter.Value = Message
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@RequestCount", SqlDbType.Int, 4)
                objParameter.Value = RequestCount
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@AttemptCount", SqlDbType.Int, 4)
                objParameter.Value = AttemptCount
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@NumRequests", SqlDbType.Int, 4)
                objParameter.Value = NumRequests
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@Block", SqlDbType.Bit, 1)
                ' Block is converted as in the preference readers: CInt(True) is -1, so Abs gives
                ' 1, and False gives 0.
                objParameter.Value = System.Math.Abs(CInt(Block))
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
                objParameter.Value = Release
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Unlike the preference methods, which use Now(), LastUpdated here is
                ' DateTime.Today, which is midnight of the current local date.
                objParameter.Value = DateTime.Today
                objApply_cmd.Parameters.Add(objParameter)
                objParameter = New SqlParameter("@Manage", SqlDbType.Int, 4)
                objParameter.Value = Manage
                objApply_cmd.Parameters.Add(objParameter)
                objCn.Open()
                objApply_cmd.ExecuteNonQuery()
                objCn.Close()
                ' A DBNull output value would fail this cast, and the catch block would then
                ' return 0 as the ID.
                Return CType(objApply_cmd.Parameters("@IDUserPermission").Value(), Integer)
            Catch ex As Exception
                If Not (objCn Is Nothing) Then objCn.Close()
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
