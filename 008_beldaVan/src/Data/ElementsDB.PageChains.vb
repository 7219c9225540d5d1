' Wraps stored-procedure calls for page links, page chains and user chains, returning open
' readers, filled DataSets, populated PageChains or UserChains objects, or scalar IDs and flags.
' Each method builds its own SqlConnection and SqlCommand from the inherited ConnectionString and
' adds typed parameters. For non-adapter calls it opens the connection and then hands execution to
' the inherited ExecuteNonQueryAndClose or ExecuteReaderOrClose helpers. The object layer sits on
' top: GetPageChainsOBJ builds an array from GetPageChainsDS, and SaveAllPageChains feeds dirty
' items to SavePageChains, which picks AddPageChains or UpdatePageChains by the ID. Caught
' failures go to RaiseError when ThrowErrors is set, or to ExceptionManager.Publish (always, in
' some methods), and a fallback value is returned.
Imports System.Web
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.cssBELDANIA
Imports beldaVan.Transport

Namespace Data
Partial Public Class ElementsDB
    Inherits Base

#Region "Page Link"

    Public Function CopyPageLink(ByVal IDPageLink As Integer) As Integer

        Try
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCMD As New SqlCommand("lgk_CopyPageLink", objCN)
            objCMD.CommandType = CommandType.StoredProcedure


            Dim pIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
            pIDPageLink.Value = IDPageLink
            objCMD.Parameters.Add(pIDPageLink)

            Dim pNewIDPageLink As New SqlParameter("@New_IDPageLink", SqlDbType.Int, 4)
            ' The output value is read only after execution; if the procedure leaves it unset, the
            ' Value is DBNull, CInt throws, and the catch below turns that into a return of 0.
            pNewIDPageLink.Direction = ParameterDirection.Output
            objCMD.Parameters.Add(pNewIDPageLink)


            ' The connection is opened here, before the helper runs the command, because
            ' SqlCommand execution needs an open connection.
            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)
            CopyPageLink = CInt(pNewIDPageLink.Value)
        Catch ex As Exception
            ' ThrowErrors chooses between raising through RaiseError and publishing via the
            ' Exception Management block; the 0 below is returned whenever control comes back to
            ' this method.
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Runs lgk_GetPageLink with no parameters and returns the live reader, or Nothing on failure.
    ''' This method does not close the connection on success, so callers should close the returned
    ''' reader when they are done.
    ''' </summary>
    Public Function GetPageLinkSR() As SqlDataReader

        Try
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCMD As New SqlCommand("lgk_GetPageLink", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            objCN.Open()

            Dim objDR As SqlDataReader
            objDR = ExecuteReaderOrClose(objCMD)
            GetPageLinkSR = objDR
            ' Clearing the local variable only drops this reference; the reader already assigned
            ' as the function result stays open for the caller.
            objDR = Nothing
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
    ''' Returns every row of lgk_GetPageLink as a disconnected DataSet.
    ''' </summary>
    Public Function GetPageLinkDS() As DataSet

        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetPageLink", cn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim dtsPageLink As New DataSet
            ' Fill opens the closed connection itself and closes it again afterwards, which is why
            ' no explicit Open precedes it.
            da.Fill(dtsPageLink)
            cn.Close()
            Return dtsPageLink
        Catch ex As Exception
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure, a DataSet holding one empty table named "blank" is returned instead of
            ' Nothing. Callers that index Tables(0) then get zero rows rather than an exception.
            Dim dsBlankDataSet As New DataSet
            dsBlankDataSet.Tables.Add(New DataTable("blank"))
            Return dsBlankDataSet
        End Try

    End Function
#End Region


#Region "Single Page Link Datareader"
    ''' <summary>
    ''' Returns a reader over the lgk_GetSinglePageLink result for one link ID, or Nothing once the
    ''' failure has been raised or published.
    ''' </summary>
    Public Function GetSinglePageLink(ByVal IDPageLink As Integer) As SqlDataReader
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_GetSinglePageLink", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageLink As New SqlParameter("@IDPageLink", SqlDbType.Int, 4)
            paramIDPageLink.Value = IDPageLink
            cmd.Parameters.Add(paramIDPageLink)

            cn.Open()

            Return ExecuteReaderOrClose(cmd)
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


#Region "Delete Page Chains"
    ''' <summary>
    ''' Deletes a page chain by ID. The result is True whenever the procedure ran without an
    ''' exception. The helper's affected-row count is discarded, so an ID that matches nothing still
    ''' yields True.
    ''' </summary>
    Public Function DeletePageChains(ByVal IDPageChains As Integer) As Boolean
        Dim Success As Boolean = True

        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_DeletePageChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            cmd.Parameters.Add(paramIDPageChains)

            cn.Open()

            ' Execute the command
            ExecuteNonQueryAndClose(cmd)
        Catch ex As Exception
            ' Unlike most methods here, this catch ignores ThrowErrors and always publishes.
            ExceptionManager.Publish(ex)

            Success = False
        End Try

        Return Success
    End Function
