' Provides SQL Server data access for face link and face layout records by calling stored
' procedures. Each method builds its own connection and a stored-procedure command with typed
' parameters. Reads come in three shapes: a mapped transport object, a filled DataSet, or an open
' SqlDataReader. The save methods choose between an insert and an update by checking whether the
' record's ID is positive. All methods share one error policy: when ThrowErrors is set they call
' RaiseError, otherwise they publish through ExceptionManager, and then return a neutral fallback
' such as Nothing, 0, False or a blank DataSet.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data
    Partial Public Class ElementsDB
        Inherits Data.Base

#Region "Modifiers"

#Region "FaceLink"

        ''' <summary>
        ''' Loads one face link by its ID and maps the first result row onto a new transport object.
        ''' Returns Nothing when no row matches or when any step fails.
        ''' </summary>
        Public Function GetSingleFaceLinkOBJ(ByVal IDFaceLink As Integer) As beldaVan.Transport.FaceLink
            Dim objFaceLink As beldaVan.Transport.FaceLink = Nothing
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_GetSingleFaceLink", conn)
                comm.CommandType = CommandType.StoredProcedure

                ' The parameter is an Int of size 4, matching the Integer ID passed in.
                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Value = IDFaceLink
                comm.Parameters.Add(paramIDFaceLink)
                conn.Open()
                Dim dtr As SqlClient.SqlDataReader = Nothing
                Try
                    ' The reader can come back as Nothing, so it is checked before use and the
                    ' result stays Nothing in that case.
                    dtr = ExecuteReaderOrClose(comm)
                    If Not dtr Is Nothing Then
                        ' Only the first row is read. Any further rows returned by the procedure
                        ' are ignored.
                        If dtr.Read Then
                            objFaceLink = New beldaVan.Transport.FaceLink()
                            ' Each column is assigned by implicit conversion. A DBNull in a column
                            ' whose property is not nullable throws here, which sends control to
                            ' the outer Catch.
                            objFaceLink.IDFaceLink = dtr("IDFaceLink")
                            objFaceLink.CreatedByUsersID = dtr("CreatedByUsersID")
                            objFaceLink.CreatedDate = dtr("CreatedDate")
                            objFaceLink.FaceLayoutID = dtr("FaceLayoutID")
                            objFaceLink.ElementsID = dtr("ElementsID")
                            objFaceLink.oWidth = dtr("oWidth")
                            objFaceLink.oHeight = dtr("oHeight")
                            objFaceLink.oClass = dtr("oClass")
                            objFaceLink.Release = dtr("Release")
                            objFaceLink.LastUpdated = dtr("LastUpdated")
                        End If
                    End If
                Finally
                    ' The Finally block closes the reader even when mapping a column throws
                    ' partway through.
                    If Not dtr Is Nothing Then dtr.Close()
                End Try
            Catch ex As Exception
                ' Clearing the result here means a partly filled object is never returned after a
                ' failure.
                objFaceLink = Nothing
                ' This is the shared error policy. When ThrowErrors is set the error goes to
                ' RaiseError; otherwise it is published. If RaiseError returns, the method falls
                ' through to its fallback value.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objFaceLink
        End Function

        ''' <summary>
        ''' Runs the same single-record procedure as GetSingleFaceLinkOBJ, but returns the raw
        ''' result as a DataSet.
        ''' </summary>
        Public Function GetSingleFaceLinkDS(ByVal IDFaceLink As Integer) As DataSet
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlDataAdapter("lgk_GetSingleFaceLink", conn)
                comm.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Value = IDFaceLink
                comm.SelectCommand.Parameters.Add(paramIDFaceLink)
                Dim ds As New DataSet
                ' Fill opens the connection itself when it is closed, so this method never calls
                ' Open.
                comm.Fill(ds)
                conn.Close()
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the method returns a DataSet holding one empty table named "blank",
                ' so a caller that reads Tables(0) gets no rows instead of an index error.
                Dim dsBlank As New DataSet
                dsBlank.Tables.Add(New DataTable("blank"))
                Return dsBlank
            End Try
        End Function

        ''' <summary>
        ''' Inserts the face link when IDFaceLink is zero or negative and updates it otherwise.
        ''' Returns the record's ID on success and 0 on failure or when the object is Nothing.
        ''' </summary>
        Public Function SaveFaceLink(ByRef objFaceLink As beldaVan.Transport.FaceLink) As Integer
            Dim newID As Integer = 0
            If objFaceLink Is Nothing Then Return newID
            Try
                ' For example, an object with IDFaceLink 0 goes to AddFaceLink. If that call
                ' returns 57, both the object and the return value carry 57.
                If objFaceLink.IDFaceLink <= 0 Then
                    newID = AddFaceLink(objFaceLink.CreatedByUsersID, objFaceLink.CreatedDate, objFaceLink.FaceLayoutID, objFaceLink.ElementsID, objFaceLink.oWidth, objFaceLink.oHeight, objFaceLink.oClass, objFaceLink.Release)
                    ' A failed add returns 0, which is written back to the object, so a later save
                    ' will try to insert it again.
                    objFaceLink.IDFaceLink = newID
                Else
                    ' An update reports success only as True or False, so on success the existing
                    ' ID is returned unchanged.
                    If UpdateFaceLink(objFaceLink.IDFaceLink, objFaceLink.CreatedByUsersID, objFaceLink.CreatedDate, objFaceLink.FaceLayoutID, objFaceLink.ElementsID, objFaceLink.oWidth, objFaceLink.oHeight, objFaceLink.oClass, objFaceLink.Release) Then
                        newID = objFaceLink.IDFaceLink
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception during the save makes the method return 0, whichever branch was
                ' taken.
                newID = 0
            End Try

            Return newID
        End Function

        ''' <summary>
        ''' Inserts a face link through lgk_AddFaceLink and returns the ID the procedure writes to
        ''' its output parameter, or 0 on failure.
        ''' </summary>
        Public Function AddFaceLink(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Integer
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_AddFaceLink", conn)
                comm.CommandType = CommandType.StoredProcedure

                ' @IDFaceLink is output-only and has no input value. The procedure fills it with
                ' the new row's ID.
                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Direction = ParameterDirection.Output
                comm.Parameters.Add(paramIDFaceLink)

                Dim paramCreatedByUsersID As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                comm.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                comm.Parameters.Add(paramCreatedDate)

                Dim paramFaceLayoutID As New SqlClient.SqlParameter("@FaceLayoutID", SqlDbType.Int, 4)
                paramFaceLayoutID.Value = FaceLayoutID
                comm.Parameters.Add(paramFaceLayoutID)

                Dim paramElementsID As New SqlClient.SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                comm.Parameters.Add(paramElementsID)

                Dim paramoWidth As New SqlClient.SqlParameter("@oWidth", SqlDbType.NVarChar, 4)
                paramoWidth.Value = oWidth
                comm.Parameters.Add(paramoWidth)

                Dim paramoHeight As New SqlClient.SqlParameter("@oHeight", SqlDbType.NVarChar, 4)
                paramoHeight.Value = oHeight
                comm.Parameters.Add(paramoHeight)

                Dim paramoClass As New SqlClient.SqlParameter("@oClass", SqlDbType.NVarChar, 4)
                paramoClass.Value = oClass
                comm.Parameters.Add(paramoClass)

                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                comm.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is always today's date with no time part, so callers cannot supply
                ' it.
                paramLastUpdated.Value = Date.Today
                comm.Parameters.Add(paramLastUpdated)

                conn.Open()
                ExecuteNonQueryAndClose(comm)
                ' The output value is returned by implicit conversion to Integer. If the procedure
                ' leaves it as DBNull, the conversion throws and the Catch returns 0.
                Return paramIDFaceLink.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Because 0 is returned on failure, SaveFaceLink treats 0 as "not saved".
                Return 0
            End Try
        End Function


        ''' <summary>
        ''' Overwrites every stored column of the face link identified by IDFaceLink through
        ''' lgk_UpdateFaceLink. Returns False only when an exception is caught.
        ''' </summary>
        Public Function UpdateFaceLink(ByVal IDFaceLink As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Boolean
            ' Success here means only that no exception was raised. The number of affected rows is
            ' not checked.
            Dim ok As Boolean = True
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_UpdateFaceLink", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Value = IDFaceLink
                comm.Parameters.Add(paramIDFaceLink)

                Dim paramCreatedByUsersID As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                comm.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                comm.Parameters.Add(paramCreatedDate)

                Dim paramFaceLayoutID As New SqlClient.SqlParameter("@FaceLayoutID", SqlDbType.Int, 4)
                paramFaceLayoutID.Value = FaceLayoutID
                comm.Parameters.Add(paramFaceLayoutID)

                Dim paramElementsID As New SqlClient.SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                comm.Parameters.Add(paramElementsID)

                Dim paramoWidth As New SqlClient.SqlParameter("@oWidth", SqlDbType.NVarChar, 4)
                paramoWidth.Value = oWidth
                comm.Parameters.Add(paramoWidth)

                Dim paramoHeight As New SqlClient.SqlParameter("@oHeight", SqlDbType.NVarChar, 4)
                paramoHeight.Value = oHeight
                comm.Parameters.Add(paramoHeight)

                Dim paramoClass As New SqlClient.SqlParameter("@oClass", SqlDbType.NVarChar, 4)
                paramoClass.Value = oClass
                comm.Parameters.Add(paramoClass)

                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                comm.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' As in AddFaceLink, LastUpdated is stamped with today's date, and the caller's
                ' object is not updated with it.
                paramLastUpdated.Value = Date.Today
                comm.Parameters.Add(paramLastUpdated)

                conn.Open()
                ExecuteNonQueryAndClose(comm)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A failure reaches the caller only through this False value, or through
                ' RaiseError when ThrowErrors is set.
                ok = False
            End Try
            Return ok
        End Function

        ''' <summary>
        ''' Asks lgk_FlipFaceLinkRelease to change the Release value of one face link, and returns
        ''' the value the procedure reports back.
        ''' </summary>
        Public Function FlipFaceLinkRelease(ByVal IDFaceLink As Integer) As Integer
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_FlipFaceLinkRelease", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Value = IDFaceLink
                comm.Parameters.Add(paramIDFaceLink)

                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                ' @Release is output-only. The procedure sets the resulting value, and it is read
                ' back after execution.
                paramRelease.Direction = ParameterDirection.Output
                comm.Parameters.Add(paramRelease)

                conn.Open()
                ExecuteNonQueryAndClose(comm)
                ' The returned value comes from the output parameter by implicit conversion to
                ' Integer.
                Return paramRelease.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The 0 returned on failure looks the same as a successful flip that produced a
                ' Release of 0.
                Return 0

            End Try
        End Function

        Public Function CopyFaceLink(ByVal IDFaceLink As Integer) As Integer
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_CopyFaceLink", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Value = IDFaceLink
                comm.Parameters.Add(paramIDFaceLink)

                ' Only the procedure sets this output parameter, so the copy's ID is known only
                ' after execution.
                Dim paramNew_IDFaceLink As New SqlClient.SqlParameter("@New_IDFaceLink", SqlDbType.Int, 4)
                paramNew_IDFaceLink.Direction = ParameterDirection.Output
                comm.Parameters.Add(paramNew_IDFaceLink)

                conn.Open()
                ExecuteNonQueryAndClose(comm)
                ' A DBNull output makes the Integer conversion throw, and the Catch then returns
                ' 0.
                Return paramNew_IDFaceLink.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Callers can treat 0 as "no copy made", since the procedure's new ID is returned
                ' only on success.
                Return 0

            End Try
        End Function


        ''' <summary>
        ''' Lists face links for a layout and element as an open SqlDataReader. The caller owns the
        ''' reader and must close it. This method opens the connection but does not close it.
        ''' </summary>
        Public Function GetFaceLinkSR(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlClient.SqlDataReader
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_GetFaceLink", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramFaceLayoutID As New SqlClient.SqlParameter("@FaceLayoutID", SqlDbType.Int, 4)
                paramFaceLayoutID.Value = FaceLayoutID
                comm.Parameters.Add(paramFaceLayoutID)

                Dim paramElementsID As New SqlClient.SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                comm.Parameters.Add(paramElementsID)

                Dim paramShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                ' In Visual Basic, CInt(True) is -1, so Math.Abs turns True into 1 and leaves
                ' False as 0, which fits the Bit parameter.
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                comm.Parameters.Add(paramShowAll)

                conn.Open()
                ' The reader is returned still open. On failure the method returns Nothing, so
                ' callers must check for Nothing before reading.
                Return ExecuteReaderOrClose(comm)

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
        ''' Builds an array of face links from the DataSet that GetFaceLinkDS returns for the same
        ''' filters. Returns Nothing when there are no rows or when any conversion fails.
        ''' </summary>
        Public Function GetFaceLinkOBJ(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, Optional ByVal ShowAll As Boolean = False) As beldaVan.Transport.FaceLink()
            Try
                ' When GetFaceLinkDS fails it returns the blank DataSet, whose empty first table
                ' leads to the Nothing branch below rather than an exception.
                Dim ds As DataSet = GetFaceLinkDS(FaceLayoutID, ElementsID, ShowAll)
                ' Only the first table of the result is used.
                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' The array's upper bound is Count - 1, so three rows give indexes 0 to 2.
                    Dim oList(dv.Count - 1) As beldaVan.Transport.FaceLink
                    Dim i As Integer = 0
                    For Each row As DataRowView In dv
                        ' Each column is converted explicitly. A DBNull in any of them makes CInt,
                        ' CStr or CDate throw, and the whole list is discarded through the Catch.
                        oList(i) = New beldaVan.Transport.FaceLink(CInt(row("IDFaceLink")), CInt(row("CreatedByUsersID")), CDate(row("CreatedDate")), CInt(row("FaceLayoutID")), CInt(row("ElementsID")), CStr(row("oWidth")), CStr(row("oHeight")), CStr(row("oClass")), CInt(row("Release")), CDate(row("LastUpdated")))
                        i += 1
                    Next
                    Return oList
                Else
                    ' An empty result gives Nothing, not a zero-length array, so callers must
                    ' check for Nothing before looping.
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
        ''' Runs lgk_GetFaceLink through a data adapter with the same three parameters as
        ''' GetFaceLinkSR, and returns the filled DataSet.
        ''' </summary>
        Public Function GetFaceLinkDS(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlDataAdapter("lgk_GetFaceLink", conn)
                comm.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramFaceLayoutID As New SqlClient.SqlParameter("@FaceLayoutID", SqlDbType.Int, 4)
                paramFaceLayoutID.Value = FaceLayoutID
                comm.SelectCommand.Parameters.Add(paramFaceLayoutID)

                Dim paramElementsID As New SqlClient.SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                comm.SelectCommand.Parameters.Add(paramElementsID)

                Dim paramShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                ' ShowAll is mapped to 1 or 0 the same way as in GetFaceLinkSR.
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                comm.SelectCommand.Parameters.Add(paramShowAll)

                Dim ds As New DataSet
                ' Fill opens and closes the connection itself, since the connection is still
                ' closed at this point.
                comm.Fill(ds)
                conn.Close()
                Return ds

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The one-table blank DataSet keeps Tables(0) valid for GetFaceLinkOBJ and other
                ' callers after a failure.
                Dim dsBlank As New DataSet
                dsBlank.Tables.Add(New DataTable("blank"))
                Return dsBlank
            End Try
        End Function

        ''' <summary>
        ''' Returns the single-record procedure's result as an open reader that the caller must
        ''' close. Returns Nothing on failure.
        ''' </summary>
        Public Function GetSingleFaceLink(ByVal IDFaceLink As Integer) As SqlClient.SqlDataReader
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_GetSingleFaceLink", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLink As New SqlClient.SqlParameter("@IDFaceLink", SqlDbType.Int, 4)
                paramIDFaceLink.Value = IDFaceLink
                comm.Parameters.Add(paramIDFaceLink)

                conn.Open()
                Return ExecuteReaderOrClose(comm)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing here means the query failed, while a reader with no rows means the ID
                ' did not match.
                Return Nothing
            End Try
        End Function

#End Region

#Region "FaceLayout"

        ''' <summary>
        ''' Deletes one face layout through lgk_DeleteFaceLayout. Returns False only when an
        ''' exception is caught.
        ''' </summary>
        Public Function DeleteFaceLayout(ByVal IDFaceLayout As Integer) As Boolean
            Dim ok As Boolean = True
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_DeleteFaceLayout", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlClient.SqlParameter("@IDFaceLayout", SqlDbType.Int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                comm.Parameters.Add(paramIDFaceLayout)

                conn.Open()
                ExecuteNonQueryAndClose(comm)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Deleting an ID that does not exist still returns True, because only exceptions
                ' set this flag.
                ok = False

            End Try
            Return ok
        End Function

        ''' <summary>
        ''' Saves each face layout in the array and returns how many saved with a positive ID.
        ''' Returns -1 when the array itself is Nothing.
        ''' </summary>
        Public Function SaveAllFaceLayout(ByRef objFaceLayout() As beldaVan.Transport.FaceLayout) As Integer
            ' The -1 return lets callers tell a missing array apart from an array where nothing
            ' saved, which returns 0.
            If objFaceLayout Is Nothing Then Return -1

            Dim CountOK As Integer = 0
            Try
                Dim oElement As beldaVan.Transport.FaceLayout
                For Each oElement In objFaceLayout
                    ' SaveFaceLayout returns 0 for a Nothing element or a failed save. For
                    ' example, three elements with one Nothing and two successful saves give a
                    ' count of 2.
                    If SaveFaceLayout(oElement) > 0 Then CountOK += 1
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' If an exception escapes the loop, the count reached before that point is still
            ' returned after the error handling.
            Return CountOK

        End Function

        ''' <summary>
        ''' Loads one face layout by ID and maps the first row onto a new transport object. Returns
        ''' Nothing when there is no row or on error.
        ''' </summary>
        Public Function GetSingleFaceLayoutOBJ(ByVal IDFaceLayout As Integer) As beldaVan.Transport.FaceLayout
            Dim objFaceLayout As beldaVan.Transport.FaceLayout = Nothing
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlCommand("lgk_GetSingleFaceLayout", conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlClient.SqlParameter("@IDFaceLayout", SqlDbType.Int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                comm.Parameters.Add(paramIDFaceLayout)

                conn.Open()
                Dim dtr As SqlClient.SqlDataReader = Nothing
                Try
                    dtr = ExecuteReaderOrClose(comm)
                    If Not dtr Is Nothing Then
                        ' Only the first row is mapped, and any later rows are ignored.
                        If dtr.Read Then
                            objFaceLayout = New beldaVan.Transport.FaceLayout()
                            ' Columns are assigned by implicit conversion, so a DBNull in a column
                            ' whose property is not nullable throws and ends in the Catch.
                            objFaceLayout.IDFaceLayout = dtr("IDFaceLayout")
                            objFaceLayout.CreatedByUsersID = dtr("CreatedByUsersID")
                            objFaceLayout.CreatedDate = dtr("CreatedDate")
                            objFaceLayout.FacesID = dtr("FacesID")
                            objFaceLayout.fRow = dtr("fRow")
                            objFaceLayout.fCol = dtr("fCol")
                            objFaceLayout.PaneName = dtr("PaneName")
                            objFaceLayout.fWidth = dtr("fWidth")
                            objFaceLayout.fHeight = dtr("fHeight")
                            objFaceLayout.cssClass = dtr("cssClass")
                            objFaceLayout.ItemCount = dtr("ItemCount")
                            objFaceLayout.Release = dtr("Release")
                            objFaceLayout.LastUpdated = dtr("LastUpdated")
                            objFaceLayout.DefaultPane = dtr("DefaultPane")
                        End If
                    End If
                Finally
                    If Not dtr Is Nothing Then dtr.Close()
                End Try
            Catch ex As Exception
                ' Resetting the result means a layout that was only partly mapped before the error
                ' is discarded.
                objFaceLayout = Nothing
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objFaceLayout
        End Function

        ''' <summary>
        ''' Returns the single face layout as a DataSet, or a DataSet with one empty table named
        ''' "blank" on failure.
        ''' </summary>
        Public Function GetSingleFaceLayoutDS(ByVal IDFaceLayout As Integer) As DataSet
            Try
                Dim conn As New SqlClient.SqlConnection(ConnectionString)
                Dim comm As New SqlClient.SqlDataAdapter("lgk_GetSingleFaceLayout", conn)
                comm.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDFaceLayout As New SqlClient.SqlParameter("@IDFaceLayout", SqlDbType.Int, 4)
                paramIDFaceLayout.Value = IDFaceLayout
                comm.SelectCommand.Parameters.Add(paramIDFaceLayout)

                Dim ds As New DataSet
                comm.Fill(ds)
                conn.Close()
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The blank table keeps Tables(0) safe for callers when the query fails.
                Dim dsBlank As New DataSet
                dsBlank.Tables.Add(New DataTable("blank"))
                Return dsBlank
            End Try
        End Function

        ''' <summary>
        ''' Inserts the face layout when IDFaceLayout is zero or negative and updates it otherwise.
        ''' Returns the ID on success and 0 on failure or when the object is Nothing.
        ''' </summary>
        Public Function SaveFaceLayout(ByRef objFaceLayout As beldaVan.Transport.FaceLayout) As Integer
            Dim newID As Integer = 0
            If objFaceLayout Is Nothing Then Return newID
            Try
                ' For example, a layout with IDFaceLayout -1 goes to AddFaceLayout, and the ID it
                ' returns becomes both the object's ID and the result.
                If objFaceLayout.IDFaceLayout <= 0 Then
                    newID = AddFaceLayout(objFaceLayout.CreatedByUsersID, objFaceLayout.CreatedDate, objFaceLayout.FacesID, objFaceLayout.fRow, objFaceLayout.fCol, objFaceLayout.PaneName, objFaceLayout.fWidth, objFaceLayout.fHeight, objFaceLayout.cssClass, objFaceLayout.ItemCount, objFaceLayout.Release, objFaceLayout.DefaultPane)
                    ' A failed add writes 0 back to the object, so a later save will try to insert
                    ' it again.
                    objFaceLayout.IDFaceLayout = newID
                Else
                    ' On a successful update, the existing ID is kept as the result.
                    If UpdateFaceLayout(objFaceLayout.IDFaceLayout, objFaceLayout.CreatedByUsersID, objFaceLayout.CreatedDate, objFaceLayout.FacesID, objFaceLayout.fRow, objFaceLayout.fCol, objFaceLayout.PaneName, objFaceLayout.fWidth, objFaceLayout.fHeight, objFaceLayout.cssClass, objFaceLayout.ItemCount, objFaceLayout.Release, objFaceLayout.DefaultPane) Then
                        newID = objFaceLayout.IDFaceLayout
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception during the save makes the method return 0, which SaveAllFaceLayout
                ' does not count as a success.
                newID = 0
            End Try

            Return newID
        End Function

#End Region

#End Region

    End Class
End Namespace
