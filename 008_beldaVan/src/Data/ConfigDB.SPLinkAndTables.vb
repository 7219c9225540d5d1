' Data-access methods that read and write configuration link records and configuration table
' records through named stored procedures, using the connection string held by the base class.
' Each method builds a fresh connection and command and binds typed parameters. It then executes a
' non-query, returns an open data reader, fills a DataSet, or maps rows into Transport objects.
' The OBJ readers build on the DS readers, and SaveAllConfigTables passes each array element
' through SaveConfigTables, which picks insert or update by the record's ID. Methods wrapped in
' Try send failures to RaiseError when ThrowErrors is set, otherwise publish them through
' ExceptionManager, and then return a failure value; the other methods let exceptions reach the
' caller.
Option Strict On
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.HttpContext
Imports System.Reflection.Assembly
Imports Xheo.Licensing
Imports System.ComponentModel

Namespace Data

    Partial Public Class ConfigDB
        Inherits Base

#Region " ConfigSPLink functions "

        ''' <summary>
        ''' Updates one link row by ID and reports True unless some step throws. The stored
        ''' procedure's own outcome, such as how many rows matched, is not inspected, so a call that
        ''' reaches the database without error yields True.
        ''' </summary>
        Public Function UpdateConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Boolean
            Dim bSuccess As Boolean = True
            Try
                Dim objCN As New SqlConnection(ConnectionString)
                Dim objCmd As New SqlCommand("lgk_UpdateConfigSPLink", objCN)
                objCmd.CommandType = CommandType.StoredProcedure
                Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
                paramIDConfigSPLink.Value = IDConfigSPLink
                objCmd.Parameters.Add(paramIDConfigSPLink)
                Dim paramConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
                paramConfigTablesID.Value = ConfigTablesID
                objCmd.Parameters.Add(paramConfigTablesID)
                Dim paramConfigSPID As New SqlParameter("@ConfigSPID", SqlDbType.Int, 4)
                paramConfigSPID.Value = ConfigSPID
                objCmd.Parameters.Add(paramConfigSPID)
                ' LastUpdated is always stamped with this machine's local clock at call time
                ' rather than taken from the caller.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now()
                objCmd.Parameters.Add(paramLastUpdated)
                Dim paramForce As New SqlParameter("@Force", SqlDbType.Int, 4)
                paramForce.Value = Force
                objCmd.Parameters.Add(paramForce)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                objCmd.Parameters.Add(paramRelease)
                ' The connection has to be open before the command is handed to the execute
                ' helper. Opening it inside the Try means a failed open is caught and turns into a
                ' False result.
                objCN.Open()
                ExecuteNonQueryAndClose(objCmd)
            Catch ex As System.Exception
                ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is
                ' published and swallowed. If RaiseError returns, the method falls through to
                ' report False either way.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bSuccess = False
            End Try
            Return bSuccess
        End Function

        Public Function FlipConfigSPLinkRelease(ByVal IDConfigSPLink As Integer) As Integer
            Dim iValue As Integer
            Try
                Dim objCN As New SqlConnection(ConnectionString)
                Dim objCmd As New SqlCommand("lgk_FlipConfigSPLinkRelease", objCN)
                objCmd.CommandType = CommandType.StoredProcedure
                Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
                paramIDConfigSPLink.Value = IDConfigSPLink
                objCmd.Parameters.Add(paramIDConfigSPLink)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                objCmd.Parameters.Add(paramRelease)
                objCN.Open()
                ExecuteNonQueryAndClose(objCmd)
                ' Output parameters are populated only after execution completes, so this read
                ' must follow the execute call. A NULL output would make CInt throw, and the Catch
                ' then turns that into 0.
                iValue = CInt(paramRelease.Value)
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                iValue = 0
            End Try
            Return iValue
        End Function

        Public Function CopyConfigSPLink(ByVal IDConfigSPLink As Integer) As Integer
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_CopyConfigSPLink", objCN)
            objCmd.CommandType = CommandType.StoredProcedure
            Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
            paramIDConfigSPLink.Value = IDConfigSPLink
            objCmd.Parameters.Add(paramIDConfigSPLink)
            Dim param_newIDConfigSPLink As New SqlParameter("@New_IDConfigSPLink", SqlDbType.Int, 4)
            param_newIDConfigSPLink.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(param_newIDConfigSPLink)
            objCN.Open()
            ExecuteNonQueryAndClose(objCmd)
            Return CInt(param_newIDConfigSPLink.Value)
        End Function

        ''' <summary>
        ''' Returns all link rows as a forward-only reader. The connection is left open because a
        ''' SqlDataReader needs it for as long as rows are read, so the caller must close the
        ''' returned reader when done.
        ''' </summary>
        Public Function GetConfigSPLinkSR() As SqlDataReader
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_GetConfigSPLink", objCN)
            ' set up command object for stored procedure
            objCmd.CommandType = CommandType.StoredProcedure
            objCN.Open()
            Return ExecuteReaderOrClose(objCmd)
        End Function

        ''' <summary>
        ''' Maps every row of GetConfigSPLinkDS into a Transport.ConfigSPLink array in view order.
        ''' An empty result gives Nothing rather than a zero-length array, so callers must test for
        ''' Nothing in both the empty case and the failure case.
        ''' </summary>
        Public Function GetConfigSPLinkOBJ() As beldaVan.Transport.ConfigSPLink()
            Try
                Dim objDV As New DataView(GetConfigSPLinkDS().Tables(0))
                If objDV.Count > 0 Then
                    ' VB array bounds are upper indexes, so Count - 1 sizes the array exactly; for
                    ' 3 rows this declares objResults(2), which holds indexes 0 through 2.
                    Dim objResults(objDV.Count - 1) As beldaVan.Transport.ConfigSPLink
                    Dim drv As DataRowView
                    Dim iCounter As Integer = 0
                    For Each drv In objDV
                        ' Each column is converted strictly. A DBNull in any of them makes its
                        ' conversion throw, and the whole call then returns Nothing instead of a
                        ' partial array.
                        objResults(iCounter) = New beldaVan.Transport.ConfigSPLink( _
                            CInt(drv("IDConfigSPLink")), _
                            CInt(drv("ConfigTablesID")), _
                            CInt(drv("ConfigSPID")), _
                            CDate(drv("LastUpdated")), _
                            CInt(drv("Force")), _
                            CInt(drv("Release")))
                        iCounter += 1
                    Next

                    Return objResults
                Else
                    Return Nothing
                End If
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                'return Nothing object if error
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Loads all link rows into a DataSet. Fill opens the closed connection itself and returns
        ''' it to the closed state when finished, so no explicit Open is needed.
        ''' </summary>
        Public Function GetConfigSPLinkDS() As DataSet
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objDa As New SqlDataAdapter("lgk_GetConfigSPLink", objCN)
            ' set up command object for stored procedure
            objDa.SelectCommand.CommandType = CommandType.StoredProcedure
            ' create dataset for return
            Dim objDS As New DataSet
            objDa.Fill(objDS)
            objCN.Close()
            Return objDS
        End Function

        ''' <summary>
        ''' DataSet form of the per-table link query. GetConfigSPLinkSPSR runs the same procedure
        ''' with the same parameter but returns a reader.
        ''' </summary>
        Public Function GetConfigSPLinkSPDS(ByVal ConfigTablesID As Integer) As DataSet
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objDa As New SqlDataAdapter("lgk_GetConfigSPLinkSP", objCN)
            ' set up command object for stored procedure
            objDa.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            paramConfigTablesID.Value = ConfigTablesID
            objDa.SelectCommand.Parameters.Add(paramConfigTablesID)
            ' create dataset for return
            Dim objDS As New DataSet
            objDa.Fill(objDS)
            objCN.Close()
            Return objDS
        End Function

        ''' <summary>
        ''' Calls the flip procedure with an ID and an IsTable bit flag. An omitted IsTable becomes
        ''' False, because Nothing converts to a Boolean's default value.
        ''' </summary>
        Public Sub FlipConfigSPLinkSP(ByVal ID As Integer, Optional ByVal IsTable As Boolean = Nothing)
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_FlipConfigSPLinkType", objCN)
            objCmd.CommandType = CommandType.StoredProcedure
            ' Parameters
            Dim param0 As New SqlParameter("@ID", SqlDbType.Int, 4)
            param0.Value = ID
            objCmd.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@IsTable", SqlDbType.Bit, 1)
            ' CInt(True) is -1 in VB, so Math.Abs maps True to 1 and False to 0, the values a bit
            ' parameter expects.
            param1.Value = Math.Abs(CInt(IsTable))
            objCmd.Parameters.Add(param1)
            objCN.Open()
            ExecuteNonQueryAndClose(objCmd)
        End Sub

        ''' <summary>
        ''' Uses the same ID and IsTable binding as FlipConfigSPLinkSP but runs the delete
        ''' procedure. Errors are not caught here and reach the caller.
        ''' </summary>
        Public Sub DeleteConfigSPLinkSP(ByVal ID As Integer, Optional ByVal IsTable As Boolean = Nothing)
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_DeleteConfigSPLinkType", objCN)
            objCmd.CommandType = CommandType.StoredProcedure
            ' Parameters
            Dim param0 As New SqlParameter("@ID", SqlDbType.Int, 4)
            param0.Value = ID
            objCmd.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@IsTable", SqlDbType.Bit, 1)
            param1.Value = Math.Abs(CInt(IsTable))
            objCmd.Parameters.Add(param1)
            objCN.Open()
            ExecuteNonQueryAndClose(objCmd)
        End Sub

#End Region

#Region " ConfigSPLinkTable functions "

        ''' <summary>
        ''' Fetches the link rows for one stored procedure ID into a DataSet, passing FlipOff as a
        ''' 0/1 bit. Omitting FlipOff sends 0.
        ''' </summary>
        Public Function GetConfigSPLinkTableDS(ByVal ConfigSPID As Integer, Optional ByVal FlipOff As Boolean = Nothing) As DataSet
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objDa As New SqlDataAdapter("lgk_GetConfigSPLinkTable", objCN)
            ' set up command object for stored procedure
            objDa.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramConfigSPID As New SqlParameter("@ConfigSPID", SqlDbType.Int, 4)
            paramConfigSPID.Value = ConfigSPID
            objDa.SelectCommand.Parameters.Add(paramConfigSPID)
            Dim paramFlipOff As New SqlParameter("@FlipOff", SqlDbType.Bit, 1)
            ' Uses the same mapping as FlipConfigSPLinkSP: True becomes 1 and False becomes 0,
            ' since CInt(True) is -1.
            paramFlipOff.Value = Math.Abs(CInt(FlipOff))
            objDa.SelectCommand.Parameters.Add(paramFlipOff)
            ' create dataset for return
            Dim objDS As New DataSet
            objDa.Fill(objDS)
            objCN.Close()
            Return objDS
        End Function

        ''' <summary>
        ''' Reader form of GetConfigSPLinkTableDS with identical parameters. The returned reader
        ''' depends on the connection opened here staying open while it is read.
        ''' </summary>
        Public Function GetConfigSPLinkTableSR(ByVal ConfigSPID As Integer, Optional ByVal FlipOff As Boolean = Nothing) As SqlDataReader
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_GetConfigSPLinkTable", objCN)
            ' set up command object for stored procedure
            objCmd.CommandType = CommandType.StoredProcedure
            Dim paramConfigSPID As New SqlParameter("@ConfigSPID", SqlDbType.Int, 4)
            paramConfigSPID.Value = ConfigSPID
            objCmd.Parameters.Add(paramConfigSPID)
            Dim paramFlipOff As New SqlParameter("@FlipOff", SqlDbType.Bit, 1)
            paramFlipOff.Value = Math.Abs(CInt(FlipOff))
            objCmd.Parameters.Add(paramFlipOff)
            objCN.Open()
            Return ExecuteReaderOrClose(objCmd)
        End Function

        ''' <summary>
        ''' Runs the delete-off procedure for one stored procedure ID. It returns nothing and has no
        ''' error handling of its own.
        ''' </summary>
        Public Sub DeleteConfigSPLinkOff(ByVal ConfigSPID As Integer)
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_DeleteConfigSPLinkOff", objCN)
            objCmd.CommandType = CommandType.StoredProcedure
            ' Parameters
            Dim paramConfigSPID As New SqlParameter("@ConfigSPID", SqlDbType.Int, 4)
            paramConfigSPID.Value = ConfigSPID
            objCmd.Parameters.Add(paramConfigSPID)
            objCN.Open()
            ExecuteNonQueryAndClose(objCmd)
        End Sub
#End Region

#Region " ConfigSPLinkSP functions "

        ''' <summary>
        ''' Reader counterpart of GetConfigSPLinkSPDS, filtering by configuration table ID.
        ''' </summary>
        Public Function GetConfigSPLinkSPSR(ByVal ConfigTablesID As Integer) As SqlDataReader
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_GetConfigSPLinkSP", objCN)
            ' set up command object for stored procedure
            objCmd.CommandType = CommandType.StoredProcedure
            Dim paramConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            paramConfigTablesID.Value = ConfigTablesID
            objCmd.Parameters.Add(paramConfigTablesID)
            objCN.Open()
            Return ExecuteReaderOrClose(objCmd)
        End Function

        ''' <summary>
        ''' Returns a reader for one link row selected by ID; the caller reads it and closes it.
        ''' </summary>
        Public Function GetSingleConfigSPLink(ByVal IDConfigSPLink As Integer) As SqlDataReader
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_GetSingleConfigSPLink", objCN)
            ' set up command object for stored procedure
            objCmd.CommandType = CommandType.StoredProcedure
            Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
            paramIDConfigSPLink.Value = IDConfigSPLink
            objCmd.Parameters.Add(paramIDConfigSPLink)
            objCN.Open()
            Return ExecuteReaderOrClose(objCmd)
        End Function



#End Region

#Region "ConfigTables"
        ''' <summary>
        ''' Reader form of GetConfigTablesDS for the tables of one configuration.
        ''' </summary>
        Public Function GetConfigTablesSR(ByVal ConfigID As Integer) As SqlDataReader
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_GetConfigTables", objCN)
            ' set up command object for stored procedure
            objCmd.CommandType = CommandType.StoredProcedure
            Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objCmd.Parameters.Add(paramConfigID)
            objCN.Open()
            Return ExecuteReaderOrClose(objCmd)
        End Function

        ''' <summary>
        ''' Follows the same mapping pattern as GetConfigSPLinkOBJ, over the tables of one
        ''' configuration. It returns Nothing for an empty result or any error, and otherwise one
        ''' ConfigTables per row in view order.
        ''' </summary>
        Public Function GetConfigTablesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigTables()
            Try
                Dim objDV As New DataView(GetConfigTablesDS(ConfigID).Tables(0))
                If objDV.Count > 0 Then
                    Dim objResults(objDV.Count - 1) As beldaVan.Transport.ConfigTables
                    Dim drv As DataRowView
                    Dim iCounter As Integer = 0
                    For Each drv In objDV
                        ' Text columns use CStr and textImage uses CBool. A NULL in Description,
                        ' fileGroup or any other column therefore throws and sends the whole call
                        ' to the Catch, which returns Nothing.
                        objResults(iCounter) = New beldaVan.Transport.ConfigTables( _
                            CInt(drv("IDConfigTables")), _
                            CInt(drv("ConfigID")), _
                            CStr(drv("Title")), _
                            CStr(drv("Name")), _
                            CInt(drv("Translated")), _
                            CInt(drv("Logging")), _
                            CInt(drv("Release")), _
                            CDate(drv("LastUpdated")), _
                            CInt(drv("tblVersion")), _
                            CStr(drv("Description")), _
                             CBool(drv("textImage")), _
                             CStr(drv("fileGroup")), CInt(drv("Clone")))
                        iCounter += 1
                    Next

                    Return objResults
                Else
                    Return Nothing
                End If
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                'return Nothing object if error
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a DataSet with the tables of one configuration; GetConfigTablesOBJ maps its
        ''' results from this DataSet.
        ''' </summary>
        Public Function GetConfigTablesDS(ByVal ConfigID As Integer) As DataSet
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objDa As New SqlDataAdapter("lgk_GetConfigTables", objCN)
            ' set up command object for stored procedure
            objDa.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objDa.SelectCommand.Parameters.Add(paramConfigID)
            ' create dataset for return
            Dim objDS As New DataSet
            objDa.Fill(objDS)
            objCN.Close()
            Return objDS
        End Function

        ''' <summary>
        ''' Looks up a table record by its name rather than its ID. The parameter is declared as
        ''' NVarChar with size 50, so a longer name is cut to its first 50 characters when sent.
        ''' </summary>
        Public Function GetSingleConfigTablesSR(ByVal Tablename As String) As SqlDataReader
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objCmd As New SqlCommand("lgk_GetSingleConfigTablesByName", objCN)
            ' set up command object for stored procedure
            objCmd.CommandType = CommandType.StoredProcedure
            Dim paramTablename As New SqlParameter("@Tablename", SqlDbType.NVarChar, 50)
            paramTablename.Value = Tablename
            objCmd.Parameters.Add(paramTablename)
            objCN.Open()
            Return ExecuteReaderOrClose(objCmd)
        End Function

        ''' <summary>
        ''' Fills a DataSet from the complete stored procedure listing of one configuration. There
        ''' is no error handling, so failures propagate to the caller.
        ''' </summary>
        Public Function GetConfigCompleteSPDS(ByVal ConfigID As Integer) As DataSet
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objDa As New SqlDataAdapter("lgk_GetConfigCompleteSP", objCN)
            ' set up command object for stored procedure
            objDa.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objDa.SelectCommand.Parameters.Add(paramConfigID)
            ' create dataset for return
            Dim objDS As New DataSet
            objDa.Fill(objDS)
            objCN.Close()
            Return objDS
        End Function

        ''' <summary>
        ''' Companion to GetConfigCompleteSPDS that returns the complete table listing for the same
        ''' configuration ID.
        ''' </summary>
        Public Function GetConfigCompleteTablesDS(ByVal ConfigID As Integer) As DataSet
            Dim objCN As New SqlConnection(ConnectionString)
            Dim objDa As New SqlDataAdapter("lgk_GetConfigCompleteTables", objCN)
            ' set up command object for stored procedure
            objDa.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objDa.SelectCommand.Parameters.Add(paramConfigID)
            ' create dataset for return
            Dim objDS As New DataSet
            objDa.Fill(objDS)
            objCN.Close()
            Return objDS
        End Function

        ''' <summary>
        ''' Deletes one table record by ID and returns True unless an exception occurs; the number
        ''' of rows affected is not checked.
        ''' </summary>
        Public Function DeleteConfigTables(ByVal IDConfigTables As Integer) As Boolean
            Dim bSuccess As Boolean = True
            Try
                Dim objCN As New SqlConnection(ConnectionString)
                Dim objCmd As New SqlCommand("lgk_DeleteConfigTables", objCN)
                objCmd.CommandType = CommandType.StoredProcedure
                Dim paramIDConfigTables As New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
                paramIDConfigTables.Value = IDConfigTables
                objCmd.Parameters.Add(paramIDConfigTables)
                objCN.Open()
                ExecuteNonQueryAndClose(objCmd)
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                bSuccess = False
            End Try
            Return bSuccess
        End Function

        ''' <summary>
        ''' Saves every element through SaveConfigTables and returns how many saves produced a
        ''' positive ID. A Nothing array returns -1, which sets it apart from an array whose saves
        ''' all failed (0).
        ''' </summary>
        Public Function SaveAllConfigTables(ByRef objConfigTables() As beldaVan.Transport.ConfigTables) As Integer
            If objConfigTables Is Nothing Then
                Return -1
            End If
            Dim objConfigTable As beldaVan.Transport.ConfigTables
            Dim iValue As Integer = 0
            Try
                ' Nothing elements save as 0 and are not counted. For example, an array of four
                ' where one element is Nothing and the other three save gives 3.
                For Each objConfigTable In objConfigTables
                    If SaveConfigTables(objConfigTable) > 0 Then
                        iValue += 1
                    End If
                Next
            Catch ex As System.Exception
                ' An exception stops the loop at that element. If RaiseError returns, the count of
                ' saves completed before the exception is still returned.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return iValue
        End Function

        ''' <summary>
        ''' Reads one table record by ID straight from a reader into a new ConfigTables. The result
        ''' stays Nothing when no row matches or when anything fails.
        ''' </summary>
        Public Function GetSingleConfigTablesOBJ(ByVal IDConfigTables As Integer) As beldaVan.Transport.ConfigTables
            Dim objConfigTable As beldaVan.Transport.ConfigTables = Nothing
            Try
                Dim objCN As New SqlConnection(ConnectionString)
                Dim objCmd As New SqlCommand("lgk_GetSingleConfigTables", objCN)
                objCmd.CommandType = CommandType.StoredProcedure
                Dim paramIDConfigTables As New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
                paramIDConfigTables.Value = IDConfigTables
                objCmd.Parameters.Add(paramIDConfigTables)
                objCN.Open()
                Dim objDR As SqlDataReader = ExecuteReaderOrClose(objCmd)
                ' The helper's result is checked for Nothing before use, and the inner Finally
                ' closes the reader even when a column conversion throws.
                If Not objDR Is Nothing Then
                    Try
                        ' Only the first row is read; any further rows returned for the same ID
                        ' are ignored.
                        If objDR.Read Then
                            objConfigTable = New beldaVan.Transport.ConfigTables()
                            objConfigTable.IDConfigTables = CInt(objDR("IDConfigTables"))
                            objConfigTable.ConfigID = CInt(objDR("ConfigID"))
                            objConfigTable.Title = CStr(objDR("Title"))
                            objConfigTable.Name = CStr(objDR("Name"))
                            objConfigTable.Translated = CInt(objDR("Translated"))
                            objConfigTable.Logging = CInt(objDR("Logging"))
                            objConfigTable.Release = CInt(objDR("Release"))
                            objConfigTable.LastUpdated = CDate(objDR("LastUpdated"))
                            objConfigTable.tblVersion = CInt(objDR("tblVersion"))
                            objConfigTable.Description = CStr(objDR("Description"))
                            objConfigTable.textImage = CBool(objDR("textImage"))
                            objConfigTable.fileGroup = CStr(objDR("fileGroup"))
                            objConfigTable.Clone = CInt(objDR("Clone"))
                        End If
                    Finally
                        objDR.Close()
                    End Try
                End If
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any partly filled object is discarded, so an error never returns a
                ' half-populated record.
                objConfigTable = Nothing
            End Try
            Return objConfigTable
        End Function

        ''' <summary>
        ''' DataSet form of the single-table lookup by ID, with its own error handling.
        ''' </summary>
        Public Function GetSingleConfigTablesDS(ByVal IDConfigTables As Integer) As DataSet
            Try
                Dim objCN As New SqlConnection(ConnectionString)
                Dim objDa As New SqlDataAdapter("lgk_GetSingleConfigTables", objCN)
                ' set up command object for stored procedure
                objDa.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDConfigTables As New SqlParameter("@IDConfigTables", SqlDbType.Int, 4)
                paramIDConfigTables.Value = IDConfigTables
                objDa.SelectCommand.Parameters.Add(paramIDConfigTables)
                ' create dataset for return
                Dim objDS As New DataSet
                objDa.Fill(objDS)
                objCN.Close()
                Return objDS
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure this returns a DataSet holding one empty table named blank. Callers
                ' that index Tables(0) therefore still find a table instead of failing.
                Dim objDS As New DataSet()
                objDS.Tables.Add(New DataTable("blank"))
                Return objDS
            End Try
        End Function

        ''' <summary>
        ''' Inserts or updates one table record depending on its ID. It returns the record's ID, or
        ''' 0 when nothing was saved or an error occurred.
        ''' </summary>
        Public Function SaveConfigTables(ByRef objConfigTables As beldaVan.Transport.ConfigTables) As Integer
            Dim iValue As Integer = 0

            ' A Nothing argument returns 0 without touching the database.
            If objConfigTables Is Nothing Then
                Return iValue
            End If

            Try
                ' An ID of zero or below marks a record not yet stored. For example, with ID 0 the
                ' add call runs; if it returns 17, the object's ID becomes 17 and 17 is returned.
                If objConfigTables.IDConfigTables <= 0 Then
                    iValue = AddConfigTables(objConfigTables.ConfigID, objConfigTables.Title, objConfigTables.Name, objConfigTables.Translated, objConfigTables.Logging, objConfigTables.Release, objConfigTables.tblVersion, objConfigTables.Description, objConfigTables.textImage, objConfigTables.fileGroup, objConfigTables.Clone)
                    objConfigTables.IDConfigTables = iValue
                Else
                    ' For an existing ID, the update's Boolean result decides the outcome: True
                    ' returns the unchanged ID, and False leaves 0.
                    If UpdateConfigTables(objConfigTables.IDConfigTables, objConfigTables.ConfigID, objConfigTables.Title, objConfigTables.Name, objConfigTables.Translated, objConfigTables.Logging, objConfigTables.Release, objConfigTables.tblVersion, objConfigTables.Description, objConfigTables.textImage, objConfigTables.fileGroup, objConfigTables.Clone) Then
                        iValue = objConfigTables.IDConfigTables
                    End If
                End If
            Catch ex As System.Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Errors always collapse to 0, the same value as an unsaved record, and
                ' SaveAllConfigTables does not count either one.
                iValue = 0
            End Try
            Return iValue
        End Function
#End Region

    End Class

End Namespace
