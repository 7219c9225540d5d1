' Provides database access for two kinds of configuration records, task links and config pages,
' and each method wraps one SQL Server stored procedure through ADO.NET. Each call creates its own
' connection from ConnectionString and binds typed parameters. It then either runs the command and
' closes through ExecuteNonQueryAndClose, hands back an open reader, or fills a DataSet; new IDs,
' flags and uniqueness results come back through output parameters that are read only after
' execution. Methods without a Try let exceptions reach the caller, while the others send the
' exception to RaiseError when ThrowErrors is set, or publish it through ExceptionManager
' otherwise, and then return a failure value. Saving pages flows from SaveAllConfigPages to
' SaveConfigPages, which picks AddConfigPages or UpdateConfigPages from the record's ID and writes
' any new ID back onto the object. Apart from ConnectionString and ThrowErrors the methods share
' no state, so no call order is required.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data


#Region " ConfigDB Class "

    Partial Public Class ConfigDB
        Inherits Base


        '*** now starts Task Link Method

        Public Function AddConfigTaskLink( _
ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Integer

            ' Inserts a task link and returns the ID the procedure writes to @IDConfigTaskLink.
            ' There is no Try here, so a connection or procedure error reaches the caller instead
            ' of producing a sentinel value. The returned Object is converted to Integer on
            ' return, which relies on the procedure assigning the output.
            Dim cn As New SqlClient.SqlConnection(ConnectionString)

            ' CommandType.StoredProcedure makes the command text the procedure name, and SqlClient
            ' sends parameters by name, so the order in which they are added does not matter.
            Dim cmd As New SqlClient.SqlCommand("lgk_AddConfigTaskLink", cn)
            cmd.CommandType = CommandType.StoredProcedure

            ' An output parameter carries nothing in, and its Value is filled only once the
            ' command has executed, which is why it is read after ExecuteNonQueryAndClose.
            Dim pmRetVal As New SqlClient.SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
            pmRetVal.Direction = ParameterDirection.Output
            cmd.Parameters.Add(pmRetVal)

            Dim pmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            pmPortalID.Value = PortalID
            cmd.Parameters.Add(pmPortalID)

            Dim pmParentTaskID As New SqlClient.SqlParameter("@ParentTaskID", SqlDbType.Int, 4)
            pmParentTaskID.Value = ParentTaskID
            cmd.Parameters.Add(pmParentTaskID)

            Dim pmConfigTasksID As New SqlClient.SqlParameter("@ConfigTasksID", SqlDbType.Int, 4)
            pmConfigTasksID.Value = ConfigTasksID
            cmd.Parameters.Add(pmConfigTasksID)

            ' With an explicit Size, SqlParameter sends at most that many characters of an input
            ' string, so a title over 150 characters arrives truncated rather than rejected; the
            ' same limit applies to TimeInterval at 20.
            Dim pmTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
            pmTitle.Value = Title
            cmd.Parameters.Add(pmTitle)

            Dim pmForce As New SqlClient.SqlParameter("@Force", SqlDbType.Int, 4)
            pmForce.Value = Force
            cmd.Parameters.Add(pmForce)

            Dim pmLastExecution As New SqlClient.SqlParameter("@LastExecution", SqlDbType.DateTime, 8)
            pmLastExecution.Value = LastExecution
            cmd.Parameters.Add(pmLastExecution)

            Dim pmEnable As New SqlClient.SqlParameter("@Enable", SqlDbType.Int, 4)
            pmEnable.Value = Enable
            cmd.Parameters.Add(pmEnable)

            Dim pmTimeInterval As New SqlClient.SqlParameter("@TimeInterval", SqlDbType.NVarChar, 20)
            pmTimeInterval.Value = TimeInterval
            cmd.Parameters.Add(pmTimeInterval)

            ' LastUpdated is stamped from the local clock of the machine running this code through
            ' Now() rather than taken from the caller, so callers cannot set it.
            Dim pmLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            pmLastUpdated.Value = Now()
            cmd.Parameters.Add(pmLastUpdated)

            cn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return pmRetVal.Value

        End Function

        ''' <summary>
        ''' Updates every column of an existing task link by ID. The result is True whenever no
        ''' exception occurs, so it does not show whether any row matched the ID. False only follows
        ''' a caught exception after it has been passed to RaiseError or published.
        ''' </summary>
        Public Function UpdateConfigTaskLink( _
ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Boolean

            Dim ReturnValue As Boolean = True

            Try

                Dim cn As New SqlClient.SqlConnection(ConnectionString)

                Dim cmd As New SqlClient.SqlCommand("lgk_UpdateConfigTaskLink", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim pmIDConfigTaskLink As New SqlClient.SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
                pmIDConfigTaskLink.Value = IDConfigTaskLink
                cmd.Parameters.Add(pmIDConfigTaskLink)

                Dim pmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                pmPortalID.Value = PortalID
                cmd.Parameters.Add(pmPortalID)

                Dim pmParentTaskID As New SqlClient.SqlParameter("@ParentTaskID", SqlDbType.Int, 4)
                pmParentTaskID.Value = ParentTaskID
                cmd.Parameters.Add(pmParentTaskID)

                Dim pmConfigTasksID As New SqlClient.SqlParameter("@ConfigTasksID", SqlDbType.Int, 4)
                pmConfigTasksID.Value = ConfigTasksID
                cmd.Parameters.Add(pmConfigTasksID)

                Dim pmTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pmTitle.Value = Title
                cmd.Parameters.Add(pmTitle)

                Dim pmForce As New SqlClient.SqlParameter("@Force", SqlDbType.Int, 4)
                pmForce.Value = Force
                cmd.Parameters.Add(pmForce)

                Dim pmLastExecution As New SqlClient.SqlParameter("@LastExecution", SqlDbType.DateTime, 8)
                pmLastExecution.Value = LastExecution
                cmd.Parameters.Add(pmLastExecution)

                Dim pmEnable As New SqlClient.SqlParameter("@Enable", SqlDbType.Int, 4)
                pmEnable.Value = Enable
                cmd.Parameters.Add(pmEnable)

                Dim pmTimeInterval As New SqlClient.SqlParameter("@TimeInterval", SqlDbType.NVarChar, 20)
                pmTimeInterval.Value = TimeInterval
                cmd.Parameters.Add(pmTimeInterval)

                Dim pmLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' As in AddConfigTaskLink, LastUpdated is overwritten with the current local time
                ' on every update, whatever the stored value was.
                pmLastUpdated.Value = Now()
                cmd.Parameters.Add(pmLastUpdated)

                cn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch exp As Exception
                ' When ThrowErrors is set the exception goes to RaiseError; otherwise it is only
                ' published, and the caller sees nothing but the False result. If RaiseError
                ' returns, execution still continues to set False.
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue

        End Function

        Public Function FlipConfigTaskLinkRelease(ByVal IDConfigTaskLink As Integer) As Integer

            Dim cn As New SqlClient.SqlConnection(ConnectionString)
            Dim cmd As New SqlClient.SqlCommand("lgk_FlipConfigTaskLinkRelease", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim pmIDConfigTaskLink As New SqlClient.SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
            pmIDConfigTaskLink.Value = IDConfigTaskLink
            cmd.Parameters.Add(pmIDConfigTaskLink)

            Dim pmRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
            pmRelease.Direction = ParameterDirection.Output
            cmd.Parameters.Add(pmRelease)

            cn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return pmRelease.Value

        End Function

        Public Function CopyConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Integer

            Dim cn As New SqlClient.SqlConnection(ConnectionString)
            Dim cmd As New SqlClient.SqlCommand("lgk_CopyConfigTaskLink", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim pmIDConfigTaskLink As New SqlClient.SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
            pmIDConfigTaskLink.Value = IDConfigTaskLink
            cmd.Parameters.Add(pmIDConfigTaskLink)

            Dim pmNewIDConfigTaskLink As New SqlClient.SqlParameter("@New_IDConfigTaskLink", SqlDbType.Int, 4)
            pmNewIDConfigTaskLink.Direction = ParameterDirection.Output
            cmd.Parameters.Add(pmNewIDConfigTaskLink)

            cn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return pmNewIDConfigTaskLink.Value


        End Function

        ''' <summary>
        ''' Returns a live reader over task links. The connection is opened here and never closed by
        ''' this method, so it stays open for the reader and the caller must close the reader when
        ''' done. PortalID and ParentTaskID default to -1 and are passed to the procedure unchanged,
        ''' so the procedure decides how they filter.
        ''' </summary>
        Public Function GetConfigTaskLinkSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ParentTaskID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As SqlClient.SqlDataReader

            Dim cn As New SqlClient.SqlConnection(ConnectionString)

            Dim cmd As New SqlClient.SqlCommand("lgk_GetConfigTaskLink", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim pmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            pmPortalID.Value = PortalID
            cmd.Parameters.Add(pmPortalID)

            Dim pmParentTaskID As New SqlClient.SqlParameter("@ParentTaskID", SqlDbType.Int, 4)
            pmParentTaskID.Value = ParentTaskID
            cmd.Parameters.Add(pmParentTaskID)

            Dim pmShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' VB converts True to -1 and False to 0, so Math.Abs maps ShowAll to 1 or 0 for the
            ' bit parameter: True gives CInt -1 and then Abs 1.
            pmShowAll.Value = Math.Abs(CInt(ShowAll))
            cmd.Parameters.Add(pmShowAll)

            cn.Open()

            Return ExecuteReaderOrClose(cmd)

        End Function

        ''' <summary>
        ''' Converts the task link DataSet into ConfigTaskLink objects, one per row in result order.
        ''' An empty result and any failure both return Nothing rather than an empty array, so
        ''' callers must test for Nothing before looping.
        ''' </summary>
        Public Function GetConfigTaskLinkOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ParentTaskID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As ConfigTaskLink()

            Try

                Dim ds As DataSet = GetConfigTaskLinkDS(PortalID, ParentTaskID, ShowAll)
                Dim dv As DataView = New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' VB array bounds are upper indexes, so Count - 1 gives exactly Count slots:
                    ' three rows make an array with indexes 0 to 2, which i fills in order.
                    Dim objConfigTaskLink(dv.Count - 1) As ConfigTaskLink
                    Dim drv As DataRowView
                    Dim i As Integer = 0
                    For Each drv In dv
                        ' Each CType throws if a column holds DBNull or is missing. The catch
                        ' below then discards the whole array and returns Nothing, so one bad row
                        ' loses every row.
                        objConfigTaskLink(i) = New ConfigTaskLink( _
CType(drv("IDConfigTaskLink"), Integer), CType(drv("PortalID"), Integer), CType(drv("ParentTaskID"), Integer), CType(drv("ConfigTasksID"), Integer), CType(drv("Title"), String), CType(drv("Force"), Integer), CType(drv("LastExecution"), Date), CType(drv("Enable"), Integer), CType(drv("TimeInterval"), String), CType(drv("LastUpdated"), Date))
                        i = i + 1
                    Next
                    Return objConfigTaskLink
                Else
                    Return Nothing
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Uses the same procedure and parameters as GetConfigTaskLinkSR, but buffers the rows in a
        ''' DataSet, so no connection stays open for the caller. There is no Try, so errors
        ''' propagate.
        ''' </summary>
        Public Function GetConfigTaskLinkDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ParentTaskID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet

            Dim cn As New SqlClient.SqlConnection(ConnectionString)

            Dim da As New SqlClient.SqlDataAdapter("lgk_GetConfigTaskLink", cn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim pmPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            pmPortalID.Value = PortalID
            da.SelectCommand.Parameters.Add(pmPortalID)

            Dim pmParentTaskID As New SqlClient.SqlParameter("@ParentTaskID", SqlDbType.Int, 4)
            pmParentTaskID.Value = ParentTaskID
            da.SelectCommand.Parameters.Add(pmParentTaskID)

            Dim pmShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            pmShowAll.Value = Math.Abs(CInt(ShowAll))
            da.SelectCommand.Parameters.Add(pmShowAll)

            Dim ds As New DataSet()
            ' Fill opens the closed connection itself and closes it again when done, so the Close
            ' below has nothing left to do on the normal path.
            da.Fill(ds)

            cn.Close()

            Return ds

        End Function

        ''' <summary>
        ''' Single-row version of the reader lookup. As with GetConfigTaskLinkSR, the connection
        ''' stays open for the returned reader, which the caller must close.
        ''' </summary>
        Public Function GetSingleConfigTaskLink(ByVal IDConfigTaskLink As Integer) As SqlClient.SqlDataReader

            Dim cn As New SqlClient.SqlConnection(ConnectionString)

            Dim cmd As New SqlClient.SqlCommand("lgk_GetSingleConfigTaskLink", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim pmIDConfigTaskLink As New SqlClient.SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
            pmIDConfigTaskLink.Value = IDConfigTaskLink
            cmd.Parameters.Add(pmIDConfigTaskLink)

            cn.Open()

            Return ExecuteReaderOrClose(cmd)

        End Function

        ''' <summary>
        ''' Buffered counterpart of GetSingleConfigTaskLink, which leaves no connection open.
        ''' Exceptions propagate to the caller because there is no Try.
        ''' </summary>
        Public Function GetSingleConfigTaskLinkDS(ByVal IDConfigTaskLink As Integer) As DataSet

            Dim cn As New SqlClient.SqlConnection(ConnectionString)

            Dim da As New SqlClient.SqlDataAdapter("lgk_GetSingleConfigTaskLink", cn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim pmIDConfigTaskLink As New SqlClient.SqlParameter("@IDConfigTaskLink", SqlDbType.Int, 4)
            pmIDConfigTaskLink.Value = IDConfigTaskLink
            da.SelectCommand.Parameters.Add(pmIDConfigTaskLink)

            Dim ds As New DataSet()
            da.Fill(ds)

            cn.Close()

            Return ds

        End Function

        Public Function IsConfigPagesUnique(ByVal Name As String, ByVal ConfigID As Integer, ByVal IDConfigPages As Integer) As Integer

            Dim cn As New SqlClient.SqlConnection(ConnectionString)

            Dim cmd As New SqlClient.SqlCommand("lgk_IsConfigPagesUnique", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim pmName As New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 50)
            pmName.Value = Name
            cmd.Parameters.Add(pmName)

            Dim pmConfigID As New SqlClient.SqlParameter("@ConfigID", SqlDbType.Int, 4)
            pmConfigID.Value = ConfigID
            cmd.Parameters.Add(pmConfigID)

            Dim pmIDConfigPages As New SqlClient.SqlParameter("@IDConfigPages", SqlDbType.Int, 4)
            pmIDConfigPages.Value = IDConfigPages
            cmd.Parameters.Add(pmIDConfigPages)

            Dim pmIsUnique As New SqlClient.SqlParameter("@IsUnique", SqlDbType.Int, 4)
            pmIsUnique.Direction = ParameterDirection.Output
            cmd.Parameters.Add(pmIsUnique)

            cn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return pmIsUnique.Value

        End Function

        ''' <summary>
        ''' Deletes one page by ID. True means no exception was raised, not that a row was removed.
        ''' </summary>
        Public Function DeleteConfigPages(ByVal IDConfigPages As Integer) As Boolean

            Dim ReturnValue As Boolean = True

            Try

                Dim cn As New SqlClient.SqlConnection(ConnectionString)

                Dim cmd As New SqlClient.SqlCommand("lgk_DeleteConfigPages", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim pmIDConfigPages As New SqlClient.SqlParameter("@IDConfigPages", SqlDbType.Int, 4)
                pmIDConfigPages.Value = IDConfigPages
                cmd.Parameters.Add(pmIDConfigPages)

                cn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue

        End Function

        ''' <summary>
        ''' Saves each page in the array and returns how many saves reported an ID above zero. A
        ''' Nothing array returns -1, so -1 separates no input from 0, which means no successful
        ''' saves. For example, three pages where the second update fails give a count of 2.
        ''' </summary>
        Public Function SaveAllConfigPages(ByRef objConfigPages() As ConfigPages) As Integer

            If objConfigPages Is Nothing Then Return -1

            Dim objObject As ConfigPages

            Dim counter As Integer = 0

            Try
                ' SaveConfigPages catches its own errors and returns 0, so one failing page does
                ' not stop the loop, and a Nothing element also returns 0 and is not counted. New
                ' IDs are written onto the elements themselves, so the caller's array holds them
                ' afterwards.
                For Each objObject In objConfigPages
                    If SaveConfigPages(objObject) > 0 Then counter = counter + 1
                Next
            Catch exp As Exception
                ' Reaching here ends the loop early, and the count of saves made before the error
                ' is still returned.
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try

            Return counter

        End Function

        ''' <summary>
        ''' Reads one page into a ConfigPages object, returning Nothing when the ID has no row or
        ''' when any step fails.
        ''' </summary>
        Public Function GetSingleConfigPagesOBJ(ByVal IDConfigPages As Integer) As ConfigPages

            Dim objConfigPages As ConfigPages
            Dim dr As SqlClient.SqlDataReader
            Dim cn As SqlClient.SqlConnection = Nothing

            Try

                cn = New SqlClient.SqlConnection(ConnectionString)

                Dim cmd As New SqlClient.SqlCommand("lgk_GetSingleConfigPages", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim pmIDConfigPages As New SqlClient.SqlParameter("@IDConfigPages", SqlDbType.Int, 4)
                pmIDConfigPages.Value = IDConfigPages
                cmd.Parameters.Add(pmIDConfigPages)

                cn.Open()

                ' CloseConnection ties the connection's lifetime to the reader, so closing dr also
                ' closes cn and no separate cn.Close is needed on the normal path.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                If Not dr Is Nothing Then
                    If dr.Read Then
                        objConfigPages = New ConfigPages
                        ' Fields are assigned straight from reader columns with implicit
                        ' conversion, so a DBNull in any column throws and sends control to the
                        ' catch, which returns Nothing.
                        objConfigPages.IDConfigPages = dr("IDConfigPages")
                        objConfigPages.ConfigID = dr("ConfigID")
                        objConfigPages.Title = dr("Title")
                        objConfigPages.Name = dr("Name")
                        objConfigPages.Description = dr("Description")
                        objConfigPages.tabIndex = dr("tabIndex")
                        objConfigPages.tabid = dr("tabid")
                        objConfigPages.elid = dr("elid")
                        objConfigPages.ModuleDefID = dr("ModuleDefID")
                        objConfigPages.Release = dr("Release")
                        objConfigPages.LastUpdated = dr("LastUpdated")
                        objConfigPages.IsValid = dr("IsValid")
                    End If
                End If
                If Not dr Is Nothing Then dr.Close()

            Catch exp As Exception
                ' If the reader was created, closing it also closes the connection. If the failure
                ' came before or during ExecuteReader, only cn exists and is closed directly.
                ' Because cn starts as Nothing, a failure in its constructor skips both.
                If Not dr Is Nothing Then dr.Close() Else If Not cn Is Nothing Then cn.Close()
                ' A partly filled object is discarded, so callers never receive a page with only
                ' some fields set.
                objConfigPages = Nothing
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
            End Try

            Return objConfigPages

        End Function

        ''' <summary>
        ''' Buffered single-page lookup that never returns Nothing. On failure it returns a DataSet
        ''' holding one empty table named "blank", so callers reading Tables(0) get zero rows
        ''' instead of an index error.
        ''' </summary>
        Public Function GetSingleConfigPagesDS(ByVal IDConfigPages As Integer) As DataSet

            Try

                Dim cn As New SqlClient.SqlConnection(ConnectionString)

                Dim da As New SqlClient.SqlDataAdapter("lgk_GetSingleConfigPages", cn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim pmIDConfigPages As New SqlClient.SqlParameter("@IDConfigPages", SqlDbType.Int, 4)
                pmIDConfigPages.Value = IDConfigPages
                da.SelectCommand.Parameters.Add(pmIDConfigPages)

                Dim ds As New DataSet()
                da.Fill(ds)

                cn.Close()

                Return ds

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If

                Dim dt As New DataTable("blank")
                Dim ds As New DataSet()
                ds.Tables.Add(dt)
                Return ds

            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates one page depending on its ID. It returns the page's ID on success, or
        ''' 0 on failure or when the argument is Nothing.
        ''' </summary>
        Public Function SaveConfigPages(ByRef objConfigPages As ConfigPages) As Integer

            Dim ReturnValue As Integer = 0


            If objConfigPages Is Nothing Then Return ReturnValue
            Try

                ' An ID of zero or below marks an unsaved page. For example, a page with ID 0
                ' whose insert returns 57 gets IDConfigPages set to 57, and the method returns 57.
                ' If the insert fails, AddConfigPages returns 0, the object keeps ID 0, and a
                ' later save tries the insert again.
                If objConfigPages.IDConfigPages <= 0 Then
                    ReturnValue = AddConfigPages(objConfigPages.ConfigID, objConfigPages.Title, objConfigPages.Name, objConfigPages.Description, objConfigPages.tabIndex, objConfigPages.tabid, objConfigPages.elid, objConfigPages.ModuleDefID, objConfigPages.Release, objConfigPages.IsValid)
                    objConfigPages.IDConfigPages = ReturnValue
                Else
                    ' A successful update returns the existing ID, for example 12 for page 12. A
                    ' failed update leaves ReturnValue at 0 and the object unchanged.
                    If UpdateConfigPages(objConfigPages.IDConfigPages, objConfigPages.ConfigID, objConfigPages.Title, objConfigPages.Name, objConfigPages.Description, objConfigPages.tabIndex, objConfigPages.tabid, objConfigPages.elid, objConfigPages.ModuleDefID, objConfigPages.Release, objConfigPages.IsValid) = True Then ReturnValue = objConfigPages.IDConfigPages
                End If

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ReturnValue = 0
            End Try

            Return ReturnValue

        End Function

        Public Function AddConfigPages(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Integer

            Dim ReturnValue As Integer

            Try

                Dim cn As New SqlClient.SqlConnection(ConnectionString)

                Dim cmd As New SqlClient.SqlCommand("lgk_AddConfigPages", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim pmRetVal As New SqlClient.SqlParameter("@IDConfigPages", SqlDbType.Int, 4)
                pmRetVal.Direction = ParameterDirection.Output
                cmd.Parameters.Add(pmRetVal)

                Dim pmConfigID As New SqlClient.SqlParameter("@ConfigID", SqlDbType.Int, 4)
                pmConfigID.Value = ConfigID
                cmd.Parameters.Add(pmConfigID)

                Dim pmTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pmTitle.Value = Title
                cmd.Parameters.Add(pmTitle)

                Dim pmName As New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 50)
                pmName.Value = Name
                cmd.Parameters.Add(pmName)

                Dim pmDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                pmDescription.Value = Description
                cmd.Parameters.Add(pmDescription)

                Dim pmtabIndex As New SqlClient.SqlParameter("@tabIndex", SqlDbType.Int, 4)
                pmtabIndex.Value = tabIndex
                cmd.Parameters.Add(pmtabIndex)

                Dim pmtabid As New SqlClient.SqlParameter("@tabid", SqlDbType.Int, 4)
                pmtabid.Value = tabid
                cmd.Parameters.Add(pmtabid)

                Dim pmelid As New SqlClient.SqlParameter("@elid", SqlDbType.Int, 4)
                pmelid.Value = elid
                cmd.Parameters.Add(pmelid)

                Dim pmModuleDefID As New SqlClient.SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
                pmModuleDefID.Value = ModuleDefID
                cmd.Parameters.Add(pmModuleDefID)

                Dim pmRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                pmRelease.Value = Release
                cmd.Parameters.Add(pmRelease)

                Dim pmLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                pmLastUpdated.Value = Now()
                cmd.Parameters.Add(pmLastUpdated)

                Dim pmIsValid As New SqlClient.SqlParameter("@IsValid", SqlDbType.Int, 4)
                pmIsValid.Value = IsValid
                cmd.Parameters.Add(pmIsValid)

                cn.Open()
                ExecuteNonQueryAndClose(cmd)

                ' The conversion of the output to Integer happens inside the Try, so an output the
                ' procedure left unset is also caught and reported as 0.
                ReturnValue = pmRetVal.Value

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ReturnValue = 0
            End Try

            Return ReturnValue

        End Function

        ''' <summary>
        ''' Rewrites every column of an existing page by ID, with LastUpdated set to the current
        ''' local time. True means no exception occurred; it does not confirm that a row with that
        ''' ID existed.
        ''' </summary>
        Public Function UpdateConfigPages(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Boolean

            Dim ReturnValue As Boolean = True

            Try

                Dim cn As New SqlClient.SqlConnection(ConnectionString)

                Dim cmd As New SqlClient.SqlCommand("lgk_UpdateConfigPages", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim pmIDConfigPages As New SqlClient.SqlParameter("@IDConfigPages", SqlDbType.Int, 4)
                pmIDConfigPages.Value = IDConfigPages
                cmd.Parameters.Add(pmIDConfigPages)

                Dim pmConfigID As New SqlClient.SqlParameter("@ConfigID", SqlDbType.Int, 4)
                pmConfigID.Value = ConfigID
                cmd.Parameters.Add(pmConfigID)

                Dim pmTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pmTitle.Value = Title
                cmd.Parameters.Add(pmTitle)

                Dim pmName As New SqlClient.SqlParameter("@Name", SqlDbType.NVarChar, 50)
                pmName.Value = Name
                cmd.Parameters.Add(pmName)

                Dim pmDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                pmDescription.Value = Description
                cmd.Parameters.Add(pmDescription)

                Dim pmtabIndex As New SqlClient.SqlParameter("@tabIndex", SqlDbType.Int, 4)
                pmtabIndex.Value = tabIndex
                cmd.Parameters.Add(pmtabIndex)

                Dim pmtabid As New SqlClient.SqlParameter("@tabid", SqlDbType.Int, 4)
                pmtabid.Value = tabid
                cmd.Parameters.Add(pmtabid)

                Dim pmelid As New SqlClient.SqlParameter("@elid", SqlDbType.Int, 4)
                pmelid.Value = elid
                cmd.Parameters.Add(pmelid)

                Dim pmModuleDefID As New SqlClient.SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
                pmModuleDefID.Value = ModuleDefID
                cmd.Parameters.Add(pmModuleDefID)

                Dim pmRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                pmRelease.Value = Release
                cmd.Parameters.Add(pmRelease)

                Dim pmLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                pmLastUpdated.Value = Now()
                cmd.Parameters.Add(pmLastUpdated)

                Dim pmIsValid As New SqlClient.SqlParameter("@IsValid", SqlDbType.Int, 4)
                pmIsValid.Value = IsValid
                cmd.Parameters.Add(pmIsValid)

                cn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch exp As Exception
                If ThrowErrors Then
                    RaiseError(Me, exp)
                Else
                    ExceptionManager.Publish(exp)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue

        End Function

    End Class

#End Region


End Namespace
