' Reads and writes tab links, and a few tab item operations, through SQL Server stored procedures,
' with each method opening its own SqlConnection from mConnection. A single link comes back as a
' Transport.TabLink, a DataSet or a SqlDataReader, and the links of a tab list come back as a
' DataSet, a reader or a TabLink array; GetTabLinkOBJ builds its array from GetTabLinkDS. Saving
' runs from SaveAllTabLink to SaveTabLink, which calls AddTabLink when IDTabLink is zero or less
' and UpdateTabLink otherwise. Most methods catch errors, pass them to RaiseError when ThrowErrors
' is set or publish them through ExceptionManager otherwise, and then return a fallback such as 0,
' False or Nothing. UpdateTabLinkOrder, UpdateTabItemOrder and the GetTabLinkDetails and
' GetTabLink SR/DS queries have no handler and let exceptions reach the caller.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Security.Cryptography
Imports ActiveUp.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports ActiveUp.WebControls

Imports BrivaVan.Base

Namespace Data

    Partial Public Class TabsDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Saves each link in the array through SaveTabLink and returns how many saves gave a
        ''' positive ID. A Nothing array returns -1 and an empty array returns 0, so callers can
        ''' tell the two apart. Example: with three links where the second save fails, the result is
        ''' 2. A Nothing element reaches SaveTabLink, which returns 0, so it is not counted. New
        ''' links get their IDTabLink filled in on the array's own objects by SaveTabLink.
        ''' </summary>
        Public Function SaveAllTabLink(ByRef objTabLink() As Transport.TabLink) As Integer
            'this function recieves an of arra of tablink objects and then calls the EXISTING single-save sub - in order to save all of them
            If objTabLink Is Nothing Then
                Return -1
            End If
            Dim tl As Transport.TabLink
            Dim count As Integer = 0
            Try
                For Each tl In objTabLink
                    If Me.SaveTabLink(tl) > 0 Then count += 1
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
        ''' Loads one link by its ID into a Transport.TabLink. Returns Nothing when no row matches
        ''' or on any error. Only the first row of the result is read, even if the procedure returns
        ''' more.
        ''' </summary>
        Public Function GetSingleTabLinkOBJ(ByVal IDTabLink As Integer) As Transport.TabLink

            Dim data As Transport.TabLink = Nothing

            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetSingleTabLink", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Value = IDTabLink
                myCommand.Parameters.Add(paramIDTabLink)

                objConnection.Open()

                ' CloseConnection ties the connection to the reader, so closing the reader in the
                ' Finally below also closes the connection.
                Dim result As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try

                ' Read first row
                If Not result Is Nothing AndAlso result.Read Then

                    ' Get basic details
                    data = New Transport.TabLink

                    ' Each CInt, CStr and CDate throws on a NULL column. The catch then resets
                    ' data, so when errors are only published Nothing is returned instead of a
                    ' partly filled link.
                    data.IDTabLink = CInt(result("IDTabLink"))
                    data.TabID = CInt(result("TabID"))
                    data.TabListID = CInt(result("TabListID"))
                    data.AltTitle = CStr(result("AltTitle"))
                    data.Sort = CInt(result("Sort"))
                    data.Release = CInt(result("Release"))
                    data.LastUpdated = CDate(result("LastUpdated"))
                    data.DividerHeight = CInt(result("DividerHeight"))
                    data.DividerColor = CStr(result("DividerColor"))
                    data.preHTML = CStr(result("preHTML"))
                    data.postHTML = CStr(result("postHTML"))
                    data.TabCssOff = CStr(result("TabCssOff"))
                    data.TabCssOn = CStr(result("TabCssOn"))
                    data.DefaultItemCssOff = CStr(result("DefaultItemCssOff"))
                    data.DefaultItemCssOn = CStr(result("DefaultItemCssOn"))

                End If

                Finally
                    ' Runs even when a conversion throws, so the reader and its connection are
                    ' released before the outer Catch handles the error.
                    If Not result Is Nothing Then
                        result.Close()
                    End If
                End Try

            Catch ex As Exception
                data = Nothing
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            ' Return the data
            Return data

        End Function

        ''' <summary>
        ''' Runs the same single-link query as GetSingleTabLinkOBJ but returns the raw rows in a
        ''' DataSet. Fill opens the connection itself when it starts closed and closes it again
        ''' afterwards, so no explicit Open is needed.
        ''' </summary>
        Public Function GetSingleTabLinkDS(ByVal IDTabLink As Integer) As DataSet
            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim objDataAdapter As New SqlDataAdapter("lgk_GetSingleTabLink", objConnection)

                objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Value = IDTabLink
                objDataAdapter.SelectCommand.Parameters.Add(paramIDTabLink)

                Dim objDataSet As New DataSet
                objDataAdapter.Fill(objDataSet)

                objConnection.Close()

                Return objDataSet

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On error, a DataSet with one empty table named "blank" is returned, so a caller
                ' that reads Tables(0) finds a table with no rows instead of no table.
                Dim objDataSet As New DataSet
                objDataSet.Tables.Add(New DataTable("blank"))
                Return objDataSet
            End Try
        End Function

        ''' <summary>
        ''' Inserts or updates one link and returns its ID, or 0 when the link is Nothing or the
        ''' save fails. Example: a link with IDTabLink 0 goes to AddTabLink; if that returns 57, the
        ''' object's IDTabLink becomes 57 and 57 is returned. A link with IDTabLink 12 goes to
        ''' UpdateTabLink, and 12 is returned if that reports True.
        ''' </summary>
        Public Function SaveTabLink(ByRef objTabLink As Transport.TabLink) As Integer
            Dim TabLinkID As Integer = 0
            If objTabLink Is Nothing Then
                Return TabLinkID
            End If

            Try
                With objTabLink
                    If .IDTabLink <= 0 Then
                        ' This is new specs ...
                        TabLinkID = Me.AddTabLink(.TabID, .TabListID, .AltTitle, .Sort, .Release, .DividerHeight, .DividerColor, .preHTML, .postHTML, .TabCssOff, .TabCssOn, .DefaultItemCssOff, .DefaultItemCssOn)
                        ' Writes the new ID back into the caller's object, so saving the same
                        ' object again becomes an update instead of a second insert. If AddTabLink
                        ' failed, IDTabLink is set to 0 and the object still counts as new.
                        .IDTabLink = TabLinkID
                    Else
                        ' This is a update ...
                        If Me.UpdateTabLink(.IDTabLink, .TabID, .TabListID, .AltTitle, .Sort, .Release, .DividerHeight, .DividerColor, .preHTML, .postHTML, .TabCssOff, .TabCssOn, .DefaultItemCssOff, .DefaultItemCssOn) = True Then
                            ' The existing ID is returned only when UpdateTabLink reports success;
                            ' otherwise TabLinkID stays 0.
                            TabLinkID = .IDTabLink
                        End If
                    End If
                End With
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception reports 0, the same value used for a Nothing link.
                TabLinkID = 0
            End Try

            Return TabLinkID

        End Function

        'retrieving all tablinks objects via array
        Public Function GetTabLinkOBJ(ByVal TabListID As Integer, Optional ByVal ShowAll As Boolean = False) As Transport.TabLink()

            ' Returns one TabLink per row of GetTabLinkDS, in row order, or Nothing when there are
            ' no rows or on error, so an empty array is never returned. ShowAll is passed through
            ' unchanged.
            Try
                'retrieve table listing from database into a data view
                Dim ds As DataSet = Me.GetTabLinkDS(TabListID, ShowAll)
                ' No sort or filter is set on the view, so it keeps the row order of the first
                ' table.
                Dim dv As DataView = New DataView(ds.Tables(0))

                If dv.Count > 0 Then
                    ' The array is sized to the row count up front, and count is the next free
                    ' index, so three rows fill results(0) to results(2).
                    Dim results(dv.Count - 1) As Transport.TabLink
                    Dim count As Integer = 0
                    Dim DRV As DataRowView
                    For Each DRV In dv
                        ' Columns are passed to the TabLink constructor by position, in the same
                        ' order as the fields set in GetSingleTabLinkOBJ, so a change to the
                        ' constructor's parameter order must be matched here. A NULL in any column
                        ' makes its CInt, CStr or CDate throw, and the whole call then yields
                        ' Nothing.
                        results(count) = New Transport.TabLink(CInt(DRV("IDTabLink")), CInt(DRV("TabID")), CInt(DRV("TabListID")), CStr(DRV("AltTitle")), CInt(DRV("Sort")), CInt(DRV("Release")), CDate(DRV("LastUpdated")), CInt(DRV("DividerHeight")), CStr(DRV("DividerColor")), CStr(DRV("preHTML")), CStr(DRV("postHTML")), CStr(DRV("TabCssOff")), CStr(DRV("TabCssOn")), CStr(DRV("DefaultItemCssOff")), CStr(DRV("DefaultItemCssOn")))
                        count += 1
                    Next

                    Return results
                Else
                    Return Nothing

                End If

            Catch ex As Exception
                ' GetTabLinkDS has no handler of its own, so its query errors are caught here as
                ' well.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try


        End Function


        Function AddTabLink(ByVal TabID As Integer, ByVal TabListID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal DividerHeight As Integer, ByVal DividerColor As String, ByVal preHTML As String, ByVal postHTML As String, ByVal TabCssOff As String, ByVal TabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String) As Integer


            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddTabLink", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                ' This parameter is output-only, so no value is sent; it is read back after the
                ' command has run.
                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramIDTabLink)

                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.Parameters.Add(paramTabID)

                Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                paramTabListID.Value = TabListID
                myCommand.Parameters.Add(paramTabListID)

                ' The sizes of the NVarChar parameters set the most characters sent: 150 for
                ' AltTitle, 6 for DividerColor, 4000 for each HTML field and 50 for each of the
                ' four Css fields. Longer strings are cut to these lengths.
                Dim paramAltTitle As New SqlParameter("@AltTitle", SqlDbType.NVarChar, 150)
                paramAltTitle.Value = AltTitle
                myCommand.Parameters.Add(paramAltTitle)

                Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                paramSort.Value = Sort
                myCommand.Parameters.Add(paramSort)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)

                ' Add LastUpdated - Updated
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now reads the application machine's local clock, not the database server's, so
                ' the stamp follows that machine's time zone.
                paramLastUpdated.Value = Now
                myCommand.Parameters.Add(paramLastUpdated)

                Dim paramDividerHeight As New SqlParameter("@DividerHeight", SqlDbType.Int, 4)
                paramDividerHeight.Value = DividerHeight
                myCommand.Parameters.Add(paramDividerHeight)

                Dim paramDividerColor As New SqlParameter("@DividerColor", SqlDbType.NVarChar, 6)
                paramDividerColor.Value = DividerColor
                myCommand.Parameters.Add(paramDividerColor)

                Dim parampreHTML As New SqlParameter("@preHTML", SqlDbType.NVarChar, 4000)
                parampreHTML.Value = preHTML
                myCommand.Parameters.Add(parampreHTML)

                Dim parampostHTML As New SqlParameter("@postHTML", SqlDbType.NVarChar, 4000)
                parampostHTML.Value = postHTML
                myCommand.Parameters.Add(parampostHTML)

                Dim paramTabCssOff As New SqlParameter("@TabCssOff", SqlDbType.NVarChar, 50)
                paramTabCssOff.Value = TabCssOff
                myCommand.Parameters.Add(paramTabCssOff)

                Dim paramTabCssOn As New SqlParameter("@TabCssOn", SqlDbType.NVarChar, 50)
                paramTabCssOn.Value = TabCssOn
                myCommand.Parameters.Add(paramTabCssOn)

                Dim paramDefaultItemCssOff As New SqlParameter("@DefaultItemCssOff", SqlDbType.NVarChar, 50)
                paramDefaultItemCssOff.Value = DefaultItemCssOff
                myCommand.Parameters.Add(paramDefaultItemCssOff)

                Dim paramDefaultItemCssOn As New SqlParameter("@DefaultItemCssOn", SqlDbType.NVarChar, 50)
                paramDefaultItemCssOn.Value = DefaultItemCssOn
                myCommand.Parameters.Add(paramDefaultItemCssOn)

                objConnection.Open()

                ExecuteNonQueryAndClose(myCommand)

                ' The output value exists only after the command has executed. If the procedure
                ' leaves it NULL, CInt throws and the handler makes the method return 0.
                Return CInt(paramIDTabLink.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' SaveTabLink treats 0 as not saved, and SaveAllTabLink then does not count the
                ' link.
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Rewrites every field of the link given by IDTabLink through lgk_UpdateTabLink and
        ''' refreshes LastUpdated to Now. Returns True whenever the command runs without an
        ''' exception; whether any row matched the ID is not checked.
        ''' </summary>
        Function UpdateTabLink(ByVal IDTabLink As Integer, ByVal TabID As Integer, ByVal TabListID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal DividerHeight As Integer, ByVal DividerColor As String, ByVal preHTML As String, ByVal postHTML As String, ByVal TabCssOff As String, ByVal TabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String) As Boolean

            Dim retVal As Boolean = True

            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_UpdateTabLink", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                ' Unlike in AddTabLink, @IDTabLink is an input here and selects the row to change.
                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Value = IDTabLink
                myCommand.Parameters.Add(paramIDTabLink)

                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.Parameters.Add(paramTabID)

                Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                paramTabListID.Value = TabListID
                myCommand.Parameters.Add(paramTabListID)

                Dim paramAltTitle As New SqlParameter("@AltTitle", SqlDbType.NVarChar, 150)
                paramAltTitle.Value = AltTitle
                myCommand.Parameters.Add(paramAltTitle)

                Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                paramSort.Value = Sort
                myCommand.Parameters.Add(paramSort)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)

                ' Add LastUpdated - Updated
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now
                myCommand.Parameters.Add(paramLastUpdated)

                Dim paramDividerHeight As New SqlParameter("@DividerHeight", SqlDbType.Int, 4)
                paramDividerHeight.Value = DividerHeight
                myCommand.Parameters.Add(paramDividerHeight)

                Dim paramDividerColor As New SqlParameter("@DividerColor", SqlDbType.NVarChar, 6)
                paramDividerColor.Value = DividerColor
                myCommand.Parameters.Add(paramDividerColor)

                Dim parampreHTML As New SqlParameter("@preHTML", SqlDbType.NVarChar, 4000)
                parampreHTML.Value = preHTML
                myCommand.Parameters.Add(parampreHTML)

                Dim parampostHTML As New SqlParameter("@postHTML", SqlDbType.NVarChar, 4000)
                parampostHTML.Value = postHTML
                myCommand.Parameters.Add(parampostHTML)

                Dim paramTabCssOff As New SqlParameter("@TabCssOff", SqlDbType.NVarChar, 50)
                paramTabCssOff.Value = TabCssOff
                myCommand.Parameters.Add(paramTabCssOff)

                Dim paramTabCssOn As New SqlParameter("@TabCssOn", SqlDbType.NVarChar, 50)
                paramTabCssOn.Value = TabCssOn
                myCommand.Parameters.Add(paramTabCssOn)

                Dim paramDefaultItemCssOff As New SqlParameter("@DefaultItemCssOff", SqlDbType.NVarChar, 50)
                paramDefaultItemCssOff.Value = DefaultItemCssOff
                myCommand.Parameters.Add(paramDefaultItemCssOff)

                Dim paramDefaultItemCssOn As New SqlParameter("@DefaultItemCssOn", SqlDbType.NVarChar, 50)
                paramDefaultItemCssOn.Value = DefaultItemCssOn
                myCommand.Parameters.Add(paramDefaultItemCssOn)

                objConnection.Open()

                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' SaveTabLink turns this False into a returned ID of 0.
                retVal = False
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Runs lgk_FlipTabLinkRelease for one link and returns the Release value that the
        ''' procedure hands back through its output parameter, or 0 on error. What the flip changes
        ''' is decided inside the procedure, since only the ID is sent.
        ''' </summary>
        Function FlipTabLinkRelease(ByVal IDTabLink As Integer) As Integer

            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_FlipTabLinkRelease", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Value = IDTabLink
                myCommand.Parameters.Add(paramIDTabLink)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramRelease)

                objConnection.Open()

                ExecuteNonQueryAndClose(myCommand)

                Return CInt(paramRelease.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        Function CopyTabLink(ByVal IDTabLink As Integer) As Integer

            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_CopyTabLink", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Value = IDTabLink
                myCommand.Parameters.Add(paramIDTabLink)

                Dim paramNewTabItemID As New SqlParameter("@New_IDTabLink", SqlDbType.Int, 4)
                paramNewTabItemID.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramNewTabItemID)

                objConnection.Open()

                ExecuteNonQueryAndClose(myCommand)

                Return CInt(paramNewTabItemID.Value)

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
        ''' Sets the Sort value of one link. There is no handler, so connection and procedure errors
        ''' reach the caller.
        ''' </summary>
        Sub UpdateTabLinkOrder(ByVal IDTabLink As Integer, ByVal Sort As Integer)
            Dim objConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdateTabLinkOrder", objConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
            paramIDTabLink.Value = IDTabLink
            myCommand.Parameters.Add(paramIDTabLink)

            Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            paramSort.Value = Sort
            myCommand.Parameters.Add(paramSort)

            objConnection.Open()

            ExecuteNonQueryAndClose(myCommand)
        End Sub

        ''' <summary>
        ''' Runs lgk_GetTabLinkDetails for a tab list and returns an open reader, which the caller
        ''' has to close when done. Errors are not caught here.
        ''' </summary>
        Function GetTabLinkDetailsSR(ByVal TabListID As Integer) As SqlDataReader
            Dim objConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetTabLinkDetails", objConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim Param1 As New SqlParameter("@TabListID", SqlDbType.Int, 4)
            Param1.Value = TabListID
            myCommand.Parameters.Add(Param1)

            objConnection.Open()

            Return ExecuteReaderOrClose(myCommand)
        End Function

        ''' <summary>
        ''' Runs the same query as GetTabLinkDetailsSR but buffers the rows into a DataSet. Errors
        ''' reach the caller.
        ''' </summary>
        Function GetTabLinkDetailsDS(ByVal TabListID As Integer) As DataSet
            Dim objConnection As New SqlConnection(mConnection)
            Dim objDataAdapter As New SqlDataAdapter("lgk_GetTabLinkDetails", objConnection)

            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim Param1 As New SqlParameter("@TabListID", SqlDbType.Int, 4)
            Param1.Value = TabListID
            objDataAdapter.SelectCommand.Parameters.Add(Param1)

            Dim objDataSet As New DataSet
            objDataAdapter.Fill(objDataSet)

            objConnection.Close()

            Return objDataSet
        End Function

        ''' <summary>
        ''' Returns the links of a tab list as an open reader, which the caller has to close.
        ''' ShowAll is sent as the integer flag described below.
        ''' </summary>
        Function GetTabLinkSR(ByVal TabListID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            Dim objConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetTabLink", objConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
            paramTabListID.Value = TabListID
            myCommand.Parameters.Add(paramTabListID)

            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            ' In VB, CInt(True) is -1, so Math.Abs turns ShowAll into 1 for True and 0 for False;
            ' those are the values sent as @ShowAll.
            paramShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.Parameters.Add(paramShowAll)

            objConnection.Open()

            Return ExecuteReaderOrClose(myCommand)
        End Function

        ''' <summary>
        ''' DataSet form of GetTabLinkSR, with the same ShowAll conversion. GetTabLinkOBJ reads its
        ''' first table. Errors are not caught here, but GetTabLinkOBJ catches them when it is the
        ''' caller.
        ''' </summary>
        Function GetTabLinkDS(ByVal TabListID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            Dim objConnection As New SqlConnection(mConnection)
            Dim objDataAdapter As New SqlDataAdapter("lgk_GetTabLink", objConnection)

            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
            paramTabListID.Value = TabListID
            objDataAdapter.SelectCommand.Parameters.Add(paramTabListID)

            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            paramShowAll.Value = Math.Abs(CInt(ShowAll))
            objDataAdapter.SelectCommand.Parameters.Add(paramShowAll)

            Dim objDataSet As New DataSet
            objDataAdapter.Fill(objDataSet)

            objConnection.Close()

            Return objDataSet
        End Function

        ''' <summary>
        ''' Reader form of the single-link query used by GetSingleTabLinkOBJ and GetSingleTabLinkDS.
        ''' Returns Nothing on error; otherwise the caller has to close the reader.
        ''' </summary>
        Public Function GetSingleTabLink(ByVal IDTabLink As Integer) As SqlDataReader

            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetSingleTabLink", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
                paramIDTabLink.Value = IDTabLink
                myCommand.Parameters.Add(paramIDTabLink)


                objConnection.Open()

                Return ExecuteReaderOrClose(myCommand)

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
        ''' Sets the Sort value of one tab item, keyed by IDTabItem rather than by a link ID. Errors
        ''' are not caught and reach the caller.
        ''' </summary>
        Sub UpdateTabItemOrder(ByVal IDTabItem As Integer, ByVal Sort As Integer)
            Dim objConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdateTabItemOrder", objConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTabItem As New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
            paramIDTabItem.Value = IDTabItem
            myCommand.Parameters.Add(paramIDTabItem)

            Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            paramSort.Value = Sort
            myCommand.Parameters.Add(paramSort)

            objConnection.Open()

            ExecuteNonQueryAndClose(myCommand)
        End Sub

        ''' <summary>
        ''' Deletes one tab item through lgk_DeleteTabItem. Returns True unless an exception
        ''' occurred; whether a row was actually removed is not checked.
        ''' </summary>
        Function DeleteTabItem(ByVal IDTabItem As Integer) As Boolean

            Dim retVal As Boolean = True

            Try
                Dim objConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_DeleteTabItem", objConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTabItem As New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                paramIDTabItem.Value = IDTabItem
                myCommand.Parameters.Add(paramIDTabItem)

                objConnection.Open()

                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                retVal = False
            End Try

            Return retVal

        End Function

        ''' <summary>
        ''' Follows the same pattern as SaveAllTabLink for tab items: it returns -1 for a Nothing
        ''' array and otherwise counts the items for which SaveTabItem returns a value above 0. An
        ''' exception stops the loop, and the count reached so far is returned.
        ''' </summary>
        Function SaveAllTabItem(ByRef objTabItem() As Transport.TabItem) As Integer
            'this function recieves an of arra of tabItem objects and then calls the EXISTING single-save sub - in order to save all of them
            If objTabItem Is Nothing Then
                Return -1
            End If
            Dim tabitem As Transport.TabItem
            Dim count As Integer = 0
            Try
                For Each tabitem In objTabItem
                    If Me.SaveTabItem(tabitem) > 0 Then count += 1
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

    End Class

End Namespace
