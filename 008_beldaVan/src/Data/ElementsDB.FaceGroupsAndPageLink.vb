' Data-access methods for face groups and page links, each of which opens a fresh SqlConnection
' from ConnectionString and calls one named stored procedure with typed parameters. Results come
' back in three forms: open SqlDataReaders (the SR and single-row getters), filled DataSets (the
' DS methods), and arrays of Transport objects (the OBJ methods). The array methods are built on
' their DS counterparts, so they rely on the DS methods always returning at least one table. Page
' links are persisted through SavePageLink, which picks AddPageLink or UpdatePageLink from the
' record's id, and SaveAllPageLink drives it over an array. Each method catches its own
' exceptions, passes them to RaiseError when ThrowErrors is set or publishes them through
' ExceptionManager otherwise, and then returns a fallback value.
Imports System
Imports System.Data
Imports System.Web
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports System.ComponentModel
Imports Xheo
Imports Xheo.Licensing

Namespace Data
    Partial Public Class ElementsDB
        Inherits beldaVan.Data.Base


#Region "FaceGroups"
#Region "Adds"

        'lgk_UpdateFaceGroups
        Public Function UpdateFaceGroups(ByVal IDFaceGroups As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, _
       ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Boolean
            ' Only the Catch block sets this to False, so True means the procedure ran without an
            ' exception, not that a row was matched or changed.
            Dim blnReturn As Boolean = True
            Try
                ' A new connection is built on every call; nothing here is pooled or kept between
                ' calls beyond what the connection string itself arranges.
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_UpdateFaceGroups", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.Int, 4)
                parameterIDFaceGroups.Value = IDFaceGroups
                ocm.Parameters.Add(parameterIDFaceGroups)

                Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parameterCreatedByUsersID.Value = CreatedByUsersID
                ocm.Parameters.Add(parameterCreatedByUsersID)

                Dim parameterCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                parameterCreatedDate.Value = CreatedDate
                ocm.Parameters.Add(parameterCreatedDate)

                ' For NVarChar parameters with an explicit size, SqlClient sends at most that many
                ' characters, so longer names, titles, descriptions or paths are cut to 150, 2000,
                ' 250, 400 or 40 characters before they reach the procedure.
                Dim parameteriName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
                parameteriName.Value = iName
                ocm.Parameters.Add(parameteriName)

                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parameterTitle.Value = Title
                ocm.Parameters.Add(parameterTitle)

                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                parameterDescription.Value = Description
                ocm.Parameters.Add(parameterDescription)

                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                ocm.Parameters.Add(parameterPortalID)

                Dim parameterFilePath As New SqlParameter("@FilePath", SqlDbType.NVarChar, 250)
                parameterFilePath.Value = FilePath
                ocm.Parameters.Add(parameterFilePath)

                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                ocm.Parameters.Add(parameterRelease)

                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is stamped here with DateTime.Today, which is the date at midnight.
                ' The page-link methods below use Now, which includes the time of day.
                parameterLastUpdated.Value = System.DateTime.Today
                ocm.Parameters.Add(parameterLastUpdated)

                Dim parameterimgFile As New SqlParameter("@imgFile", SqlDbType.NVarChar, 400)
                parameterimgFile.Value = imgFile
                ocm.Parameters.Add(parameterimgFile)

                ' The group identifier travels as a string of up to 40 characters, not as a
                ' SqlDbType.UniqueIdentifier.
                Dim parameterfgGUID As New SqlParameter("@fgGUID", SqlDbType.NVarChar, 40)
                parameterfgGUID.Value = fgGUID
                ocm.Parameters.Add(parameterfgGUID)

                Dim parameterSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                parameterSkinsID.Value = SkinsID
                ocm.Parameters.Add(parameterSkinsID)

                ' The connection is opened explicitly before the command is handed to
                ' ExecuteNonQueryAndClose.
                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
            Catch ex As Exception
                ' This is the shared error path. With ThrowErrors set, the exception goes to
                ' RaiseError. Otherwise it is published through the Exception Management block,
                ' and the method goes on to return its fallback value.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnReturn = False
            End Try

            Return blnReturn
        End Function

        Public Function FlipFaceGroupsRelease(ByVal IDFaceGroups As Integer) As Integer
            Dim intReturn As Integer
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_FlipFaceGroupsRelease", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.Int, 4)
                parameterIDFaceGroups.Value = IDFaceGroups
                ocm.Parameters.Add(parameterIDFaceGroups)

                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Direction = ParameterDirection.Output
                ocm.Parameters.Add(parameterRelease)

                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
                ' Output parameter values are only available after the command has executed. If
                ' the procedure leaves @Release null, CInt(DBNull) throws and the catch returns 0.
                intReturn = CInt(parameterRelease.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intReturn = 0
            End Try
            Return intReturn
        End Function

        Public Function IsFaceGroupDuplicate(ByVal FilePath As String, Optional ByVal PortalID As Integer = -1) As Integer
            Dim intReturn As Integer
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_IsFaceGroupDuplicate", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterFilePath As New SqlParameter("@FilePath", SqlDbType.NVarChar, 250)
                parameterFilePath.Value = FilePath
                ocm.Parameters.Add(parameterFilePath)

                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                ocm.Parameters.Add(parameterPortalID)

                Dim parameterIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.Int, 4)
                parameterIDFaceGroups.Direction = ParameterDirection.Output
                ocm.Parameters.Add(parameterIDFaceGroups)

                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
                ' A null output makes CInt throw, so both a null result and a failed call end up
                ' as 0 from the Catch block.
                intReturn = CInt(parameterIDFaceGroups.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intReturn = 0
            End Try
            Return intReturn
        End Function

        Public Function CopyFaceGroups(ByVal IDFaceGroups As Integer) As Integer
            Dim intReturn As Integer
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_CopyFaceGroups", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.Int, 4)
                parameterIDFaceGroups.Value = IDFaceGroups
                ocm.Parameters.Add(parameterIDFaceGroups)

                Dim parameterNew_IDFaceGroups As New SqlParameter("@New_IDFaceGroups", SqlDbType.Int, 4)
                parameterNew_IDFaceGroups.Direction = ParameterDirection.Output
                ocm.Parameters.Add(parameterNew_IDFaceGroups)

                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
                intReturn = CInt(parameterNew_IDFaceGroups.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intReturn = 0
            End Try
            Return intReturn
        End Function

        ''' <summary>
        ''' Returns the reader from ExecuteReaderOrClose while its connection is still in use. The
        ''' caller owns the reader and must close it, and it gets Nothing when the call fails.
        ''' </summary>
        Public Function GetFaceGroupsSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_GetFaceGroups", ocn)

                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                ocm.Parameters.Add(parameterPortalID)

                Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                ' VB converts True to -1 and False to 0, so Math.Abs maps ShowAll to the bit
                ' values 1 and 0. For example, True gives CInt -1, then Abs gives 1.
                parameterShowAll.Value = Math.Abs(CInt(ShowAll))
                ocm.Parameters.Add(parameterShowAll)

                ocn.Open()
                Return ExecuteReaderOrClose(ocm)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds one FaceGroups object per row of GetFaceGroupsDS, passing the thirteen columns in
        ''' constructor order.
        ''' </summary>
        Public Function GetFaceGroupsOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As beldaVan.Transport.FaceGroups()
            Try

                Dim drvRow As DataRowView
                Dim ds As DataSet
                ' If GetFaceGroupsDS fails, it still returns a DataSet with one empty "blank"
                ' table, so Tables(0) below exists and the empty case is reached instead of an
                ' index error.
                ds = GetFaceGroupsDS(PortalID, ShowAll)

                Dim dv As DataView
                dv = New DataView(ds.Tables(0))
                ' An empty result gives Nothing, not a zero-length array, so callers must test for
                ' Nothing before looping.
                If dv.Count > 0 Then
                    ' VB array bounds are upper indices, so three rows declare elements 0 to 2.
                    Dim objFaceGroups(dv.Count - 1) As beldaVan.Transport.FaceGroups
                    Dim x As Integer = 0
                    For Each drvRow In dv
                        ' CInt, CStr and CDate throw on DBNull, so a null in any of these columns
                        ' sends the whole call to the Catch block and returns Nothing instead of a
                        ' partial array.
                        objFaceGroups(x) = New beldaVan.Transport.FaceGroups(CInt(drvRow("IDFaceGroups")), CInt(drvRow("CreatedByUsersID")), CDate(drvRow("CreatedDate")), CStr(drvRow("iName")), CStr(drvRow("Title")), CStr(drvRow("Description")), CInt(drvRow("PortalID")), CStr(drvRow("FilePath")), CInt(drvRow("Release")), CDate(drvRow("LastUpdated")), CStr(drvRow("imgFile")), CStr(drvRow("fgGUID")), CInt(drvRow("SkinsID")))
                        x += 1
                    Next
                    Return objFaceGroups
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetFaceGroups with the same parameters as GetFaceGroupsSR. On
        ''' failure it returns a DataSet holding one empty table named "blank", never Nothing.
        ''' </summary>
        Public Function GetFaceGroupsDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
            Try
                Dim objDataSet As DataSet
                Dim ocn As New SqlConnection(ConnectionString)
                Dim oda As New SqlDataAdapter("lgk_GetFaceGroups", ocn)
                oda.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                oda.SelectCommand.Parameters.Add(parameterPortalID)

                Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                parameterShowAll.Value = Math.Abs(CInt(ShowAll))
                oda.SelectCommand.Parameters.Add(parameterShowAll)

                objDataSet = New DataSet
                ' SqlDataAdapter.Fill opens a closed connection itself and closes it again
                ' afterwards, which is why this method has no Open call.
                oda.Fill(objDataSet)
                ocn.Close()
                Return objDataSet
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The placeholder table keeps callers that index Tables(0), such as
                ' GetFaceGroupsOBJ, working after an error.
                Dim dsError As New DataSet
                dsError.Tables.Add(New DataTable("blank"))
                Return dsError
            End Try
        End Function

        ''' <summary>
        ''' Returns an open reader over lgk_GetSingleFaceGroups for one id, or Nothing on failure.
        ''' The caller must read and close it.
        ''' </summary>
        Public Function GetSingleFaceGroups(ByVal IDFaceGroups As Integer) As SqlDataReader
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_GetSingleFaceGroups", ocn)

                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDFaceGroups As New SqlParameter("@IDFaceGroups", SqlDbType.Int, 4)
                parameterIDFaceGroups.Value = IDFaceGroups
                ocm.Parameters.Add(parameterIDFaceGroups)

                ocn.Open()
                Return ExecuteReaderOrClose(ocm)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

#End Region

#Region "Deletes"

        ''' <summary>
        ''' Runs lgk_DeletePageLink for one id. It returns True whenever no exception occurs,
        ''' including when no row had that id.
        ''' </summary>
        Public Function DeletePageLink(ByVal IDPageLink As Integer) As Boolean
            Dim blnReturn As Boolean = True
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_DeletePageLink", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
                parameterIDPageLink.Value = IDPageLink
                ocm.Parameters.Add(parameterIDPageLink)
                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnReturn = False
            End Try
            Return blnReturn
        End Function

#End Region

#Region "Saves"

        Public Function SaveAllPageLink(ByRef objPageLink() As beldaVan.Transport.PageLink) As Integer
            ' A Nothing array returns -1, which keeps it distinct from 0, meaning no dirty item
            ' was saved successfully.
            If objPageLink Is Nothing Then Return -1
            Dim objPageLinkItem As beldaVan.Transport.PageLink
            Dim intReturn As Integer = 0

            Try
                For Each objPageLinkItem In objPageLink
                    ' Only items flagged IsDirty are sent to the database. This method does not
                    ' clear the flag.
                    If objPageLinkItem.IsDirty Then
                        ' SavePageLink returns the record id on success and 0 on failure, so the
                        ' count rises only for dirty items that were saved successfully.
                        If SavePageLink(objPageLinkItem) > 0 Then intReturn += 1
                    End If
                Next
            Catch ex As Exception
                ' An exception ends the loop, so later items are not saved, and the count reached
                ' so far is returned.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return intReturn
        End Function

        ''' <summary>
        ''' Reads one page link through lgk_GetSinglePageLink into a PageLink object. It returns
        ''' Nothing when no row comes back or any step fails.
        ''' </summary>
        Public Function GetSinglePageLinkOBJ(ByVal IDPageLink As Integer) As beldaVan.Transport.PageLink
            ' This is left unassigned, so it is still Nothing when dr.Read() finds no row.
            Dim objReturn As beldaVan.Transport.PageLink
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_GetSinglePageLink", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
                parameterIDPageLink.Value = IDPageLink
                ocm.Parameters.Add(parameterIDPageLink)

                ocn.Open()
                Dim dr As SqlDataReader = Nothing
                Try
                    ' The nested Try/Finally ensures the reader is closed even when a column cast
                    ' below throws, for example on a DBNull column.
                    dr = ExecuteReaderOrClose(ocm)
                    If Not dr Is Nothing Then
                        If dr.Read() Then
                            objReturn = New beldaVan.Transport.PageLink
                            objReturn.IDPageLink = CType(dr.Item("IDPageLink"), Integer)
                            objReturn.PageChainsID = CType(dr.Item("PageChainsID"), Integer)
                            objReturn.ElementsID = CType(dr.Item("ElementsID"), Integer)
                            objReturn.Sort = CType(dr.Item("Sort"), Integer)
                            objReturn.PageAverage = CType(dr.Item("PageAverage"), Integer)
                            objReturn.Release = CType(dr.Item("Release"), Integer)
                            objReturn.LastUpdated = CType(dr.Item("LastUpdated"), Date)

                        End If
                    End If
                Finally
                    If Not dr Is Nothing Then dr.Close()
                End Try
            Catch ex As Exception
                ' Clears any partly built object so that a failure always returns Nothing.
                objReturn = Nothing
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objReturn

        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetSinglePageLink for one id. On failure it returns a DataSet
        ''' with one empty "blank" table.
        ''' </summary>
        Public Function GetSinglePageLinkDS(ByVal IDPageLink As Integer) As DataSet
            Try
                Dim objDataSet As DataSet
                Dim ocn As New SqlConnection(ConnectionString)
                Dim oda As New SqlDataAdapter("lgk_GetSinglePageLink", ocn)
                oda.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim parameterIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
                parameterIDPageLink.Value = IDPageLink
                oda.SelectCommand.Parameters.Add(parameterIDPageLink)

                objDataSet = New DataSet
                oda.Fill(objDataSet)
                ocn.Close()
                Return objDataSet
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim dsError As New DataSet
                dsError.Tables.Add(New DataTable("blank"))
                Return dsError
            End Try
        End Function

        ''' <summary>
        ''' Inserts or updates one page link and returns its id, or 0 on failure. ByRef lets the new
        ''' id be written back to the caller's object.
        ''' </summary>
        Public Function SavePageLink(ByRef objPageLink As beldaVan.Transport.PageLink) As Integer
            Dim intReturn As Integer = 0
            If objPageLink Is Nothing Then Return intReturn
            Try
                ' Any id of zero or below is treated as a new record. For example, 0 calls
                ' AddPageLink, and if that returns 57, the object's IDPageLink becomes 57 and 57
                ' is returned.
                If objPageLink.IDPageLink <= 0 Then
                    intReturn = AddPageLink(objPageLink.PageChainsID, objPageLink.ElementsID, objPageLink.Sort, objPageLink.PageAverage, objPageLink.Release)
                    ' If AddPageLink fails it returns 0, so the id stays non-positive and the next
                    ' save tries an insert again.
                    objPageLink.IDPageLink = intReturn
                Else
                    ' UpdatePageLink only reports success or failure, so the existing id is
                    ' returned on success and 0 otherwise.
                    If UpdatePageLink(objPageLink.IDPageLink, objPageLink.PageChainsID, objPageLink.ElementsID, objPageLink.Sort, objPageLink.PageAverage, objPageLink.Release) Then
                        intReturn = objPageLink.IDPageLink
                    End If
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intReturn = 0
            End Try
            Return intReturn
        End Function

        ''' <summary>
        ''' Fetches all page links through GetPageLinkDS and turns each row into a PageLink. It
        ''' returns Nothing for no rows or on any error.
        ''' </summary>
        Public Function GetPageLinkOBJ() As beldaVan.Transport.PageLink()
            Try
                Dim drvRow As DataRowView
                Dim ds As DataSet
                ds = GetPageLinkDS()

                Dim dv As DataView
                dv = New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    Dim objPageLink(dv.Count - 1) As beldaVan.Transport.PageLink
                    Dim x As Integer = 0
                    For Each drvRow In dv
                        ' The same DBNull rule as GetFaceGroupsOBJ applies: one null column in any
                        ' row drops the whole result to Nothing.
                        objPageLink(x) = New beldaVan.Transport.PageLink(CInt(drvRow("IDPageLink")), CInt(drvRow("PageChainsID")), CInt(drvRow("ElementsID")), CInt(drvRow("Sort")), CInt(drvRow("PageAverage")), CInt(drvRow("Release")), CDate(drvRow("LastUpdated")))
                        x += 1
                    Next
                    Return objPageLink
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddPageLink(ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer) As Integer
            Dim intReturn As Integer

            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_AddPageLink", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                ' The output parameter is declared first, but stored-procedure parameters are
                ' matched by name, so the order of Add calls does not matter.
                Dim parameterIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
                parameterIDPageLink.Direction = ParameterDirection.Output
                ocm.Parameters.Add(parameterIDPageLink)

                Dim parameterPageChainsID As New SqlParameter("@PageChainsID", SqlDbType.Int, 4)
                parameterPageChainsID.Value = PageChainsID
                ocm.Parameters.Add(parameterPageChainsID)

                Dim parameterElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                parameterElementsID.Value = ElementsID
                ocm.Parameters.Add(parameterElementsID)

                Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                parameterSort.Value = Sort
                ocm.Parameters.Add(parameterSort)

                Dim parameterPageAverage As New SqlParameter("@PageAverage", SqlDbType.Int, 4)
                parameterPageAverage.Value = PageAverage
                ocm.Parameters.Add(parameterPageAverage)

                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                ocm.Parameters.Add(parameterRelease)

                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now is read from the clock of the machine running this code, not the database
                ' server, and includes the time of day.
                parameterLastUpdated.Value = Now
                ocm.Parameters.Add(parameterLastUpdated)

                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
                ' The id can only be read after execution. A null output makes the conversion
                ' throw, which gives 0.
                intReturn = CType(parameterIDPageLink.Value, Integer)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intReturn = 0
            End Try
            Return intReturn
        End Function

        ''' <summary>
        ''' Runs lgk_UpdatePageLink with every field and a fresh LastUpdated. It returns True when
        ''' no exception occurs, whether or not a row matched the id.
        ''' </summary>
        Public Function UpdatePageLink(ByVal IDPageLink As Integer, ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer) As Boolean
            Dim blnReturn As Boolean = True
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_UpdatePageLink", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
                parameterIDPageLink.Value = IDPageLink
                ocm.Parameters.Add(parameterIDPageLink)

                Dim parameterPageChainsID As New SqlParameter("@PageChainsID", SqlDbType.Int, 4)
                parameterPageChainsID.Value = PageChainsID
                ocm.Parameters.Add(parameterPageChainsID)

                Dim parameterElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                parameterElementsID.Value = ElementsID
                ocm.Parameters.Add(parameterElementsID)

                Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                parameterSort.Value = Sort
                ocm.Parameters.Add(parameterSort)

                Dim parameterPageAverage As New SqlParameter("@PageAverage", SqlDbType.Int, 4)
                parameterPageAverage.Value = PageAverage
                ocm.Parameters.Add(parameterPageAverage)

                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                ocm.Parameters.Add(parameterRelease)

                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parameterLastUpdated.Value = Now
                ocm.Parameters.Add(parameterLastUpdated)

                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnReturn = False
            End Try
            Return blnReturn
        End Function

        Public Function FlipPageLinkRelease(ByVal IDPageLink As Integer) As Integer
            Dim intReturn As Integer
            Try
                Dim ocn As New SqlConnection(ConnectionString)
                Dim ocm As New SqlCommand("lgk_FlipPageLinkRelease", ocn)
                ocm.CommandType = CommandType.StoredProcedure

                Dim parameterIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
                parameterIDPageLink.Value = IDPageLink
                ocm.Parameters.Add(parameterIDPageLink)

                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Direction = ParameterDirection.Output
                ocm.Parameters.Add(parameterRelease)

                ocn.Open()
                ExecuteNonQueryAndClose(ocm)
                intReturn = CInt(parameterRelease.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' As with FlipFaceGroupsRelease, 0 is both the failure value and a possible
                ' Release value, so callers cannot tell the two apart from this result alone.
                intReturn = 0
            End Try
            Return intReturn
        End Function

#End Region
#End Region

    End Class

End Namespace
