' Wraps the page-state stored procedures: each method builds a SqlCommand or SqlDataAdapter on
' ConnectionString, binds typed parameters and runs one procedure. UpdatePageState,
' FlipPageStateRelease and CopyPageState write, returning a success flag or an output parameter.
' The read methods return either a live SqlDataReader or a filled DataSet. Every method catches
' all exceptions, reports them through RaiseError or ExceptionManager.Publish depending on
' ThrowErrors, and then returns a fallback value instead of rethrowing.
#Region " Imports "

Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports Xheo.Licensing

#End Region

Namespace Data

    Partial Public Class ElementsDB
        Inherits Base
#Region " Page States "

        Public Function UpdatePageState(ByVal IDPageState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModulesID As Integer, ByVal Sort As Integer, ByVal psPaneName As String, ByVal psCollapsible As Integer, ByVal psDockable As Integer, ByVal Release As Integer) As Boolean
            Dim _UPD As Boolean = True
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_UpdatePageState", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
                paramIDPageState.Value = IDPageState
                cmd.Parameters.Add(paramIDPageState)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                cmd.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                cmd.Parameters.Add(paramCreatedDate)

                Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                paramUsersID.Value = UsersID
                cmd.Parameters.Add(paramUsersID)

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                cmd.Parameters.Add(paramElementsID)

                Dim paramModulesID As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
                paramModulesID.Value = ModulesID
                cmd.Parameters.Add(paramModulesID)

                Dim paramSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                paramSort.Value = Sort
                cmd.Parameters.Add(paramSort)

                ' Size 50 limits what is sent for the pane name.
                Dim parampsPaneName As New SqlParameter("@psPaneName", SqlDbType.NVarChar, 50)
                parampsPaneName.Value = psPaneName
                cmd.Parameters.Add(parampsPaneName)

                Dim parampsCollapsible As New SqlParameter("@psCollapsible", SqlDbType.Int, 4)
                parampsCollapsible.Value = psCollapsible
                cmd.Parameters.Add(parampsCollapsible)

                Dim parampsDockable As New SqlParameter("@psDockable", SqlDbType.Int, 4)
                parampsDockable.Value = psDockable
                cmd.Parameters.Add(parampsDockable)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                cmd.Parameters.Add(paramRelease)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Date.Today carries only the date at midnight local time, so an update made at
                ' 15:42 is stored with 00:00 of that day; the caller cannot supply this value.
                paramLastUpdated.Value = Date.Today
                cmd.Parameters.Add(paramLastUpdated)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
            Catch ex As Exception
                ' With ThrowErrors set, RaiseError fires the ErrorMessage event rather than
                ' rethrowing; otherwise the exception is published to the Exception Management
                ' block. Either way execution falls through to the fallback return.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' False is the only failure signal the caller receives.
                _UPD = False
            End Try
            Return _UPD
        End Function

        Public Function FlipPageStateRelease(ByVal IDPageState As Integer) As Integer
            Dim _result As Integer
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_FlipPageStateRelease", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
                paramIDPageState.Value = IDPageState
                cmd.Parameters.Add(paramIDPageState)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' Output only, so no input value is set; it is read back after the call.
                paramRelease.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramRelease)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' Value is an Object converted implicitly to Integer, so a DBNull output fails the
                ' conversion, lands in the catch and yields 0.
                _result = paramRelease.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                _result = 0
            End Try
            Return _result
        End Function

        Public Function CopyPageState(ByVal IDPageState As Integer) As Integer
            Dim _result As Integer
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_CopyPageState", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
                paramIDPageState.Value = IDPageState
                cmd.Parameters.Add(paramIDPageState)

                Dim paramNewIDPageState As New SqlParameter("@New_IDPageState", SqlDbType.Int, 4)
                paramNewIDPageState.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramNewIDPageState)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                _result = paramNewIDPageState.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                _result = 0
            End Try
            Return _result
        End Function

        ''' <summary>
        ''' Returns an open SqlDataReader over lgk_GetPageState for one element and user. This
        ''' method never closes the connection it opens, so the caller owns the reader and must
        ''' close it. On failure it returns Nothing.
        ''' </summary>
        Public Function GetPageStateSR(ByVal ElementsID As Integer, ByVal UsersID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetPageState", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                cmd.Parameters.Add(paramElementsID)

                Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                paramUsersID.Value = UsersID
                cmd.Parameters.Add(paramUsersID)

                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                ' CInt(True) is -1 in Visual Basic, so Math.Abs maps True to 1 and False to 0 for
                ' the Bit parameter.
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                cmd.Parameters.Add(paramShowAll)

                conn.Open()
                GetPageStateSR = ExecuteReaderOrClose(cmd)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                GetPageStateSR = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Same procedure and parameters as GetPageStateSR, but the results are fully buffered into
        ''' a DataSet, so no open connection is handed to the caller.
        ''' </summary>
        Public Function GetPageStateDS(ByVal ElementsID As Integer, ByVal UsersID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim adapter As New SqlDataAdapter("lgk_GetPageState", conn)
                adapter.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                adapter.SelectCommand.Parameters.Add(paramElementsID)

                Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                paramUsersID.Value = UsersID
                adapter.SelectCommand.Parameters.Add(paramUsersID)

                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                adapter.SelectCommand.Parameters.Add(paramShowAll)

                Dim result As New DataSet
                ' Fill opens the closed connection itself and closes it again afterwards.
                adapter.Fill(result)
                conn.Close()

                GetPageStateDS = result
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim result As New DataSet
                ' The fallback DataSet holds one empty table named "blank", so callers reading
                ' Tables(0) get zero rows instead of a null reference.
                result.Tables.Add(New DataTable("blank"))
                GetPageStateDS = result
            End Try
        End Function

        ''' <summary>
        ''' Returns a reader over lgk_GetSinglePageState for one ID. As in GetPageStateSR, the
        ''' connection stays with the returned reader, and failure yields Nothing.
        ''' </summary>
        Public Function GetSinglePageState(ByVal IDPageState As Integer) As SqlDataReader
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSinglePageState", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDPageState As New SqlParameter("@IDPageState", SqlDbType.Int, 4)
                paramIDPageState.Value = IDPageState
                cmd.Parameters.Add(paramIDPageState)

                conn.Open()
                GetSinglePageState = ExecuteReaderOrClose(cmd)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                GetSinglePageState = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Takes no parameters and uses the same buffered read and "blank" table fallback as
        ''' GetPageStateDS.
        ''' </summary>
        Public Function GetElementStartPagesDS() As DataSet

            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim adapter As New SqlDataAdapter("lgk_GetElementStartPages", conn)
                adapter.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim result As New DataSet
                adapter.Fill(result)
                conn.Close()

                GetElementStartPagesDS = result
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim result As New DataSet
                result.Tables.Add(New DataTable("blank"))
                GetElementStartPagesDS = result
            End Try
        End Function
#End Region
    End Class

End Namespace
