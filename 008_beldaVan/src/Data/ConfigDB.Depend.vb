Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
	Partial Public Class ConfigDB
		Inherits Base

#Region "Config Depend"

        ''' <summary>
        ''' Gets a Single Config Depend Object
        ''' </summary>
        ''' <param name="IDConfigDepend"></param>
        ''' <returns>objConfigDepend</returns>
        ''' <remarks></remarks>
        Public Function GetSingleConfigDependOBJ(ByVal IDConfigDepend As Integer) As beldaVan.Transport.ConfigDepend
            Dim objConfigDepend As beldaVan.Transport.ConfigDepend = Nothing
            ' The connection and command are not disposed. Only closing the reader releases the
            ' connection.
            Dim result As SqlDataReader = Nothing
            Try
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(Me.ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleConfigDepend", myConnection)
                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDConfigDepend As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                parameterIDConfigDepend.Value = IDConfigDepend
                myCommand.Parameters.Add(parameterIDConfigDepend)
                ' Execute the command
                myConnection.Open()
                ' With CloseConnection, closing this reader also closes myConnection. The
                ' connection is not closed anywhere else on the success path.
                result = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                ' Iterate through results, Transport Object 
                If Not result Is Nothing AndAlso result.Read Then
                    objConfigDepend = New beldaVan.Transport.ConfigDepend ' User object data
                    ' These assignments convert Item's Object values by late binding. A DBNull in
                    ' a string or numeric column throws at that line. The object is already
                    ' created by then, so the handler discards the partly filled object.
                    objConfigDepend.IDConfigDepend = result.Item("IDConfigDepend")
                    objConfigDepend.ConfigID = result.Item("ConfigID")
                    objConfigDepend.Title = result.Item("Title")
                    objConfigDepend.Name = result.Item("Name")
                    objConfigDepend.qpGUID = result.Item("qpGUID")
                    objConfigDepend.cMajor = result.Item("cMajor")
                    objConfigDepend.cMinor = result.Item("cMinor")
                    objConfigDepend.cRev = result.Item("cRev")
                    objConfigDepend.LastUpdated = result.Item("LastUpdated")
                    objConfigDepend.Description = result.Item("Description")
                    objConfigDepend.Notes = result.Item("Notes")
                End If
                ' This also closes the connection, through CloseConnection.
                If Not result Is Nothing Then result.Close()

            Catch ex As Exception
                If Not result Is Nothing Then result.Close()
                objConfigDepend = Nothing
                ' When ThrowErrors is False the exception is published and the method continues
                ' with its fallback result. The same pattern is used in every handler in this
                ' region.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' The result is Nothing when no row matched or when an error occurred.
            Return objConfigDepend
        End Function


        ''' <summary>
        ''' Returns a single ConfigDepend as a DataSet
        ''' </summary>
        ''' <param name="IDConfigDepend"></param>
        ''' <returns>Dataset</returns>
        ''' <remarks></remarks>
        Public Function GetSingleConfigDependDS(ByVal IDConfigDepend As Integer) As DataSet
            Try
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(Me.ConnectionString)
                ' Fill opens and closes the connection itself because it is closed when Fill
                ' starts.
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleConfigDepend", myConnection)
                ' Mark the Command as a SPROC
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterContactNo As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                parameterContactNo.Value = IDConfigDepend
                myCommand.SelectCommand.Parameters.Add(parameterContactNo)
                Dim result As New DataSet()
                myCommand.Fill(result)
                ' Return datatable for easy binding
                myConnection.Close()
                Return result
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On error the result holds one empty table named "blank", so callers that index
                ' Tables(0) still get a table.
                Dim dtsBlank As New DataSet
                dtsBlank.Tables.Add(New DataTable("blank"))
                Return dtsBlank
            End Try
        End Function


        ''' <summary>
        ''' Convinience function to Add or Update ConfigDepend from Object supplied
        ''' Based on whether or not the Object has an ID assigned
        ''' </summary>
        ''' <param name="objConfigDepend"></param>
        ''' <returns>Saved Id</returns>
        ''' <remarks></remarks>
        Public Function SaveConfigDepend(ByRef objConfigDepend As beldaVan.Transport.ConfigDepend) As Integer
            Dim intRet As Integer = 0


            ' A Nothing object returns 0 without touching the database.
            If objConfigDepend Is Nothing Then
                Return intRet
            End If

            ' Call Add Based on Existence of Object ID
            Try

                ' A zero or negative ID means the record is new and is inserted. Any positive ID
                ' is treated as existing and updated. Because the object is passed ByRef, the
                ' caller's object receives the new ID after an insert. If the insert fails, that
                ' ID is 0, so the next save inserts again.
                If objConfigDepend.IDConfigDepend <= 0 Then
                    'add call
                    intRet = AddConfigDepend( _
                                objConfigDepend.ConfigID, _
                                objConfigDepend.Title, _
                                objConfigDepend.Name, _
                                objConfigDepend.qpGUID, _
                                objConfigDepend.cMajor, _
                                objConfigDepend.cMinor, _
                                objConfigDepend.cRev, _
                                objConfigDepend.Description, _
                                objConfigDepend.Notes _
                            )

                    'update the object id value with new id.
                    objConfigDepend.IDConfigDepend = intRet
                Else
                    'update call
                    If UpdateConfigDepend( _
                                objConfigDepend.IDConfigDepend, _
                                objConfigDepend.ConfigID, _
                                objConfigDepend.Title, _
                                objConfigDepend.Name, _
                                objConfigDepend.qpGUID, _
                                objConfigDepend.cMajor, _
                                objConfigDepend.cMinor, _
                                objConfigDepend.cRev, _
                                objConfigDepend.Description, _
                                objConfigDepend.Notes _
                            ) Then
                        'save was successful
                        intRet = objConfigDepend.IDConfigDepend
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' This keeps the result at 0 after an error, even if the add had already assigned
                ' a value.
                intRet = 0
            End Try

            Return intRet
        End Function

        ''' <summary>
        ''' Adds a ConfigDepend to the DB
        ''' </summary>
        ''' <param name="ConfigID"></param>
        ''' <param name="Title"></param>
        ''' <param name="Name"></param>
        ''' <param name="qpGUID"></param>
        ''' <param name="cMajor"></param>
        ''' <param name="cMinor"></param>
        ''' <param name="cRev"></param>
        ''' <param name="Description"></param>
        ''' <param name="Notes"></param>
        ''' <returns>New ConfigDepend ID</returns>
        ''' <remarks></remarks>
        Public Function AddConfigDepend(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Integer
            Dim myConnection As SqlConnection = Nothing
            Try
                ' Create Instance of Connection and Command Object
                myConnection = New SqlConnection(Me.ConnectionString)
                Dim myCommand As New SqlCommand("lgk_AddConfigDepend", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDConfigDepend As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                ' The procedure must set this output. Its Value stays unset until ExecuteNonQuery
                ' completes.
                parameterIDConfigDepend.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDConfigDepend)

                Dim parameterConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                parameterConfigID.Value = ConfigID
                myCommand.Parameters.Add(parameterConfigID)

                ' Size caps what SqlClient sends. A longer Title is cut to 150 characters rather
                ' than rejected. The same applies to Name (50), qpGUID (40), Description (2000)
                ' and Notes (4000).
                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                ' A Nothing string is not sent as SQL NULL. The parameter counts as not supplied,
                ' so the procedure's default applies, or the call fails if it has none.
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)

                Dim parameterName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                parameterName.Value = Name
                myCommand.Parameters.Add(parameterName)

                Dim parameterqpGUID As New SqlParameter("@qpGUID", SqlDbType.NVarChar, 40)
                parameterqpGUID.Value = qpGUID
                myCommand.Parameters.Add(parameterqpGUID)

                Dim parametercMajor As New SqlParameter("@cMajor", SqlDbType.Int, 4)
                parametercMajor.Value = cMajor
                myCommand.Parameters.Add(parametercMajor)

                Dim parametercMinor As New SqlParameter("@cMinor", SqlDbType.Int, 4)
                parametercMinor.Value = cMinor
                myCommand.Parameters.Add(parametercMinor)

                Dim parametercRev As New SqlParameter("@cRev", SqlDbType.Int, 4)
                parametercRev.Value = cRev
                myCommand.Parameters.Add(parametercRev)

                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' The timestamp comes from this server's local clock, not the database clock and
                ' not UTC.
                parameterLastUpdated.Value = Now()
                myCommand.Parameters.Add(parameterLastUpdated)

                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)

                Dim parameterNotes As New SqlParameter("@Notes", SqlDbType.NVarChar, 4000)
                parameterNotes.Value = Notes
                myCommand.Parameters.Add(parameterNotes)

                ' Execute the command
                myConnection.Open()
                myCommand.ExecuteNonQuery()
                ' The output Value is converted to Integer on return. If the procedure leaves it
                ' DBNull, that conversion throws and the catch returns 0.
                myConnection.Close()

                ' Return Newly Created Id
                Return parameterIDConfigDepend.Value

            Catch ex As Exception
                If Not myConnection Is Nothing Then myConnection.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Updates a ConfigDepend in the DB
        ''' </summary>
        ''' <param name="IDConfigDepend"></param>
        ''' <param name="ConfigID"></param>
        ''' <param name="Title"></param>
        ''' <param name="Name"></param>
        ''' <param name="qpGUID"></param>
        ''' <param name="cMajor"></param>
        ''' <param name="cMinor"></param>
        ''' <param name="cRev"></param>
        ''' <param name="Description"></param>
        ''' <param name="Notes"></param>
        ''' <returns>Boolean: True if successful</returns>
        ''' <remarks></remarks>
        Public Function UpdateConfigDepend(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Boolean
            Dim blnSuccess As Boolean = True
            Dim myConnection As SqlConnection = Nothing
            Try
                ' Create Instance of Connection and Command Object
                myConnection = New SqlConnection(Me.ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateConfigDepend", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDConfigDepend As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                parameterIDConfigDepend.Value = IDConfigDepend
                myCommand.Parameters.Add(parameterIDConfigDepend)

                Dim parameterConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                parameterConfigID.Value = ConfigID
                myCommand.Parameters.Add(parameterConfigID)

                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)

                Dim parameterName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                parameterName.Value = Name
                myCommand.Parameters.Add(parameterName)

                Dim parameterqpGUID As New SqlParameter("@qpGUID", SqlDbType.NVarChar, 40)
                parameterqpGUID.Value = qpGUID
                myCommand.Parameters.Add(parameterqpGUID)

                Dim parametercMajor As New SqlParameter("@cMajor", SqlDbType.Int, 4)
                parametercMajor.Value = cMajor
                myCommand.Parameters.Add(parametercMajor)

                Dim parametercMinor As New SqlParameter("@cMinor", SqlDbType.Int, 4)
                parametercMinor.Value = cMinor
                myCommand.Parameters.Add(parametercMinor)

                Dim parametercRev As New SqlParameter("@cRev", SqlDbType.Int, 4)
                parametercRev.Value = cRev
                myCommand.Parameters.Add(parametercRev)

                ' Set from this server's local clock on every update. Any value held on the
                ' transport object is never sent.
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parameterLastUpdated.Value = Now()
                myCommand.Parameters.Add(parameterLastUpdated)

                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)

                Dim parameterNotes As New SqlParameter("@Notes", SqlDbType.NVarChar, 4000)
                parameterNotes.Value = Notes
                myCommand.Parameters.Add(parameterNotes)

                ' Execute the command
                myConnection.Open()
                ' The row count from ExecuteNonQuery is ignored. True means only that no exception
                ' occurred, so an ID that matches no row still returns True.
                myCommand.ExecuteNonQuery()
                myConnection.Close()

            Catch ex As Exception
                If Not myConnection Is Nothing Then myConnection.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reached only through the catch, so False always means an exception was caught
                ' here.
                blnSuccess = False
            End Try
            Return blnSuccess
        End Function

        ''' <summary>
        ''' Copy a ConfigDepend
        ''' </summary>
        ''' <param name="IDConfigDepend"></param>
        ''' <returns>New ConfigDepend ID</returns>
        ''' <remarks></remarks>
        Public Function CopyConfigDepend(ByVal IDConfigDepend As Integer) As Integer
            Dim myConnection As SqlConnection = Nothing
            Try
                ' Create Instance of Connection and Command Object
                myConnection = New SqlConnection(Me.ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CopyConfigDepend", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDConfigDepend As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                parameterIDConfigDepend.Value = IDConfigDepend
                myCommand.Parameters.Add(parameterIDConfigDepend)

                Dim parameterNew_IDConfigDepend As New SqlParameter("@New_IDConfigDepend", SqlDbType.Int, 4)
                ' The procedure returns the copy's ID here. The ID passed in is only the source
                ' record.
                parameterNew_IDConfigDepend.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterNew_IDConfigDepend)

                ' Execute the command
                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

                ' Return value using output parameter for stored procedure
                Return parameterNew_IDConfigDepend.Value

            Catch ex As Exception
                If Not myConnection Is Nothing Then myConnection.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' 0 is the failure value for the add and copy methods. Callers cannot tell it
                ' apart from a real ID of 0.
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' 	 Gets all ConfigDepend For a given Config
        ''' </summary>
        ''' <param name="ConfigID"></param>
        ''' <returns>SqlDataReader</returns>
        ''' <remarks></remarks>
        Public Function GetConfigDependSR(ByVal ConfigID As Integer) As SqlDataReader
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetConfigDepend", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            parameterConfigID.Value = ConfigID
            myCommand.Parameters.Add(parameterConfigID)

            ' Execute the command
            myConnection.Open()

            ' update the data reader with current results
            Dim result As SqlDataReader = ExecuteReaderOrClose(myCommand)

            ' Errors are passed on to the caller without being published. The caller
            ' owns the reader and must close it, which also closes the connection.
            Return result
        End Function

        ''' <summary>
        ''' Gets ConfigDepends for a given config based on config id
        ''' </summary>
        ''' <param name="ConfigID"></param>
        ''' <returns>An Array of ConfigDepend Objects</returns>
        ''' <remarks></remarks>
        Public Function GetConfigDependOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigDepend()
            Try
                ' Errors from GetConfigDependDS are caught by this method's handler and are
                ' published or raised here.
                Dim myDataSet As DataSet = GetConfigDependDS(ConfigID)
                ' Tables(0) throws if the procedure returned no result set. The catch then returns
                ' Nothing.
                Dim dvView As New DataView(myDataSet.Tables(0))
                ' Zero rows give Nothing, not an empty array, so callers must check for Nothing.
                If dvView.Count > 0 Then
                    ' The upper bound is Count - 1. For example, 3 rows give indices 0 to 2.
                    Dim objConfigDependArray(dvView.Count - 1) As beldaVan.Transport.ConfigDepend
                    Dim intCount As Integer = 0
                    Dim drvRowView As DataRowView
                    For Each drvRowView In dvView ' ConfigDepend
                        ' CStr, CInt and CDate throw on DBNull. One null column in any row makes
                        ' the whole call return Nothing.
                        objConfigDependArray(intCount) = New beldaVan.Transport.ConfigDepend( _
                            CInt(drvRowView("IDConfigDepend")), _
                            CInt(drvRowView("ConfigID")), _
                            CStr(drvRowView("Title")), _
                            CStr(drvRowView("Name")), _
                            CStr(drvRowView("qpGUID")), _
                            CInt(drvRowView("cMajor")), _
                            CInt(drvRowView("cMinor")), _
                            CInt(drvRowView("cRev")), _
                            CDate(drvRowView("LastUpdated")), _
                            CStr(drvRowView("Description")), _
                            CStr(drvRowView("Notes")) _
                        )
                        intCount += 1
                    Next
                    Return objConfigDependArray
                End If

                ' Reached only when the query returned zero rows.
                Return Nothing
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
        '''     Returns a list of ConfigDepend for a given Config as a DataSet
        ''' </summary>
        ''' <param name="ConfigID"></param>
        ''' <returns>Dataset</returns>
        ''' <remarks></remarks>
        Public Function GetConfigDependDS(ByVal ConfigID As Integer) As DataSet
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            ' Fill opens the connection and closes it again because it was closed on entry. There
            ' is no Try, so errors go to the caller, which is GetConfigDependOBJ.
            Dim myCommand As New SqlDataAdapter("lgk_GetConfigDepend", myConnection)
            ' Mark the Command as a SPROC
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            parameterConfigID.Value = ConfigID
            myCommand.SelectCommand.Parameters.Add(parameterConfigID)
            Dim result As New DataSet()
            myCommand.Fill(result)
            ' Return datatable for easy binding
            myConnection.Close()
            Return result
        End Function


        ''' <summary>
        '''             Returns a single ConfigDepend as a SqlDataReader
        ''' </summary>
        ''' <param name="IDConfigDepend"></param>
        ''' <returns>SQLDataReader</returns>
        ''' <remarks></remarks>
        Public Function GetSingleConfigDepend(ByVal IDConfigDepend As Integer) As SqlDataReader
            ' On success the caller owns the reader and must close it, which also closes the
            ' connection. On error the result is Nothing.
            Dim myConnection As SqlConnection = Nothing
            Try
                ' Create Instance of Connection and Command Object
                myConnection = New SqlConnection(Me.ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleConfigDepend", myConnection)
                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDConfigDepend As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                parameterIDConfigDepend.Value = IDConfigDepend
                myCommand.Parameters.Add(parameterIDConfigDepend)
                ' Execute the command
                myConnection.Open()
                Dim result As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                ' Return Datareader
                Return result
            Catch ex As Exception
                If Not myConnection Is Nothing Then myConnection.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

#End Region


	End Class
End Namespace
