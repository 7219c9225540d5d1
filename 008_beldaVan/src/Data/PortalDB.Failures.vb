' Reads and writes failure records and task records in SQL Server, with each method calling one
' named stored procedure through ADO.NET with explicitly typed parameters. Reads come back as an
' open SqlDataReader, a filled DataSet, or Transport objects built from rows; writes hand back an
' output parameter (new ID or Release value) or a Boolean flag. Every method shares one error
' policy: catch any exception, pass it to RaiseError when ThrowErrors is set or to
' ExceptionManager.Publish otherwise, then return a fallback value. GetFailuresByTimeOBJ sits on
' top of GetFailuresByTimeDS, and SaveAllTasks drives SaveTasks once per changed task.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Configuration.ConfigurationSettings
Imports System.Web.Mail
Imports System.Drawing
Imports ActiveUp.Mail
Imports Xheo.Licensing

Namespace Data

    Partial Public Class PortalDB
        Inherits Base

#Region "Failures"

        ''' <summary>
        ''' Turns the rows from GetFailuresByTimeDS into Failures objects, one per row, in the order
        ''' the DataView enumerates them. It returns Nothing rather than an empty array when there
        ''' are no rows, so callers must test for Nothing. The failure fallback of
        ''' GetFailuresByTimeDS is a DataSet holding one empty "blank" table, so a failed query also
        ''' ends up on the Nothing branch instead of throwing here.
        ''' </summary>
        Public Function GetFailuresByTimeOBJ(ByVal CreatedDate As Date, Optional ByVal PortalID As Integer = -1) As beldaVan.Transport.Failures()
            Try

                Dim ds As DataSet = GetFailuresByTimeDS(CreatedDate, PortalID)
                Dim dvFailures As New DataView(ds.Tables(0))
                If dvFailures.Count > 0 Then
                    ' VB array declarations give the upper bound, not the length: with 3 rows this
                    ' declares objFailures(2), which has slots 0, 1 and 2, one per row.
                    Dim objFailures(dvFailures.Count - 1) As beldaVan.Transport.Failures

                    Dim i As Integer = 0
                    For Each drv As DataRowView In dvFailures
                        ' The 26 column values go to the constructor by position, so their order
                        ' here must match the constructor's parameter order exactly; each value is
                        ' passed as the raw Object from the row. The column read for the creating
                        ' user is named CreatedUsersID.
                        objFailures(i) = New beldaVan.Transport.Failures(drv("IDFailures"), drv("CreatedUsersID"), drv("CreatedDate"), drv("PortalID"), drv("FailureType"), drv("CustomersID"), drv("UsersID"), drv("ElementsID"), drv("ModuleDefID"), drv("ModulesID"), drv("ErrorDate"), drv("ErrorType"), drv("ErrorTitle"), drv("ErrorFilename"), drv("ErrorTarget"), drv("ErrorSource"), drv("StackTrace"), drv("dllName"), drv("dllMajor"), drv("dllMinor"), drv("dllRev"), drv("dllBuild"), drv("articleGUID"), drv("Resolved"), drv("Release"), drv("LastUpdated"))
                        ' i tracks the next free slot; after the loop it equals dvFailures.Count,
                        ' so every slot is filled.
                        i = i + 1
                    Next

                    Return objFailures
                Else
                    ' Reached when the filter matched no rows.
                    Return Nothing
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reached when ThrowErrors is off, or when RaiseError returns instead of throwing.
                Return Nothing
            End Try

        End Function

        Public Function AddFailures(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer) As Integer
            Try
                ' The connection is opened just before execution and then handed, together with
                ' the command, to ExecuteNonQueryAndClose; this method never closes it directly.
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_AddFailures", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                ' Direction Output with no Value: the procedure fills this in, and it is read back
                ' only after execution.
                Dim paramIDFailures As New SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramIDFailures)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(paramCreatedDate)

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)

                Dim paramFailureType As New SqlParameter("@FailureType", SqlDbType.Int, 4)
                paramFailureType.Value = FailureType
                myCommand.Parameters.Add(paramFailureType)

                Dim paramCustomersID As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
                paramCustomersID.Value = CustomersID
                myCommand.Parameters.Add(paramCustomersID)

                Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                paramUsersID.Value = UsersID
                myCommand.Parameters.Add(paramUsersID)

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                myCommand.Parameters.Add(paramElementsID)

                Dim paramModuleDefID As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
                paramModuleDefID.Value = ModuleDefID
                myCommand.Parameters.Add(paramModuleDefID)

                Dim paramModulesID As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
                paramModulesID.Value = ModulesID
                myCommand.Parameters.Add(paramModulesID)

                Dim paramErrorDate As New SqlParameter("@ErrorDate", SqlDbType.DateTime, 8)
                paramErrorDate.Value = ErrorDate
                myCommand.Parameters.Add(paramErrorDate)

                ' With an explicit Size, SqlClient cuts longer input strings to that many
                ' characters before sending. That gives limits of 100 (type), 500 (title), 500
                ' (filename), 100 (target), 50 (source), 255 (dll name) and 40 (article GUID). A
                ' String argument of Nothing leaves the parameter unsupplied, and the procedure
                ' then fails unless it declares a default.
                Dim paramErrorType As New SqlParameter("@ErrorType", SqlDbType.NVarChar, 100)
                paramErrorType.Value = ErrorType
                myCommand.Parameters.Add(paramErrorType)

                Dim paramErrorTitle As New SqlParameter("@ErrorTitle", SqlDbType.NVarChar, 500)
                paramErrorTitle.Value = ErrorTitle
                myCommand.Parameters.Add(paramErrorTitle)

                Dim paramErrorFilename As New SqlParameter("@ErrorFilename", SqlDbType.NVarChar, 500)
                paramErrorFilename.Value = ErrorFilename
                myCommand.Parameters.Add(paramErrorFilename)

                Dim paramErrorTarget As New SqlParameter("@ErrorTarget", SqlDbType.NVarChar, 100)
                paramErrorTarget.Value = ErrorTarget
                myCommand.Parameters.Add(paramErrorTarget)

                Dim paramErrorSource As New SqlParameter("@ErrorSource", SqlDbType.NVarChar, 50)
                paramErrorSource.Value = ErrorSource
                myCommand.Parameters.Add(paramErrorSource)

                ' 1073741823 is 2^30 − 1, the largest character count an nvarchar(max) value can
                ' hold, so the stack trace is never shortened by this parameter.
                Dim paramStackTrace As New SqlParameter("@StackTrace", SqlDbType.NVarChar, 1073741823)
                paramStackTrace.Value = StackTrace
                myCommand.Parameters.Add(paramStackTrace)

                Dim paramdllName As New SqlParameter("@dllName", SqlDbType.NVarChar, 255)
                paramdllName.Value = dllName
                myCommand.Parameters.Add(paramdllName)

                ' The four dll numbers are sent as separate integers, not as one version string.
                Dim paramdllMajor As New SqlParameter("@dllMajor", SqlDbType.Int, 4)
                paramdllMajor.Value = dllMajor
                myCommand.Parameters.Add(paramdllMajor)

                Dim paramdllMinor As New SqlParameter("@dllMinor", SqlDbType.Int, 4)
                paramdllMinor.Value = dllMinor
                myCommand.Parameters.Add(paramdllMinor)

                Dim paramdllRev As New SqlParameter("@dllRev", SqlDbType.Int, 4)
                paramdllRev.Value = dllRev
                myCommand.Parameters.Add(paramdllRev)

                Dim paramdllBuild As New SqlParameter("@dllBuild", SqlDbType.Int, 4)
                paramdllBuild.Value = dllBuild
                myCommand.Parameters.Add(paramdllBuild)

                Dim paramarticleGUID As New SqlParameter("@articleGUID", SqlDbType.NVarChar, 40)
                paramarticleGUID.Value = articleGUID
                myCommand.Parameters.Add(paramarticleGUID)

                Dim paramResolved As New SqlParameter("@Resolved", SqlDbType.Int, 4)
                paramResolved.Value = Resolved
                myCommand.Parameters.Add(paramResolved)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Date.Today is the current local date at midnight: a call at 15:42 stores today's
                ' date with time 00:00, whatever the caller passed.
                paramLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(paramLastUpdated)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' The Object value of the output parameter is converted to Integer implicitly. If
                ' the procedure leaves it as DBNull, the conversion throws inside the Try, so the
                ' method returns 0.
                Return paramIDFailures.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        Public Function UpdateFailures(ByVal IDFailures As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer) As Boolean
            ' The flag starts True and only the Catch block clears it, so success means "no
            ' exception", not "a row changed".
            Dim flag As Boolean = True
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateFailures", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDFailures As New SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                myCommand.Parameters.Add(paramIDFailures)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(paramCreatedDate)

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)

                Dim paramFailureType As New SqlParameter("@FailureType", SqlDbType.Int, 4)
                paramFailureType.Value = FailureType
                myCommand.Parameters.Add(paramFailureType)

                Dim paramCustomersID As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
                paramCustomersID.Value = CustomersID
                myCommand.Parameters.Add(paramCustomersID)

                Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                paramUsersID.Value = UsersID
                myCommand.Parameters.Add(paramUsersID)

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                myCommand.Parameters.Add(paramElementsID)

                Dim paramModuleDefID As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
                paramModuleDefID.Value = ModuleDefID
                myCommand.Parameters.Add(paramModuleDefID)

                Dim paramModulesID As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
                paramModulesID.Value = ModulesID
                myCommand.Parameters.Add(paramModulesID)

                Dim paramErrorDate As New SqlParameter("@ErrorDate", SqlDbType.DateTime, 8)
                paramErrorDate.Value = ErrorDate
                myCommand.Parameters.Add(paramErrorDate)

                Dim paramErrorType As New SqlParameter("@ErrorType", SqlDbType.NVarChar, 100)
                paramErrorType.Value = ErrorType
                myCommand.Parameters.Add(paramErrorType)

                Dim paramErrorTitle As New SqlParameter("@ErrorTitle", SqlDbType.NVarChar, 500)
                paramErrorTitle.Value = ErrorTitle
                myCommand.Parameters.Add(paramErrorTitle)

                Dim paramErrorFilename As New SqlParameter("@ErrorFilename", SqlDbType.NVarChar, 500)
                paramErrorFilename.Value = ErrorFilename
                myCommand.Parameters.Add(paramErrorFilename)

                Dim paramErrorTarget As New SqlParameter("@ErrorTarget", SqlDbType.NVarChar, 100)
                paramErrorTarget.Value = ErrorTarget
                myCommand.Parameters.Add(paramErrorTarget)

                Dim paramErrorSource As New SqlParameter("@ErrorSource", SqlDbType.NVarChar, 50)
                paramErrorSource.Value = ErrorSource
                myCommand.Parameters.Add(paramErrorSource)

                Dim paramStackTrace As New SqlParameter("@StackTrace", SqlDbType.NVarChar, 1073741823)
                paramStackTrace.Value = StackTrace
                myCommand.Parameters.Add(paramStackTrace)

                Dim paramdllName As New SqlParameter("@dllName", SqlDbType.NVarChar, 255)
                paramdllName.Value = dllName
                myCommand.Parameters.Add(paramdllName)

                Dim paramdllMajor As New SqlParameter("@dllMajor", SqlDbType.Int, 4)
                paramdllMajor.Value = dllMajor
                myCommand.Parameters.Add(paramdllMajor)

                Dim paramdllMinor As New SqlParameter("@dllMinor", SqlDbType.Int, 4)
                paramdllMinor.Value = dllMinor
                myCommand.Parameters.Add(paramdllMinor)

                Dim paramdllRev As New SqlParameter("@dllRev", SqlDbType.Int, 4)
                paramdllRev.Value = dllRev
                myCommand.Parameters.Add(paramdllRev)

                Dim paramdllBuild As New SqlParameter("@dllBuild", SqlDbType.Int, 4)
                paramdllBuild.Value = dllBuild
                myCommand.Parameters.Add(paramdllBuild)

                Dim paramarticleGUID As New SqlParameter("@articleGUID", SqlDbType.NVarChar, 40)
                paramarticleGUID.Value = articleGUID
                myCommand.Parameters.Add(paramarticleGUID)

                Dim paramResolved As New SqlParameter("@Resolved", SqlDbType.Int, 4)
                paramResolved.Value = Resolved
                myCommand.Parameters.Add(paramResolved)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(paramLastUpdated)

                ' Open must come before ExecuteNonQueryAndClose, because the command runs on this
                ' connection as given.
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                flag = False
            End Try
            Return flag

        End Function

        Public Function FlipFailuresRelease(ByVal IDFailures As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_FlipFailuresRelease", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDFailures As New SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                myCommand.Parameters.Add(paramIDFailures)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' Output only: the procedure does not receive the current Release from this call.
                paramRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramRelease)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                Return paramRelease.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        Public Function CopyFailures(ByVal IDFailures As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CopyFailures", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDFailures As New SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                myCommand.Parameters.Add(paramIDFailures)

                Dim paramNew_IDFailures As New SqlParameter("@New_IDFailures", SqlDbType.Int, 4)
                paramNew_IDFailures.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramNew_IDFailures)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' Implicit Object-to-Integer conversion, as in AddFailures; a DBNull here throws
                ' inside the Try and leads to the 0 fallback.
                Return paramNew_IDFailures.Value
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
        ''' Returns an open reader over lgk_GetFailures, and ownership passes to the caller.
        ''' CommandBehavior.CloseConnection ties the connection's lifetime to the reader, so the
        ''' caller must close the reader or the connection stays open. PortalID defaults to -1 and
        ''' is sent unchanged; what -1 selects is up to the procedure.
        ''' </summary>
        Public Function GetFailuresSR(Optional ByVal PortalID As Integer = -1) As SqlClient.SqlDataReader
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetFailures", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)

                myConnection.Open()
                ' The inner handler exists because, if ExecuteReader throws, no reader is created
                ' to close the connection. It closes the connection itself, then rethrows so the
                ' outer handler still reports the error.
                Try
                    Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Catch
                    myConnection.Close()
                    Throw
                End Try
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
        ''' Loads every result set of lgk_GetFailures into a new DataSet, with PortalID passed
        ''' through as in GetFailuresSR. On error it returns a DataSet holding one empty table named
        ''' "blank", so callers reading Tables(0) get zero rows instead of an index error.
        ''' </summary>
        Public Function GetFailuresDS(Optional ByVal PortalID As Integer = -1) As DataSet
            Try
                Dim ds As DataSet
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetFailures", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.SelectCommand.Parameters.Add(paramPortalID)

                ds = New DataSet
                ' Fill opens the connection itself when it finds it closed and closes it again
                ' afterwards, so no explicit Open is needed before it.
                myCommand.Fill(ds)
                myConnection.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim dsFalse As New DataSet
                dsFalse.Tables.Add(New DataTable("blank"))
                Return dsFalse
            End Try

        End Function

        ''' <summary>
        ''' Same shape as GetFailuresDS, but calls lgk_GetFailuresByTime with a CreatedDate filter.
        ''' GetFailuresByTimeOBJ relies on this method for its data and on the "blank" fallback
        ''' table having zero rows.
        ''' </summary>
        Public Function GetFailuresByTimeDS(ByVal CreatedDate As Date, Optional ByVal PortalID As Integer = -1) As DataSet
            Try
                Dim ds As DataSet
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetFailuresByTime", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                myCommand.SelectCommand.Parameters.Add(paramCreatedDate)


                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.SelectCommand.Parameters.Add(paramPortalID)

                ds = New DataSet
                myCommand.Fill(ds)
                myConnection.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The fallback table has no columns, which is harmless because
                ' GetFailuresByTimeOBJ reads columns only when the row count is above zero.
                Dim dsFalse As New DataSet
                dsFalse.Tables.Add(New DataTable("blank"))
                Return dsFalse
            End Try

        End Function

        ''' <summary>
        ''' Fetches one failure by ID through lgk_GetSingleFailures and returns the reader that
        ''' ExecuteReaderOrClose produces; the caller must read and close it. On error the result is
        ''' Nothing, so callers need to test for it before calling Read.
        ''' </summary>
        Public Function GetSingleFailures(ByVal IDFailures As Integer) As SqlClient.SqlDataReader
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleFailures", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDFailures As New SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                myCommand.Parameters.Add(paramIDFailures)

                myConnection.Open()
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
        ''' Deletes one task row by ID through lgk_DeleteTasks. Like UpdateFailures, it returns True
        ''' whenever no exception is caught, whether or not a row existed.
        ''' </summary>
        Public Function DeleteTasks(ByVal IDTasks As Integer) As Boolean
            Dim flag As Boolean = True
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_DeleteTasks", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
                paramIDTasks.Value = IDTasks
                myCommand.Parameters.Add(paramIDTasks)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                flag = False
            End Try
            Return flag

        End Function
        ''' <summary>
        ''' Saves only the tasks whose IsDirty is True and returns how many saves reported a status
        ''' above 0; it returns -1 when the array itself is Nothing. For example, with 5 tasks, 3 of
        ''' them dirty, of which SaveTasks returns positive values for 2, the result is 2. ByRef
        ''' lets the caller's array variable be reassigned, but this method does not do so.
        ''' </summary>
        Public Function SaveAllTasks(ByRef objTasks As beldaVan.Transport.Tasks()) As Integer

            If objTasks Is Nothing Then Return -1
            Dim objSingle As beldaVan.Transport.Tasks
            Dim i As Integer = 0

            ' The Try wraps the whole loop, so the first exception stops the remaining saves and
            ' the count reached so far is returned. A Nothing element in the array also ends the
            ' loop this way, through the IsDirty access.
            Try
                For Each objSingle In objTasks
                    If objSingle.IsDirty = True Then
                        Dim status As Integer = SaveTasks(objSingle)
                        ' A status of 0 or below is treated as not saved and is not counted, but
                        ' the loop continues.
                        If status > 0 Then
                            i = i + 1
                        End If
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return i
        End Function
        ''' <summary>
        ''' Builds a single Tasks object from the first row of lgk_GetSingleTasks, copying 17
        ''' columns by name. It returns Nothing when the reader is Nothing, when there is no row, or
        ''' when any step fails. The reader is closed on every path through the Finally block.
        ''' </summary>
        Public Function GetSingleTasksOBJ(ByVal IDTasks As Integer) As beldaVan.Transport.Tasks
            Dim objTasks As beldaVan.Transport.Tasks = Nothing
            Dim dr As SqlDataReader = Nothing
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleTasks", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDTasks As New SqlParameter("@IDTasks", SqlDbType.Int, 4)
                paramIDTasks.Value = IDTasks
                myCommand.Parameters.Add(paramIDTasks)

                myConnection.Open()
                ' ExecuteReaderOrClose may hand back Nothing, which the next test covers; dr is
                ' declared outside the Try so that Finally can still reach it.
                dr = ExecuteReaderOrClose(myCommand)

                If Not dr Is Nothing Then
                    ' Only the first row is read; any further rows the procedure returns are
                    ' ignored.
                    If dr.Read Then
                        objTasks = New beldaVan.Transport.Tasks

                        ' Each assignment converts the column value to the property's type, so a
                        ' column value that cannot be converted throws, and the method then
                        ' returns Nothing.
                        objTasks.IDTasks = dr("IDTasks")
                        objTasks.CreatedByUsersID = dr("CreatedByUsersID")
                        objTasks.CreatedDate = dr("CreatedDate")
                        objTasks.PortalID = dr("PortalID")
                        objTasks.Scope = dr("Scope")
                        objTasks.ScopeID = dr("ScopeID")
                        objTasks.UsersID = dr("UsersID")
                        objTasks.TaskType = dr("TaskType")
                        objTasks.TaskItemID = dr("TaskItemID")
                        objTasks.TaskCode = dr("TaskCode")
                        objTasks.AppName = dr("AppName")
                        objTasks.Message = dr("Message")
                        objTasks.ExtendedInfo = dr("ExtendedInfo")
                        objTasks.Priority = dr("Priority")
                        objTasks.Status = dr("Status")
                        objTasks.Release = dr("Release")
                        objTasks.LastUpdated = dr("LastUpdated")

                    End If
                End If
            Catch ex As Exception
                ' Cleared so that an object left half-filled by a failed column conversion is
                ' never returned.
                objTasks = Nothing
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally
                ' Runs after success, empty results and errors alike, so the reader is released
                ' before the method returns.
                If Not dr Is Nothing Then
                    dr.Close()
                End If
            End Try
            Return objTasks
        End Function

#End Region



    End Class

End Namespace