#End Region


#Region "Save Page Chains"
    ''' <summary>
    ''' Saves only the items whose IsDirty is set and returns how many saves produced a positive ID;
    ''' -1 signals a Nothing array. Example: five items, two of them dirty and both saved, returns
    ''' 2.
    ''' </summary>
    Public Function SaveAllPageChains(ByRef objPageChains() As PageChains) As Integer

        If objPageChains Is Nothing Then
            Return -1

            ' This method only updates the dirty items, so don't 
            ' worry about saving all items every time.
        Else
            Dim objPageChain As PageChains

            ' Let's just track how many have been updated
            Dim UpdateCount As Integer = 0
            Try
                ' An exception anywhere in the loop ends it, including one from a Nothing element
                ' failing on IsDirty. Later items are skipped and the count reached so far is
                ' returned.
                For Each objPageChain In objPageChains
                    If objPageChain.IsDirty Then
                        ' SavePageChains reports failure as 0, so a failed save is left out of the
                        ' count without stopping the loop.
                        If SavePageChains(objPageChain) > 0 Then
                            UpdateCount = UpdateCount + 1
                        End If
                    End If
                Next

            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            Return UpdateCount
        End If

    End Function

    ''' <summary>
    ''' Loads one page chain into a PageChains object. Returns Nothing when no row comes back or
    ''' when an error occurs.
    ''' </summary>
    Public Function GetSinglePageChainsOBJ(ByVal IDPageChains As Integer) As PageChains
        Try

            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_GetSinglePageChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            cmd.Parameters.Add(paramIDPageChains)

            cn.Open()

            ' The reader may come back as Nothing, which is why it is checked both before Read and
            ' before Close.
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmd)
            Try
                If Not dr Is Nothing Then
                    ' Only the first row is read. If Read is False, the function result keeps its
                    ' default of Nothing.
                    If dr.Read Then
                        ' Each column is cast directly, so a NULL value makes its cast throw. The
                        ' Finally still closes the reader, and the outer catch then returns
                        ' Nothing.
                        GetSinglePageChainsOBJ = New PageChains()
                        GetSinglePageChainsOBJ.IDPageChains = CInt(dr.Item("IDPageChains"))
                        GetSinglePageChainsOBJ.CreatedByUsersID = CInt(dr.Item("CreatedByUsersID"))
                        GetSinglePageChainsOBJ.CreatedDate = CDate(dr.Item("CreatedDate"))
                        GetSinglePageChainsOBJ.Title = CStr(dr.Item("Title"))
                        GetSinglePageChainsOBJ.AuthorizedRoles = CStr(dr.Item("AuthorizedRoles"))
                        GetSinglePageChainsOBJ.IsAuto = CInt(dr.Item("IsAuto"))
                        GetSinglePageChainsOBJ.Release = CInt(dr.Item("Release"))
                        GetSinglePageChainsOBJ.LastUpdated = CDate(dr.Item("LastUpdated"))
                        GetSinglePageChainsOBJ.PortalID = CInt(dr.Item("PortalID"))
                    End If
                End If

            Finally
                ' The Finally closes the reader both after a complete mapping and when a cast
                ' throws partway through.
                If Not dr Is Nothing Then
                    dr.Close()
                End If
            End Try
        Catch ex As Exception
            GetSinglePageChainsOBJ = Nothing
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs the same procedure as GetSinglePageChainsOBJ but returns a DataSet, with the
    ''' one-empty-table fallback on failure.
    ''' </summary>
    Public Function GetSinglePageChainsDS(ByVal IDPageChains As Integer) As DataSet

        Try
            ' Set up the ADO.NET objects
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSinglePageChains", cn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            ' Add the parameter
            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            da.SelectCommand.Parameters.Add(paramIDPageChains)

            ' Get a data adapter to map the response table to the DataSet
            Dim dsPageChains As New DataSet
            da.Fill(dsPageChains)
            cn.Close()
            Return dsPageChains
        Catch ex As Exception
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim dsBlankDataSet As New DataSet
            dsBlankDataSet.Tables.Add(New DataTable("blank"))
            Return dsBlankDataSet
        End Try
    End Function

    ''' <summary>
    ''' Chooses insert or update by ID: an IDPageChains of zero or less means a new record. Returns
    ''' the record's ID on success and 0 otherwise. Example: an object with ID 0 is inserted, the
    ''' new ID (say 17) is written back onto it and returned; an object with ID 17 is updated and 17
    ''' is returned.
    ''' </summary>
    Public Function SavePageChains(ByRef objPageChains As PageChains) As Integer
        Dim IDPageChains As Integer = 0

        If objPageChains Is Nothing Then
            ' A Nothing argument returns 0, the same value as a failed save.
            Return IDPageChains
        Else
            Try
                If objPageChains.IDPageChains <= 0 Then
                    ' Insert
                    IDPageChains = AddPageChains(objPageChains.CreatedByUsersID, objPageChains.CreatedDate, objPageChains.Title, objPageChains.AuthorizedRoles, objPageChains.IsAuto, objPageChains.Release, objPageChains.PortalID)
                    ' Because the new ID is written back, a second SavePageChains call on the same
                    ' object updates instead of inserting again. If the insert returned 0, the
                    ' object keeps ID 0 and will be inserted again next time.
                    objPageChains.IDPageChains = IDPageChains
                Else
                    ' Update
                    If UpdatePageChains(objPageChains.IDPageChains, objPageChains.CreatedByUsersID, objPageChains.CreatedDate, objPageChains.Title, objPageChains.AuthorizedRoles, objPageChains.IsAuto, objPageChains.Release, objPageChains.PortalID) Then
                        IDPageChains = objPageChains.IDPageChains
                    End If
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Any exception reaching here makes the method return 0, whatever was assigned
                ' before.
                IDPageChains = 0
            End Try
            Return IDPageChains
        End If
    End Function
#Region "Add and Update"

    ''' <summary>
    ''' Turns the rows from GetPageChainsDS into a PageChains array, one element per row. Zero rows
    ''' return Nothing, not an empty array. Because GetPageChainsDS returns a one-empty-table
    ''' DataSet on failure, a failed query also ends as Nothing here.
    ''' </summary>
    Public Function GetPageChainsOBJ(Optional ByVal PortalID As Integer = -1) As PageChains()
        Try

            Dim dsPageChains As DataSet = GetPageChainsDS(PortalID)
            ' The DataView has no filter or sort, so the elements follow the table's row order.
            Dim dvPageChains As New DataView(dsPageChains.Tables(0))
            If dvPageChains.Count > 0 Then
                ' A VB array declaration gives the last index, hence Count - 1: three rows give
                ' indices 0 to 2.
                Dim objPageChains(dvPageChains.Count - 1) As PageChains
                Dim objRow As DataRowView
                Dim iElem As Integer = 0
                For Each objRow In dvPageChains
                    ' Uses the nine-argument PageChains constructor with the same fields as
                    ' GetSinglePageChainsOBJ. A NULL in any column throws, and the whole call
                    ' returns Nothing.
                    objPageChains(iElem) = New PageChains(CInt(objRow.Item("IDPageChains")), CInt(objRow.Item("CreatedByUsersID")), CDate(objRow.Item("CreatedDate")), CStr(objRow.Item("Title")), CStr(objRow.Item("AuthorizedRoles")), CInt(objRow.Item("IsAuto")), CInt(objRow.Item("Release")), CDate(objRow.Item("LastUpdated")), CInt(objRow.Item("PortalID")))
                    iElem = iElem + 1
                Next
                Return objPageChains
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' This catch only publishes; ThrowErrors is not consulted.
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try


    End Function


    Public Function AddPageChains(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer) As Integer
        Dim IDPageChains As Integer

        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_AddPageChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Direction = ParameterDirection.Output
            cmd.Parameters.Add(paramIDPageChains)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(paramCreatedDate)

            ' Title is declared as VarChar 150 and AuthorizedRoles below as VarChar 500.
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
            paramTitle.Value = Title
            cmd.Parameters.Add(paramTitle)

            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.VarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            cmd.Parameters.Add(paramAuthorizedRoles)

            Dim paramIsAuto As New SqlParameter("@IsAuto", SqlDbType.Int, 4)
            paramIsAuto.Value = IsAuto
            cmd.Parameters.Add(paramIsAuto)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            cmd.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is not a method argument. It is always Date.Today, which carries the
            ' current date with a midnight time.
            paramLastUpdated.Value = Date.Today
            cmd.Parameters.Add(paramLastUpdated)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            cmd.Parameters.Add(paramPortalID)

            cn.Open()

            ' Execute the command
            ExecuteNonQueryAndClose(cmd)
            ' The output is read only after execution; a DBNull value makes CInt throw, and the
            ' method returns 0.
            AddPageChains = CInt(paramIDPageChains.Value)
        Catch ex As Exception
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Overwrites every stored field of one page chain. Success starts True and becomes False only
    ''' on an exception; whether any row matched IDPageChains is not checked.
    ''' </summary>
    Public Function UpdatePageChains(ByVal IDPageChains As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer) As Boolean
        Dim Success As Boolean = True

        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_UpdatePageChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            cmd.Parameters.Add(paramIDPageChains)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(paramCreatedDate)

            Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
            paramTitle.Value = Title
            cmd.Parameters.Add(paramTitle)

            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.VarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            cmd.Parameters.Add(paramAuthorizedRoles)

            Dim paramIsAuto As New SqlParameter("@IsAuto", SqlDbType.Int, 4)
            paramIsAuto.Value = IsAuto
            cmd.Parameters.Add(paramIsAuto)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            cmd.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' As in AddPageChains, the timestamp is today's date rather than a caller-supplied
            ' value.
            paramLastUpdated.Value = Date.Today
            cmd.Parameters.Add(paramLastUpdated)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            cmd.Parameters.Add(paramPortalID)

            cn.Open()

            ' Execute the command
            ExecuteNonQueryAndClose(cmd)
        Catch ex As Exception
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Success = False
        End Try

        Return Success
    End Function

