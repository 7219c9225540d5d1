' Data-access methods for face layout rows and face groups, each opening its own SqlConnection
' from the class-level ConnectionString, running one stored procedure, and closing the connection
' again. Inserts return the new key read from an output parameter, updates and deletes return a
' Boolean, and reads come back as an open SqlDataReader, a filled DataSet, or objects built from
' that DataSet. Every method shares one error rule: ThrowErrors picks RaiseError or
' ExceptionManager.Publish, then a fallback value (0, False, Nothing or a one-table blank DataSet)
' is returned. Saving face groups flows from SaveAllFaceGroups to SaveFaceGroups, which calls
' AddFaceGroups or UpdateFaceGroups depending on whether the group already has a positive ID.
#Region " Namespaces "

Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports beldaVan.Data.Base
Imports beldaVan.Data.Utilities
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace Data

    Partial Public Class ElementsDB
        Inherits Data.Base

        Public Function AddFaceLayout(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Integer

            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_AddFaceLayout", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                ' Output-only parameter with no Value; it is read back only after ExecuteNonQuery
                ' has completed.
                Dim paramIDFaceLayout As New SqlParameter("@IDFaceLayout", SqlDbType.int, 4)
                paramIDFaceLayout.Direction = ParameterDirection.Output
                cmdToExecute.Parameters.Add(paramIDFaceLayout)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                cmdToExecute.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.datetime, 8)
                paramCreatedDate.Value = CreatedDate
                cmdToExecute.Parameters.Add(paramCreatedDate)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.int, 4)
                paramFacesID.Value = FacesID
                cmdToExecute.Parameters.Add(paramFacesID)

                Dim paramfRow As New SqlParameter("@fRow", SqlDbType.int, 4)
                paramfRow.Value = fRow
                cmdToExecute.Parameters.Add(paramfRow)

                Dim paramfCol As New SqlParameter("@fCol", SqlDbType.int, 4)
                paramfCol.Value = fCol
                cmdToExecute.Parameters.Add(paramfCol)

                Dim paramPaneName As New SqlParameter("@PaneName", SqlDbType.VarChar, 50)
                paramPaneName.Value = PaneName
                cmdToExecute.Parameters.Add(paramPaneName)

                ' The size of 4 limits what is sent: "100%" fits exactly, while a longer width
                ' string is cut to its first four characters before it reaches the procedure. The
                ' height parameter below follows the same rule.
                Dim paramfWidth As New SqlParameter("@fWidth", SqlDbType.VarChar, 4)
                paramfWidth.Value = fWidth
                cmdToExecute.Parameters.Add(paramfWidth)

                Dim paramfHeight As New SqlParameter("@fHeight", SqlDbType.VarChar, 4)
                paramfHeight.Value = fHeight
                cmdToExecute.Parameters.Add(paramfHeight)

                Dim paramcssClass As New SqlParameter("@cssClass", SqlDbType.VarChar, 50)
                paramcssClass.Value = cssClass
                cmdToExecute.Parameters.Add(paramcssClass)

                Dim paramItemCount As New SqlParameter("@ItemCount", SqlDbType.int, 4)
                paramItemCount.Value = ItemCount
                cmdToExecute.Parameters.Add(paramItemCount)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.int, 4)
                paramRelease.Value = Release
                cmdToExecute.Parameters.Add(paramRelease)

                ' Date.Today has no time part, so a call at 15:30 stores that day at 00:00, and
                ' two updates on the same day record the same value.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.datetime, 8)
                paramLastUpdated.Value = Date.Today
                cmdToExecute.Parameters.Add(paramLastUpdated)

                Dim paramDefaultPane As New SqlParameter("@DefaultPane", SqlDbType.Int, 4)
                paramDefaultPane.Value = DefaultPane
                cmdToExecute.Parameters.Add(paramDefaultPane)

                ' The connection stays closed until every parameter is built, so it is held open
                ' only for the single procedure call.
                m_Conexion.Open()
                cmdToExecute.ExecuteNonQuery()
                m_Conexion.Close()
                ' If the procedure leaves the output parameter NULL, CType of DBNull throws
                ' InvalidCastException, which lands in the Catch below and turns into a return of
                ' 0.
                Return CType(paramIDFaceLayout.Value, Integer)


            Catch ex As Exception
                ' m_Conexion is still Nothing when the SqlConnection constructor itself fails (for
                ' example on a malformed connection string), hence the check before Close.
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Reached only when the error was published, or when RaiseError returns control
                ' instead of throwing.
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Rewrites every column of the row identified by IDFaceLayout through
        ''' lgk_UpdateFaceLayout, with LastUpdated again forced to today. The count of affected rows
        ''' is not read, so True only reports that the call completed without an exception.
        ''' </summary>
        Public Function UpdateFaceLayout(ByVal IDFaceLayout As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Boolean

            ' Starts as True and is set to False only in the Catch, which makes the Boolean result
            ' a plain success/failure flag.
            Dim existingItem As Boolean = True
            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_UpdateFaceLayout", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlParameter("@IDFaceLayout", SqlDbType.int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                cmdToExecute.Parameters.Add(paramIDFaceLayout)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                cmdToExecute.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.datetime, 8)
                paramCreatedDate.Value = CreatedDate
                cmdToExecute.Parameters.Add(paramCreatedDate)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.int, 4)
                paramFacesID.Value = FacesID
                cmdToExecute.Parameters.Add(paramFacesID)

                Dim paramfRow As New SqlParameter("@fRow", SqlDbType.int, 4)
                paramfRow.Value = fRow
                cmdToExecute.Parameters.Add(paramfRow)

                Dim paramfCol As New SqlParameter("@fCol", SqlDbType.int, 4)
                paramfCol.Value = fCol
                cmdToExecute.Parameters.Add(paramfCol)

                Dim paramPaneName As New SqlParameter("@PaneName", SqlDbType.VarChar, 50)
                paramPaneName.Value = PaneName
                cmdToExecute.Parameters.Add(paramPaneName)

                Dim paramfWidth As New SqlParameter("@fWidth", SqlDbType.VarChar, 4)
                paramfWidth.Value = fWidth
                cmdToExecute.Parameters.Add(paramfWidth)

                Dim paramfHeight As New SqlParameter("@fHeight", SqlDbType.VarChar, 4)
                paramfHeight.Value = fHeight
                cmdToExecute.Parameters.Add(paramfHeight)

                Dim paramcssClass As New SqlParameter("@cssClass", SqlDbType.VarChar, 50)
                paramcssClass.Value = cssClass
                cmdToExecute.Parameters.Add(paramcssClass)

                Dim paramItemCount As New SqlParameter("@ItemCount", SqlDbType.int, 4)
                paramItemCount.Value = ItemCount
                cmdToExecute.Parameters.Add(paramItemCount)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.int, 4)
                paramRelease.Value = Release
                cmdToExecute.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.datetime, 8)
                paramLastUpdated.Value = Date.Today
                cmdToExecute.Parameters.Add(paramLastUpdated)

                Dim paramDefaultPane As New SqlParameter("@DefaultPane", SqlDbType.Int, 4)
                paramDefaultPane.Value = DefaultPane
                cmdToExecute.Parameters.Add(paramDefaultPane)

                m_Conexion.Open()
                cmdToExecute.ExecuteNonQuery()
                m_Conexion.Close()

            Catch ex As Exception
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Any failure, whether it comes from opening the connection or from the procedure,
                ' yields False to the caller.
                existingItem = False
            End Try
            Return existingItem

        End Function


        ''' <summary>
        ''' Asks lgk_FlipFaceLayoutRelease to change the Release value of one layout and returns the
        ''' value the procedure reports back. Because failures also return 0, a result of 0 cannot
        ''' tell a real new value apart from an error.
        ''' </summary>
        Public Function FlipFaceLayoutRelease(ByVal IDFaceLayout As Integer) As Integer

            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_FlipFaceLayoutRelease", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlParameter("@IDFaceLayout", SqlDbType.int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                cmdToExecute.Parameters.Add(paramIDFaceLayout)

                ' No input Release is sent; the new value is decided by the procedure and only
                ' read back here.
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.int, 4)
                paramRelease.Direction = ParameterDirection.Output
                cmdToExecute.Parameters.Add(paramRelease)


                m_Conexion.Open()
                cmdToExecute.ExecuteNonQuery()
                m_Conexion.Close()
                ' Read after execution; a NULL output makes CType throw and the method returns 0
                ' through the Catch.
                Return CType(paramRelease.Value, Integer)


            Catch ex As Exception
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        Public Function CopyFaceLayout(ByVal IDFaceLayout As Integer) As Integer

            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_CopyFaceLayout", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlParameter("@IDFaceLayout", SqlDbType.Int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                cmdToExecute.Parameters.Add(paramIDFaceLayout)

                Dim paramNewIDFaceLayout As New SqlParameter("@New_IDFaceLayout", SqlDbType.Int, 4)
                paramNewIDFaceLayout.Direction = ParameterDirection.Output
                cmdToExecute.Parameters.Add(paramNewIDFaceLayout)


                m_Conexion.Open()
                cmdToExecute.ExecuteNonQuery()
                m_Conexion.Close()
                Return CType(paramNewIDFaceLayout.Value, Integer)


            Catch ex As Exception
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Returns a live reader over lgk_GetFaceLayout for one face. The defaults pass ElementsID
        ''' -1 and ShowAll False to the procedure, and the connection stays open until the caller
        ''' closes the reader.
        ''' </summary>
        Public Function GetFaceLayoutSR(ByVal FacesID As Integer, Optional ByVal ElementsID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader

            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_GetFaceLayout", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.int, 4)
                paramFacesID.Value = FacesID
                cmdToExecute.Parameters.Add(paramFacesID)

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.int, 4)
                paramElementsID.Value = ElementsID
                cmdToExecute.Parameters.Add(paramElementsID)

                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.bit, 1)
                ' CInt(True) is -1 in Visual Basic, so Math.Abs maps True to 1 and False to 0 for
                ' the bit parameter.
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                cmdToExecute.Parameters.Add(paramShowAll)

                m_Conexion.Open()
                ' CommandBehavior.CloseConnection ties the connection's lifetime to the reader, so
                ' the caller must close or dispose the reader; on success this method never closes
                ' the connection itself.
                Return cmdToExecute.ExecuteReader(CommandBehavior.CloseConnection)

            Catch ex As Exception
                ' Only reached before a reader exists, so closing the connection here does not
                ' affect any reader handed out earlier.
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Callers must check for Nothing before reading, because every failure path ends
                ' here.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Turns the first table of GetFaceLayoutDS into an array of FaceLayout objects in row
        ''' order, passing LastUpdated from the row as well. No rows, a failed query, or any bad
        ''' cast all produce Nothing rather than an empty array.
        ''' </summary>
        Public Function GetFaceLayoutOBJ(ByVal FacesID As Integer, Optional ByVal ElementsID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As FaceLayout()

            Try

                ' When GetFaceLayoutDS fails it returns a DataSet holding one empty "blank" table,
                ' so Tables(0) still exists here, Count is 0, and the method returns Nothing.
                Dim ds As DataSet = GetFaceLayoutDS(FacesID, ElementsID, ShowAll)
                '// Create the View
                Dim dv As DataView = New DataView(ds.Tables(0))
                Dim row As DataRowView
                If dv.Count > 0 Then
                    ' Visual Basic array bounds are upper indexes, so Count - 1 gives exactly
                    ' Count slots; with 3 rows the array has indexes 0 to 2.
                    Dim FaceLayoutList(dv.Count - 1) As FaceLayout
                    Dim i As Integer = 0
                    For Each row In dv
                        ' The argument order must match the FaceLayout constructor exactly. A
                        ' DBNull in any of these columns makes its CType throw, and the whole
                        ' array is then dropped in favour of Nothing.
                        FaceLayoutList(i) = New FaceLayout( _
                            CType(row("IDFaceLayout"), Integer), _
                            CType(row("CreatedByUsersID"), Integer), _
                            CType(row("CreatedDate"), Date), _
                            CType(row("FacesID"), Integer), _
                            CType(row("fRow"), Integer), _
                            CType(row("fCol"), Integer), _
                            CType(row("PaneName"), String), _
                            CType(row("fWidth"), String), _
                            CType(row("fHeight"), String), _
                            CType(row("cssClass"), String), _
                            CType(row("ItemCount"), Integer), _
                            CType(row("Release"), Integer), _
                            CType(row("LastUpdated"), Date), _
                             CType(row("DefaultPane"), Integer))

                        i += 1
                    Next
                    Return FaceLayoutList
                Else
                    ' An empty result is reported as Nothing, not as a zero-length array, so
                    ' callers need a Nothing check before looping.
                    Return Nothing
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Also covers failures raised while building a row, so partially built arrays are
                ' never returned.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Runs the same lgk_GetFaceLayout query as GetFaceLayoutSR, with the same parameters and
        ''' the same ShowAll mapping, but buffers every result set into a disconnected DataSet.
        ''' </summary>
        Public Function GetFaceLayoutDS(ByVal FacesID As Integer, Optional ByVal ElementsID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet

            Try

                Dim m_Conexion As New SqlConnection(ConnectionString)
                ' The data adapter builds its SelectCommand from the procedure name and the
                ' connection, so the parameters are attached to that command rather than to a
                ' separate SqlCommand.
                Dim sdaToExecute As New SqlDataAdapter("lgk_GetFaceLayout", m_Conexion)
                sdaToExecute.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.int, 4)
                paramFacesID.Value = FacesID
                sdaToExecute.SelectCommand.Parameters.Add(paramFacesID)

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.int, 4)
                paramElementsID.Value = ElementsID
                sdaToExecute.SelectCommand.Parameters.Add(paramElementsID)

                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.bit, 1)
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                sdaToExecute.SelectCommand.Parameters.Add(paramShowAll)

                Dim objDataSet As New DataSet()
                ' Fill opens the connection itself because it starts closed, and returns it to the
                ' closed state once all result sets are read.
                sdaToExecute.Fill(objDataSet)
                m_Conexion.Close()
                Return objDataSet

            Catch ex As Exception
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Unlike the reader methods, this never returns Nothing: on failure it hands back
                ' a DataSet with a single empty table named "blank", so callers can index
                ' Tables(0) without a Nothing check.
                Dim ds As DataSet = New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try

        End Function

        ''' <summary>
        ''' Returns a reader over the single layout row chosen by IDFaceLayout, or Nothing on
        ''' failure. As with GetFaceLayoutSR, closing the reader is what releases the connection.
        ''' </summary>
        Public Function GetSingleFaceLayout(ByVal IDFaceLayout As Integer) As SqlDataReader

            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_GetSingleFaceLayout", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlParameter("@IDFaceLayout", SqlDbType.int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                cmdToExecute.Parameters.Add(paramIDFaceLayout)

                m_Conexion.Open()
                ' The caller owns this reader; leaving it open keeps the pooled connection busy.
                Return cmdToExecute.ExecuteReader(CommandBehavior.CloseConnection)

            Catch ex As Exception
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Removes one face group through lgk_DeleteFaceGroups, returning True unless an exception
        ''' occurs. Affected rows are not counted, so deleting a key that does not exist still
        ''' returns True unless the procedure itself raises an error.
        ''' </summary>
        Public Function DeleteFaceGroups(ByVal IDFaceGroups As Integer) As Boolean

            Dim currentStatus As Boolean = True
            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_DeleteFaceGroups", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.int, 4)
                paramIDFaceGroups.Value = IDFaceGroups
                cmdToExecute.Parameters.Add(paramIDFaceGroups)

                m_Conexion.Open()
                cmdToExecute.ExecuteNonQuery()
                m_Conexion.Close()

            Catch ex As Exception
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Reached after the connection has been closed and the error raised or published.
                currentStatus = False
            End Try
            Return currentStatus
        End Function

        ''' <summary>
        ''' Saves each group in the array through SaveFaceGroups and counts only those whose save
        ''' returned a positive ID. A Nothing array returns -1 and an empty array returns 0; for
        ''' three groups where the second save returns 0, the result is 2.
        ''' </summary>
        Public Function SaveAllFaceGroups(ByRef objFaceGroups As FaceGroups()) As Integer

            If objFaceGroups Is Nothing Then
                ' -1 is kept apart from 0 so a caller can distinguish "no array given" from
                ' "nothing saved".
                Return -1
            Else
                Dim objFaceGroup As FaceGroups
                Dim numberOfItems As Integer = 0
                Try
                    ' SaveFaceGroups handles its own exceptions and returns 0, so a failing item
                    ' normally only lowers the count. If an exception does escape it, the loop
                    ' stops and the count reached so far is returned.
                    For Each objFaceGroup In objFaceGroups
                        If SaveFaceGroups(objFaceGroup) > 0 Then
                            numberOfItems += 1
                        End If
                    Next

                Catch ex As Exception
                    If ThrowErrors Then
                        'here we only throw error, not hanling it
                        RaiseError(Me, ex)
                    Else
                        'pusblish the error e.g. write to event log file
                        ExceptionManager.Publish(ex)
                    End If
                End Try
                Return numberOfItems
            End If

        End Function

        ''' <summary>
        ''' Loads one face group row by key into a new FaceGroups object, copying the first row
        ''' only. When no row matches, or the query fails before a row is read, the result is
        ''' Nothing.
        ''' </summary>
        Public Function GetSingleFaceGroupsOBJ(ByVal IDFaceGroups As Integer) As FaceGroups

            Dim objFaceGroups As FaceGroups = Nothing
            Dim dr As SqlDataReader = Nothing
            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_GetSingleFaceGroups", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.int, 4)
                paramIDFaceGroups.Value = IDFaceGroups
                cmdToExecute.Parameters.Add(paramIDFaceGroups)

                m_Conexion.Open()
                ' With CloseConnection, closing dr further down also closes m_Conexion, so the
                ' success path never needs to close the connection directly.
                dr = cmdToExecute.ExecuteReader(CommandBehavior.CloseConnection)
                If Not dr Is Nothing Then
                    ' Only the first row is read; any further rows the procedure returns are
                    ' ignored.
                    If dr.Read() Then
                        objFaceGroups = New FaceGroups()
                        objFaceGroups.IDFaceGroups = CType(dr("IDFaceGroups"), Integer)
                        objFaceGroups.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                        objFaceGroups.CreatedDate = CType(dr("CreatedDate"), Date)
                        objFaceGroups.iName = CType(dr("iName"), String)
                        objFaceGroups.Title = CType(dr("Title"), String)
                        objFaceGroups.Description = CType(dr("Description"), String)
                        objFaceGroups.PortalID = CType(dr("PortalID"), Integer)
                        objFaceGroups.FilePath = CType(dr("FilePath"), String)
                        objFaceGroups.Release = CType(dr("Release"), Integer)
                        objFaceGroups.LastUpdated = CType(dr("LastUpdated"), Date)
                        objFaceGroups.imgFile = CType(dr("imgFile"), String)
                        objFaceGroups.fgGUID = CType(dr("fgGUID"), String)
                        objFaceGroups.SkinsID = CType(dr("SkinsID"), Integer)
                    End If
                End If
                ' Closing the reader here releases the connection on the success path, including
                ' the case where no row was found.
                If Not dr Is Nothing Then dr.Close()

            Catch ex As Exception
                ' The reader and the connection are both closed because the failure may have
                ' happened before the reader existed.
                If Not dr Is Nothing Then dr.Close()
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objFaceGroups
        End Function

        ''' <summary>
        ''' Returns the lgk_GetSingleFaceGroups result as a DataSet. On failure it returns a
        ''' one-table blank DataSet, so Tables(0) is always present.
        ''' </summary>
        Public Function GetSingleFaceGroupsDS(ByVal IDFaceGroups As Integer) As DataSet

            Try

                Dim m_Conexion As New SqlConnection(ConnectionString)
                Dim sdaToExecute As New SqlDataAdapter("lgk_GetSingleFaceGroups", m_Conexion)
                sdaToExecute.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.int, 4)
                paramIDFaceGroups.Value = IDFaceGroups
                sdaToExecute.SelectCommand.Parameters.Add(paramIDFaceGroups)

                Dim objDataSet As New DataSet()
                ' Fill manages opening and closing because the connection starts closed.
                sdaToExecute.Fill(objDataSet)
                m_Conexion.Close()
                Return objDataSet

            Catch ex As Exception
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As DataSet = New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates one face group depending on its key and returns the group's ID, or 0
        ''' when nothing was saved or the object is Nothing. After an insert the new key is written
        ''' back into objFaceGroups.IDFaceGroups, so saving the same object again becomes an update.
        ''' </summary>
        Public Function SaveFaceGroups(ByRef objFaceGroups As FaceGroups) As Integer

            Dim returnValue As Integer = 0
            ' A Nothing argument returns 0, which SaveAllFaceGroups counts as not saved.
            If objFaceGroups Is Nothing Then
                Return returnValue
            Else
                Try
                    ' Any key of 0 or below, such as a freshly constructed group or one with -1,
                    ' is treated as new and inserted.
                    If objFaceGroups.IDFaceGroups <= 0 Then
                        returnValue = AddFaceGroups(objFaceGroups.CreatedByUsersID, objFaceGroups.CreatedDate, objFaceGroups.iName, objFaceGroups.Title, objFaceGroups.Description, objFaceGroups.PortalID, objFaceGroups.FilePath, objFaceGroups.Release, objFaceGroups.imgFile, objFaceGroups.fgGUID, objFaceGroups.SkinsID)
                        ' AddFaceGroups returns 0 on failure, so after a failed insert the key
                        ' stays at 0 and the next save tries the insert again.
                        objFaceGroups.IDFaceGroups = returnValue
                    Else
                        ' A successful update returns the existing key unchanged; a False result
                        ' leaves returnValue at 0.
                        If UpdateFaceGroups(objFaceGroups.IDFaceGroups, objFaceGroups.CreatedByUsersID, objFaceGroups.CreatedDate, objFaceGroups.iName, objFaceGroups.Title, objFaceGroups.Description, objFaceGroups.PortalID, objFaceGroups.FilePath, objFaceGroups.Release, objFaceGroups.imgFile, objFaceGroups.fgGUID, objFaceGroups.SkinsID) Then returnValue = objFaceGroups.IDFaceGroups
                    End If
                Catch ex As Exception
                    If ThrowErrors Then
                        'here we only throw error, not hanling it
                        RaiseError(Me, ex)
                    Else
                        'pusblish the error e.g. write to event log file
                        ExceptionManager.Publish(ex)
                    End If
                    ' Makes sure an exception raised during a save never reports a positive ID.
                    returnValue = 0
                End Try
                Return returnValue
            End If

        End Function

        Public Function AddFaceGroups(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Integer

            Dim m_Conexion As SqlConnection = Nothing
            Try

                m_Conexion = New SqlConnection(ConnectionString)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_AddFaceGroups", m_Conexion)
                cmdToExecute.CommandType = CommandType.StoredProcedure

                ' Output-only key, read after execution; a NULL value makes CType throw, which
                ' yields 0 through the Catch.
                Dim paramIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.int, 4)
                paramIDFaceGroups.Direction = ParameterDirection.Output
                cmdToExecute.Parameters.Add(paramIDFaceGroups)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                cmdToExecute.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.datetime, 8)
                paramCreatedDate.Value = CreatedDate
                cmdToExecute.Parameters.Add(paramCreatedDate)

                Dim paramiName As New SqlParameter("@iName", SqlDbType.VarChar, 150)
                paramiName.Value = iName
                cmdToExecute.Parameters.Add(paramiName)

                Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
                paramTitle.Value = Title
                cmdToExecute.Parameters.Add(paramTitle)

                ' Values longer than 2000 characters are cut to that length when sent, and the
                ' other VarChar sizes here (150, 250, 400) limit their fields the same way.
                Dim paramDescription As New SqlParameter("@Description", SqlDbType.VarChar, 2000)
                paramDescription.Value = Description
                cmdToExecute.Parameters.Add(paramDescription)

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.int, 4)
                paramPortalID.Value = PortalID
                cmdToExecute.Parameters.Add(paramPortalID)

                Dim paramFilePath As New SqlParameter("@FilePath", SqlDbType.VarChar, 250)
                paramFilePath.Value = FilePath
                cmdToExecute.Parameters.Add(paramFilePath)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.int, 4)
                paramRelease.Value = Release
                cmdToExecute.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.datetime, 8)
                paramLastUpdated.Value = Date.Today
                cmdToExecute.Parameters.Add(paramLastUpdated)

                Dim paramimgFile As New SqlParameter("@imgFile", SqlDbType.VarChar, 400)
                paramimgFile.Value = imgFile
                cmdToExecute.Parameters.Add(paramimgFile)

                ' A size of 40 leaves room for a standard GUID string: 36 characters with hyphens,
                ' or 38 with braces.
                Dim paramfgGUID As New SqlParameter("@fgGUID", SqlDbType.VarChar, 40)
                paramfgGUID.Value = fgGUID
                cmdToExecute.Parameters.Add(paramfgGUID)

                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.int, 4)
                paramSkinsID.Value = SkinsID
                cmdToExecute.Parameters.Add(paramSkinsID)

                m_Conexion.Open()
                cmdToExecute.ExecuteNonQuery()
                m_Conexion.Close()
                ' The output value is only available once ExecuteNonQuery has returned, which is
                ' why it is read after the call.
                Return CType(paramIDFaceGroups.Value, Integer)


            Catch ex As Exception
                If Not m_Conexion Is Nothing Then m_Conexion.Close()
                If ThrowErrors Then
                    'here we only throw error, not hanling it
                    RaiseError(Me, ex)
                Else
                    'pusblish the error e.g. write to event log file
                    ExceptionManager.Publish(ex)
                End If
                ' Returned when the insert or the key read fails, which SaveFaceGroups then stores
                ' back as the group's key.
                Return 0
            End Try

        End Function

    End Class

End Namespace
