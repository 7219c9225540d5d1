' Wraps a set of stored procedures for configuration style attributes as methods on the ConfigDB
' class. The methods can flip an attribute's release value, copy an attribute, or read attributes
' as a data reader, a DataSet or an array of Transport.ConfigStyleAttr objects. The array method
' is built on the DataSet method. Every method handles errors the same way: ThrowErrors chooses
' between RaiseError and ExceptionManager.Publish, and then the method returns its fallback value.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data

    Partial Public Class ConfigDB
        Inherits Base

#Region " Config Style Attribute "
        'Config Style Attr Release Flip
        Public Function FlipConfigStyleAttrRelease(ByVal IDConfigStyleAttr As Integer) As Integer
            Try
                Dim sqlConn As New SqlClient.SqlConnection(ConnectionString)
                Dim sqlComm As New SqlClient.SqlCommand("lgk_FlipConfigStyleAttrRelease", sqlConn)
                sqlComm.CommandType = CommandType.StoredProcedure

                'Configuration Style Attribute ID
                Dim paramIDConfigStyleAttr As New SqlClient.SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
                paramIDConfigStyleAttr.Value = IDConfigStyleAttr
                sqlComm.Parameters.Add(paramIDConfigStyleAttr)

                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                ' The direction must be Output so the value the procedure writes back can be read
                ' once the command has run. It is read only after ExecuteNonQueryAndClose returns.
                paramRelease.Direction = ParameterDirection.Output
                sqlComm.Parameters.Add(paramRelease)

                sqlConn.Open()
                ExecuteNonQueryAndClose(sqlComm)

                ' If the procedure leaves @Release as DBNull, CInt throws here. The Catch block
                ' then handles it like any other error.
                Return CInt(paramRelease.Value)

            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Returning Nothing from an Integer function gives 0, so a caller that does not
                ' throw sees a release value of 0 after a failure.
                Return Nothing
            End Try
        End Function

        'Copy Config Style Attribute
        Public Function CopyConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As Integer
            Try
                Dim sqlConn As New SqlClient.SqlConnection(ConnectionString)
                Dim sqlComm As New SqlClient.SqlCommand("lgk_CopyConfigStyleAttr", sqlConn)
                sqlComm.CommandType = CommandType.StoredProcedure

                'Configuration Style Attribute ID
                Dim paramIDConfigStyleAttr As New SqlClient.SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
                paramIDConfigStyleAttr.Value = IDConfigStyleAttr
                sqlComm.Parameters.Add(paramIDConfigStyleAttr)

                ' This is the output slot where the procedure reports the ID of the newly created
                ' copy.
                Dim paramNew_IDConfigStyleAttr As New SqlClient.SqlParameter("@New_IDConfigStyleAttr", SqlDbType.Int, 4)
                paramNew_IDConfigStyleAttr.Direction = ParameterDirection.Output
                sqlComm.Parameters.Add(paramNew_IDConfigStyleAttr)

                sqlConn.Open()
                ExecuteNonQueryAndClose(sqlComm)

                ' On success this returns the new row's ID. On failure the Catch returns Nothing,
                ' which becomes 0 for an Integer.
                Return CInt(paramNew_IDConfigStyleAttr.Value)

            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return Nothing
            End Try
        End Function

        'This method accesses the database to retrieve configuration style attributes
        Public Function GetConfigStyleAttrSR() As SqlDataReader
            Try
                Dim sqlConn As New SqlConnection(ConnectionString)
                Dim sqlComm As New SqlCommand("lgk_GetConfigStyleAttr", sqlConn)
                sqlComm.CommandType = CommandType.StoredProcedure

                sqlConn.Open()
                ' sqlConn is not closed here on success. The returned reader is the only remaining
                ' handle to it, so callers should close the reader.
                Return ExecuteReaderOrClose(sqlComm)
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return Nothing
            End Try

        End Function

        'This method gets the configuration style attributes and returns an object
        Public Function GetConfigStyleAttrOBJ() As Transport.ConfigStyleAttr()
            Dim row As DataRowView
            Dim configStyleAttrs As Transport.ConfigStyleAttr()
            Try
                ' If the query fails, GetConfigStyleAttrDS returns a DataSet with one empty
                ' "blank" table. ds.Tables(0) therefore still exists, and dv.Count is 0.
                Dim ds As DataSet = GetConfigStyleAttrDS()
                Dim dv As DataView = New DataView(ds.Tables(0))
                ' No rows, including the error fallback above, gives Nothing rather than an empty
                ' array.
                If dv.Count > 0 Then
                    ' VB array bounds are upper bounds. For example, 3 rows gives New
                    ' ConfigStyleAttr(2), which holds indexes 0 to 2, one slot per row.
                    configStyleAttrs = New Transport.ConfigStyleAttr(dv.Count - 1) {}
                    Dim idx As Integer = 0
                    For Each row In dv
                        ' CType throws on a DBNull in any of these columns. The Catch then returns
                        ' Nothing for the whole array, not a partial result.
                        configStyleAttrs(idx) = _
                            New Transport.ConfigStyleAttr(CType(row("IDConfigStyleAttr"), Integer), _
                                                          CType(row("ConfigStylesID"), Integer), _
                                                          CType(row("StyleType"), Integer), _
                                                          CType(row("StyleName"), String), _
                                                          CType(row("StyleAdjust"), Integer), _
                                                          CType(row("StyleColor"), String), _
                                                          CType(row("StyleFile"), String), _
                                                          CType(row("StyleValue"), String), _
                                                          CType(row("StyleDefinition"), String), _
                                                          CType(row("Release"), Integer), _
                                                          CType(row("LastUpdated"), Date))
                        idx = idx + 1
                    Next
                    Return configStyleAttrs
                Else
                    Return Nothing
                End If

            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return Nothing
            End Try
        End Function

        'This method gets the configuration style attributes and returns a dataset
        Public Function GetConfigStyleAttrDS() As DataSet
            Try
                Dim sqlConn As New SqlClient.SqlConnection(ConnectionString)
                Dim sqlcmd As New SqlClient.SqlDataAdapter("lgk_GetConfigStyleAttr", sqlConn)
                sqlcmd.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim ds As DataSet = New DataSet
                ' Fill opens the closed connection itself and closes it again when it finishes.
                ' The Close call below leaves it closed either way.
                sqlcmd.Fill(ds)
                sqlConn.Close()
                Return ds
            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' The fallback keeps one table at index 0, so callers such as
                ' GetConfigStyleAttrOBJ that index Tables(0) do not fail on an empty collection.
                Dim ds As New DataSet
                'only way I've found to get around empty tables
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        'Config Style Attr
        Public Function GetSingleConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As SqlDataReader
            Try
                Dim sqlConn As New SqlConnection(ConnectionString)
                Dim sqlComm As New SqlCommand("lgk_GetSingleConfigStyleAttr", sqlConn)
                sqlComm.CommandType = CommandType.StoredProcedure

                'Configuration Style Attribute ID
                Dim paramIDConfigStyleAttr As New SqlClient.SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
                ' This ID selects which attribute row the procedure returns. The reader may come
                ' back with no rows if nothing matches.
                paramIDConfigStyleAttr.Value = IDConfigStyleAttr
                sqlComm.Parameters.Add(paramIDConfigStyleAttr)

                sqlConn.Open()
                ' As with GetConfigStyleAttrSR, the connection is left open with the returned
                ' reader, and the caller is responsible for closing that reader.
                Return ExecuteReaderOrClose(sqlComm)

            Catch e As Exception
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Callers must check the result for Nothing before reading from it, because this
                ' is what they get when an error is published rather than raised.
                Return Nothing
            End Try
        End Function

#End Region

    End Class
End Namespace