#End Region


#Region "Flip Flop"
    ''' <summary>
    ''' Calls lgk_FlipPageChainsRelease for one chain and returns the Release value the procedure
    ''' reports through its output parameter. On failure the exception is only published and 0 is
    ''' returned, so a 0 result can come either from the procedure or from an error.
    ''' </summary>
    Public Function FlipPageChainsRelease(ByVal IDPageChains As Integer) As Integer
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_FlipPageChainsRelease", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            cmd.Parameters.Add(paramIDPageChains)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            cmd.Parameters.Add(paramRelease)


            cn.Open()

            ' Execute the command
            ExecuteNonQueryAndClose(cmd)
            FlipPageChainsRelease = CInt(paramRelease.Value)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function
#End Region
#End Region

#Region "Copy PageChains"

    Public Function CopyPageChains(ByVal IDPageChains As Integer) As Integer
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_CopyPageChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            cmd.Parameters.Add(paramIDPageChains)

            Dim pNewIDPageChains As New SqlParameter("@New_IDPageChains", SqlDbType.Int, 4)
            pNewIDPageChains.Direction = ParameterDirection.Output
            cmd.Parameters.Add(pNewIDPageChains)

            cn.Open()

            ' Execute the command
            ExecuteNonQueryAndClose(cmd)
            CopyPageChains = CInt(pNewIDPageChains.Value)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function
#End Region

#Region "Page Chains Retrieval"
    Public Function GetPageChainsSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader

        Try
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCMD As New SqlCommand("lgk_GetPageChains", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            objCMD.Parameters.Add(pPortalID)

            objCN.Open()

            Return ExecuteReaderOrClose(objCMD)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the same query as a DataSet. GetPageChainsOBJ reads from this method, and the
    ''' blank-table fallback is what keeps its Tables(0) access working after a failure.
    ''' </summary>
    Public Function GetPageChainsDS(Optional ByVal PortalID As Integer = -1) As DataSet

        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetPageChains", cn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure


            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            da.SelectCommand.Parameters.Add(paramPortalID)

            Dim dtsPageChains As New DataSet
            da.Fill(dtsPageChains)
            cn.Close()
            Return dtsPageChains
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Dim dsBlankDataSet As New DataSet
            dsBlankDataSet.Tables.Add(New DataTable("blank"))
            Return dsBlankDataSet
        End Try

    End Function
#End Region


#Region "Single Page Chains Datareader"
    ''' <summary>
    ''' Reader form of lgk_GetSinglePageChains. Unlike the DataSet and object forms, errors here
    ''' ignore ThrowErrors and are only published.
    ''' </summary>
    Public Function GetSinglePageChains(ByVal IDPageChains As Integer) As SqlDataReader
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_GetSinglePageChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDPageChains As New SqlParameter("@IDPageChains", SqlDbType.Int, 4)
            paramIDPageChains.Value = IDPageChains
            cmd.Parameters.Add(paramIDPageChains)

            cn.Open()

            Return ExecuteReaderOrClose(cmd)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function
#End Region


#Region "Delete User Chains"
    ''' <summary>
    ''' Deletes a user chain by ID. Returns True unless an exception occurs; the affected-row count
    ''' is not examined.
    ''' </summary>
    Public Function DeleteUserChains(ByVal IDUserChains As Integer) As Boolean
        Dim Success As Boolean = True

        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_DeleteUserChains", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramIDUserChains.Value = IDUserChains
            cmd.Parameters.Add(paramIDUserChains)

            cn.Open()

            ' Execute the command
            ExecuteNonQueryAndClose(cmd)
        Catch ex As Exception
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            Success = False
        End Try

        Return Success
    End Function
#End Region


#Region "Save User Chains"
    ''' <summary>
    ''' Follows the same pattern as SaveAllPageChains for UserChains: -1 for a Nothing array,
    ''' otherwise the number of dirty items whose SaveUserChains call returned a positive value.
    ''' Unlike the page-chain version, this catch honours ThrowErrors.
    ''' </summary>
    Public Function SaveAllUserChains(ByRef objUserChains() As UserChains) As Integer

        If objUserChains Is Nothing Then
            Return -1

            ' This method only updates the dirty items, so don't 
            ' worry about saving all items every time.
        Else
            Dim objUserChain As UserChains

            ' Let's just track how many have been updated
            Dim UpdateCount As Integer = 0
            Try
                ' An exception ends the loop early, and the partial count is returned.
                For Each objUserChain In objUserChains
                    If objUserChain.IsDirty Then
                        If SaveUserChains(objUserChain) > 0 Then
                            UpdateCount = UpdateCount + 1
                        End If
                    End If
                Next

            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return UpdateCount
        End If

    End Function

    ''' <summary>
    ''' Loads one user chain from lgk_GetSingleUserChains. Returns Nothing when no row is found or a
    ''' cast fails, and the reader is closed in either case.
    ''' </summary>
    Public Function GetSingleUserChainsOBJ(ByVal IDUserChains As Integer) As UserChains
        Try

            Dim cn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("lgk_GetSingleUserChains", cn)
            cmd.CommandType = CommandType.StoredProcedure


            Dim paramIDUserChains As New SqlParameter("@IDUserChains", SqlDbType.Int, 4)
            paramIDUserChains.Value = IDUserChains
            cmd.Parameters.Add(paramIDUserChains)


            cn.Open()

            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmd)
            Try
                If Not dr Is Nothing Then
                    ' Only the first row is mapped; with no row, the function result stays
                    ' Nothing.
                    If dr.Read Then
                        GetSingleUserChainsOBJ = New UserChains()
                        GetSingleUserChainsOBJ.IDUserChains = CInt(dr.Item("IDUserChains"))
                        GetSingleUserChainsOBJ.PageChainsID = CInt(dr.Item("PageChainsID"))
                        GetSingleUserChainsOBJ.UsersID = CInt(dr.Item("UsersID"))
                        ' TotalTime and Release are cast to Integer, so a NULL in either column
                        ' throws and the outer catch returns Nothing.
                        GetSingleUserChainsOBJ.TotalTime = CInt(dr.Item("TotalTime"))
                        GetSingleUserChainsOBJ.Release = CInt(dr.Item("Release"))
                        GetSingleUserChainsOBJ.LastUpdated = CDate(dr.Item("LastUpdated"))
                    End If
                End If

            Finally
                If Not dr Is Nothing Then

                    dr.Close()
                End If
            End Try
        Catch ex As Exception
            GetSingleUserChainsOBJ = Nothing
            If Me.ThrowErrors Then
                Me.RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

    End Function

#End Region


End Class
End Namespace
