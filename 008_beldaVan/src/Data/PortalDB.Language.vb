' Gives PortalDB its data access for language records and failure records, with each database call
' running one stored procedure over a new SqlConnection built from ConnectionString. The save
' methods send a Transport object to the add call or the update call depending on whether its ID
' is positive, and they write a new ID back onto that same object. The list methods load a DataSet
' and turn each row into a Transport object. Readers are returned open with
' CommandBehavior.CloseConnection, so each connection stays open until the caller closes the
' reader. Each method catches its own exceptions and passes them to RaiseError when ThrowErrors is
' set, or publishes them otherwise; it then returns 0, False, Nothing, a DataSet holding one empty
' table, or, for SaveAllFailures, the count reached so far.
Namespace Data

    Partial Public Class PortalDB
        Inherits Base

#Region "Language functions"
#Region "Objects"
        ''' <summary>
        ''' Inserts when IDLanguage is zero or negative and updates otherwise, returning the row's
        ''' ID or 0. On insert, the returned ID is stored on the object even when it is 0, so after
        ''' a failed insert the object keeps a non-positive ID and the next save takes the insert
        ''' path again.
        ''' </summary>
        Public Function SaveLanguage(ByRef objLanguage As Transport.Language) As Integer
            Dim result As Integer = 0
            ' A Nothing object returns 0 at once, before any database work, and is not reported as
            ' an error.
            If objLanguage Is Nothing Then
                Return result
            End If
            Try
                ' Example: a new object with IDLanguage 0 goes to AddLanguage; if the procedure
                ' hands back 12, the object's IDLanguage becomes 12 and 12 is returned, so saving
                ' it again takes the update path.
                If objLanguage.IDLanguage <= 0 Then
                    result = AddLanguage(objLanguage.PortalID, objLanguage.Title, objLanguage.CharSet, objLanguage.ContentType, objLanguage.ContentCode, objLanguage.fontDefault, objLanguage.fontAdd, objLanguage.Release)
                    objLanguage.IDLanguage = result
                Else
                    ' UpdateLanguage reports False only after catching an exception, so a result
                    ' of 0 here means the update threw, and the object's ID is left as it was.
                    If UpdateLanguage(objLanguage.IDLanguage, objLanguage.PortalID, objLanguage.Title, objLanguage.CharSet, objLanguage.ContentType, objLanguage.ContentCode, objLanguage.fontDefault, objLanguage.fontAdd, objLanguage.Release) Then
                        result = objLanguage.IDLanguage
                    End If
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Reached when something in the Try block throws and RaiseError returns; the
                ' caller then sees 0, the same value as a Nothing input.
                result = 0
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Builds an array with one Transport.Language per row of the first table from
        ''' GetLanguageDS, in the order the procedure returns the rows. PortalID and ShowAll are
        ''' passed straight through to the procedure.
        ''' </summary>
        Public Function GetLanguageOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Transport.Language()
            Try
                ' GetLanguageDS returns at least one table, which is the empty blank table after a
                ' failure, so Tables(0) exists here and a failed read just yields zero rows.
                Dim dv As New DataView(GetLanguageDS(PortalID, ShowAll).Tables(0))
                ' No rows give Nothing rather than an empty array, so callers must test for
                ' Nothing before looping.
                If dv.Count > 0 Then
                    Dim objLanguage(dv.Count - 1) As Transport.Language
                    Dim i As Integer = 0
                    Dim drv As DataRowView
                    For Each drv In dv
                        ' Each of the ten columns is cast with CType, so a DBNull in any of them
                        ' throws InvalidCastException, and the Catch turns that into Nothing for
                        ' the whole list rather than skipping the row.
                        objLanguage(i) = New Transport.Language(CType(drv("IDLanguage"), Integer), CType(drv("PortalID"), Integer), CType(drv("Title"), String), CType(drv("CharSet"), String), CType(drv("ContentType"), String), CType(drv("ContentCode"), String), CType(drv("fontDefault"), String), CType(drv("fontAdd"), String), CType(drv("Release"), Integer), CType(drv("LastUpdated"), DateTime))
                        i += 1
                    Next
                    Return objLanguage
                Else : Return Nothing : End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function
#End Region

#Region "Overload Methods"
        Public Function AddLanguage(ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Integer
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_AddLanguage", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                ' Output-only, so no Value is set; it is read back only after ExecuteNonQuery
                ' completes.
                Dim paramIDLanguage As New SqlClient.SqlParameter("@IDLanguage", SqlDbType.Int, 4)
                paramIDLanguage.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(paramIDLanguage)
                Dim paramPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                Cmd.Parameters.Add(paramPortalID)
                ' Each NVarChar parameter is declared with size 50, which caps the length of the
                ' text sent for Title, CharSet, ContentType, ContentCode and the two font values.
                Dim paramTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 50)
                paramTitle.Value = Title
                Cmd.Parameters.Add(paramTitle)
                Dim paramCharSet As New SqlClient.SqlParameter("@CharSet", SqlDbType.NVarChar, 50)
                paramCharSet.Value = CharSet
                Cmd.Parameters.Add(paramCharSet)
                Dim paramContentType As New SqlClient.SqlParameter("@ContentType", SqlDbType.NVarChar, 50)
                paramContentType.Value = ContentType
                Cmd.Parameters.Add(paramContentType)
                Dim paramContentCode As New SqlClient.SqlParameter("@ContentCode", SqlDbType.NVarChar, 50)
                paramContentCode.Value = ContentCode
                Cmd.Parameters.Add(paramContentCode)
                Dim paramfontDefault As New SqlClient.SqlParameter("@fontDefault", SqlDbType.NVarChar, 50)
                paramfontDefault.Value = fontDefault
                Cmd.Parameters.Add(paramfontDefault)
                Dim paramfontAdd As New SqlClient.SqlParameter("@fontAdd", SqlDbType.NVarChar, 50)
                paramfontAdd.Value = fontAdd
                Cmd.Parameters.Add(paramfontAdd)
                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                Cmd.Parameters.Add(paramRelease)
                Dim paramLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now()
                Cmd.Parameters.Add(paramLastUpdated)
                ' The connection is opened only after all parameters are built, and it is closed
                ' right after the call, before the output value is read.
                Conn.Open()
                Cmd.ExecuteNonQuery()
                Conn.Close()
                ' If the procedure leaves @IDLanguage as NULL, CInt on DBNull throws and the Catch
                ' returns 0, the same as any other failure.
                Return CInt(paramIDLanguage.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' This 0 is also what SaveLanguage stores as the object's IDLanguage after a
                ' failed insert.
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Sends every field of an existing language row to lgk_UpdateLanguage, with LastUpdated
        ''' reset to Now().
        ''' </summary>
        Public Function UpdateLanguage(ByVal IDLanguage As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Boolean
            ' True is the default result and only the Return False in the Catch changes it, so the
            ' result tells whether the call threw, not how many rows the procedure changed.
            UpdateLanguage = True
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_UpdateLanguage", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                ' Unlike in AddLanguage, @IDLanguage is an input here and selects the row to
                ' change.
                Dim paramIDLanguage As New SqlClient.SqlParameter("@IDLanguage", SqlDbType.Int, 4)
                paramIDLanguage.Value = IDLanguage
                Cmd.Parameters.Add(paramIDLanguage)
                Dim paramPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                Cmd.Parameters.Add(paramPortalID)
                Dim paramTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 50)
                paramTitle.Value = Title
                Cmd.Parameters.Add(paramTitle)
                Dim paramCharSet As New SqlClient.SqlParameter("@CharSet", SqlDbType.NVarChar, 50)
                paramCharSet.Value = CharSet
                Cmd.Parameters.Add(paramCharSet)
                Dim paramContentType As New SqlClient.SqlParameter("@ContentType", SqlDbType.NVarChar, 50)
                paramContentType.Value = ContentType
                Cmd.Parameters.Add(paramContentType)
                Dim paramContentCode As New SqlClient.SqlParameter("@ContentCode", SqlDbType.NVarChar, 50)
                paramContentCode.Value = ContentCode
                Cmd.Parameters.Add(paramContentCode)
                Dim paramfontDefault As New SqlClient.SqlParameter("@fontDefault", SqlDbType.NVarChar, 50)
                paramfontDefault.Value = fontDefault
                Cmd.Parameters.Add(paramfontDefault)
                Dim paramfontAdd As New SqlClient.SqlParameter("@fontAdd", SqlDbType.NVarChar, 50)
                paramfontAdd.Value = fontAdd
                Cmd.Parameters.Add(paramfontAdd)
                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                Cmd.Parameters.Add(paramRelease)
                Dim paramLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now()
                Cmd.Parameters.Add(paramLastUpdated)
                Conn.Open()
                Cmd.ExecuteNonQuery()
                Conn.Close()
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
        End Function

        Public Function FlipLanguageRelease(ByVal IDLanguage As Integer) As Integer
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_FlipLanguageRelease", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDLanguage As New SqlClient.SqlParameter("@IDLanguage", SqlDbType.Int, 4)
                paramIDLanguage.Value = IDLanguage
                Cmd.Parameters.Add(paramIDLanguage)
                ' @Release is set up only as an output, so the method sends no Release value of
                ' its own.
                Dim paramRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(paramRelease)
                Conn.Open()
                Cmd.ExecuteNonQuery()
                Conn.Close()
                Return CInt(paramRelease.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Passes IDLanguage to lgk_CopyLanguage and reads back the ID that the procedure assigns
        ''' to the copy.
        ''' </summary>
        Public Function CopyLanguage(ByVal IDLanguage As Integer) As Integer ' returns new IDLanguage or 0 if failed
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_CopyLanguage", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDLanguage As New SqlClient.SqlParameter("@IDLanguage", SqlDbType.Int, 4)
                paramIDLanguage.Value = IDLanguage
                Cmd.Parameters.Add(paramIDLanguage)
                ' The new ID comes back through @New_IDLanguage; a DBNull there makes CInt throw,
                ' so the method returns 0 as it does for any failure.
                Dim paramNEW_IDLanguage As New SqlClient.SqlParameter("@New_IDLanguage", SqlDbType.Int, 4)
                paramNEW_IDLanguage.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(paramNEW_IDLanguage)
                Conn.Open()
                Cmd.ExecuteNonQuery()
                Conn.Close()
                Return CInt(paramNEW_IDLanguage.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

#Region "Different return types"
        ''' <summary>
        ''' Returns an open SqlDataReader over lgk_GetLanguage. Because of
        ''' CommandBehavior.CloseConnection, the connection closes only when the caller closes the
        ''' reader, so every caller must close it. On failure, Nothing is returned.
        ''' </summary>
        Public Function GetLanguageSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlClient.SqlDataReader
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_GetLanguage", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                Dim paramPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                Cmd.Parameters.Add(paramPortalID)
                Dim paramShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                ' In VB, CInt(True) is -1 and CInt(False) is 0, so Math.Abs maps ShowAll to the
                ' bit values 1 and 0: True gives Abs(-1) = 1.
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                Cmd.Parameters.Add(paramShowAll)
                Conn.Open()
                Return Cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetLanguage with the same PortalID and ShowAll parameters as
        ''' GetLanguageSR, so the reader form and the DataSet form return the same rows.
        ''' </summary>
        Public Function GetLanguageDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim da As New SqlClient.SqlDataAdapter("lgk_GetLanguage", Conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                da.SelectCommand.Parameters.Add(paramPortalID)
                Dim paramShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                da.SelectCommand.Parameters.Add(paramShowAll)
                Dim ds As New DataSet
                ' Fill opens the connection, which is still closed at this point, and closes it
                ' again when it finishes; the table it creates becomes Tables(0).
                da.Fill(ds)
                Conn.Close()
                Return ds
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                ' On failure, a DataSet with one empty table named blank is returned instead of
                ' Nothing, so callers such as GetLanguageOBJ can index Tables(0) and find zero
                ' rows.
                Dim dsFail As New DataSet
                dsFail.Tables.Add(New DataTable("blank"))
                Return dsFail
            End Try
        End Function
#End Region
#End Region
#End Region

#Region "GetSingle"
        ''' <summary>
        ''' Returns an open reader over lgk_GetSingleLanguage for one IDLanguage. The caller must
        ''' read it and close it, and closing it also closes the connection through
        ''' CommandBehavior.CloseConnection. Nothing is returned if opening or executing fails.
        ''' </summary>
        Public Function GetSingleLanguage(ByVal IDLanguage As Integer) As SqlClient.SqlDataReader
            Dim dr As SqlClient.SqlDataReader
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_GetSingleLanguage", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDLanguage As New SqlClient.SqlParameter("@IDLanguage", SqlDbType.Int, 4)
                paramIDLanguage.Value = IDLanguage
                Cmd.Parameters.Add(paramIDLanguage)
                Conn.Open()
                dr = Cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                dr = Nothing
            End Try
            Return dr
        End Function
#End Region

#Region "Failures Methods"
#Region "Delete Failures"
        ''' <summary>
        ''' Runs lgk_DeleteFailures for one ID and returns True unless an exception is caught; the
        ''' count from ExecuteNonQuery is not read, so an ID with no row also returns True.
        ''' </summary>
        Public Function DeleteFailures(ByVal IDFailures As Integer) As Boolean
            DeleteFailures = True
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_DeleteFailures", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDFailures As New SqlClient.SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                Cmd.Parameters.Add(paramIDFailures)
                Conn.Open()
                Cmd.ExecuteNonQuery()
                Conn.Close()
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
        End Function
#End Region

#Region "Save all"
        ''' <summary>
        ''' Saves each element through SaveFailures and counts the saves that returned an ID above
        ''' 0. A Nothing array gives -1, so -1 means there was no array while 0 means nothing was
        ''' saved. Example: for three elements where the second update fails, SaveFailures returns
        ''' 7, 0 and 9, and the result is 2; a Nothing element also returns 0 and is not counted.
        ''' </summary>
        Public Function SaveAllFailures(ByRef objFailures() As Transport.Failures) As Integer 'return the amount of success saves
            If objFailures Is Nothing Then
                Return -1
            End If

            Dim objF As Transport.Failures
            Dim result As Integer = 0
            Try
                ' Each element is handed to SaveFailures, which writes any new ID onto that same
                ' object, so after the loop the objects in the array carry their IDs.
                For Each objF In objFailures
                    Dim tResult As Integer = SaveFailures(objF)
                    If tResult > 0 Then : result += 1 : End If
                Next
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return result
        End Function
#End Region

#Region "SingleFailure"
        ''' <summary>
        ''' Reads one failure record from lgk_GetSingleFailures into a Transport.Failures field by
        ''' field, and returns Nothing when no row matches or when anything fails.
        ''' </summary>
        Public Function GetSingleFailuresOBJ(ByVal IDFailures As Integer) As Transport.Failures
            Dim objFailures As Transport.Failures = Nothing
            Dim dr As SqlClient.SqlDataReader = Nothing
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim Cmd As New SqlClient.SqlCommand("lgk_GetSingleFailures", Conn)
                Cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDFailures As New SqlClient.SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                Cmd.Parameters.Add(paramIDFailures)
                Conn.Open()
                dr = Cmd.ExecuteReader(CommandBehavior.CloseConnection)
                ' Only the first row is read; when dr.Read returns False there is no matching ID
                ' and the result stays Nothing.
                If Not dr Is Nothing AndAlso dr.Read Then
                    objFailures = New Transport.Failures
                    ' Every column goes through CType, so a DBNull in any of them throws, and the
                    ' Catch then discards the partly filled object.
                    objFailures.IDFailures = CType(dr("IDFailures"), Integer)
                    objFailures.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                    objFailures.CreatedDate = CType(dr("CreatedDate"), Date)
                    objFailures.PortalID = CType(dr("PortalID"), Integer)
                    objFailures.FailureType = CType(dr("FailureType"), Integer)
                    objFailures.CustomersID = CType(dr("CustomersID"), Integer)
                    objFailures.UsersID = CType(dr("UsersID"), Integer)
                    objFailures.ElementsID = CType(dr("ElementsID"), Integer)
                    objFailures.ModuleDefID = CType(dr("ModuleDefID"), Integer)
                    objFailures.ModulesID = CType(dr("ModulesID"), Integer)
                    objFailures.ErrorDate = CType(dr("ErrorDate"), Date)
                    objFailures.ErrorType = CType(dr("ErrorType"), String)
                    objFailures.ErrorTitle = CType(dr("ErrorTitle"), String)
                    objFailures.ErrorFilename = CType(dr("ErrorFilename"), String)
                    objFailures.ErrorTarget = CType(dr("ErrorTarget"), String)
                    objFailures.ErrorSource = CType(dr("ErrorSource"), String)
                    objFailures.StackTrace = CType(dr("StackTrace"), String)
                    objFailures.dllName = CType(dr("dllName"), String)
                    objFailures.dllMajor = CType(dr("dllMajor"), Integer)
                    objFailures.dllMinor = CType(dr("dllMinor"), Integer)
                    objFailures.dllRev = CType(dr("dllRev"), Integer)
                    objFailures.dllBuild = CType(dr("dllBuild"), Integer)
                    objFailures.articleGUID = CType(dr("articleGUID"), String)
                    objFailures.Resolved = CType(dr("Resolved"), Integer)
                    objFailures.Release = CType(dr("Release"), Integer)
                    objFailures.LastUpdated = CType(dr("LastUpdated"), Date)
                End If
                ' Closing the reader also closes the connection, because the reader was opened
                ' with CommandBehavior.CloseConnection.
                If Not dr Is Nothing Then : dr.Close() : End If
            Catch ex As Exception
                ' The reader is closed on the error path as well, and the result is reset so that
                ' a half-built object is never returned.
                If Not dr Is Nothing Then : dr.Close() : End If
                objFailures = Nothing
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return objFailures
        End Function

        ''' <summary>
        ''' Runs the same query as GetSingleFailuresOBJ but returns the result as a DataSet; on
        ''' failure it yields a DataSet holding one empty table named blank, as GetLanguageDS does.
        ''' </summary>
        Public Function GetSingleFailuresDS(ByVal IDFailures As Integer) As DataSet
            Try
                Dim Conn As New SqlClient.SqlConnection(ConnectionString)
                Dim da As New SqlClient.SqlDataAdapter("lgk_GetSingleFailures", Conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDFailures As New SqlClient.SqlParameter("@IDFailures", SqlDbType.Int, 4)
                paramIDFailures.Value = IDFailures
                da.SelectCommand.Parameters.Add(paramIDFailures)
                Dim ds As New DataSet
                da.Fill(ds)
                Conn.Close()
                Return ds
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If

                Dim dsFail As New DataSet
                dsFail.Tables.Add(New DataTable("blank"))
                Return dsFail
            End Try
        End Function
#End Region

#Region "All Objects"
        ''' <summary>
        ''' Uses the same add-or-update routing as SaveLanguage: an IDFailures of 0 or less calls
        ''' AddFailures and stores the returned ID on the object; otherwise it calls UpdateFailures
        ''' and returns the existing ID on success. LastUpdated is not passed to either call.
        ''' </summary>
        Public Function SaveFailures(ByRef objFailures As Transport.Failures) As Integer
            Dim result As Integer = 0
            ' A Nothing object returns 0, which SaveAllFailures counts as a failed save.
            If objFailures Is Nothing Then
                Return result
            End If
            Try
                ' Example: an object with IDFailures -1 is inserted; if AddFailures returns 0, the
                ' object's IDFailures becomes 0, so the object is still treated as new on the next
                ' save.
                If objFailures.IDFailures <= 0 Then
                    result = AddFailures(objFailures.CreatedByUsersID, objFailures.CreatedDate, objFailures.PortalID, objFailures.FailureType, objFailures.CustomersID, objFailures.UsersID, objFailures.ElementsID, objFailures.ModuleDefID, objFailures.ModulesID, objFailures.ErrorDate, objFailures.ErrorType, objFailures.ErrorTitle, objFailures.ErrorFilename, objFailures.ErrorTarget, objFailures.ErrorSource, objFailures.StackTrace, objFailures.dllName, objFailures.dllMajor, objFailures.dllMinor, objFailures.dllRev, objFailures.dllBuild, objFailures.articleGUID, objFailures.Resolved, objFailures.Release)
                    objFailures.IDFailures = result
                Else
                    If UpdateFailures(objFailures.IDFailures, objFailures.CreatedByUsersID, objFailures.CreatedDate, objFailures.PortalID, objFailures.FailureType, objFailures.CustomersID, objFailures.UsersID, objFailures.ElementsID, objFailures.ModuleDefID, objFailures.ModulesID, objFailures.ErrorDate, objFailures.ErrorType, objFailures.ErrorTitle, objFailures.ErrorFilename, objFailures.ErrorTarget, objFailures.ErrorSource, objFailures.StackTrace, objFailures.dllName, objFailures.dllMajor, objFailures.dllMinor, objFailures.dllRev, objFailures.dllBuild, objFailures.articleGUID, objFailures.Resolved, objFailures.Release) Then
                        result = objFailures.IDFailures
                    End If
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                result = 0
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Maps each row of Tables(0) from GetFailuresDS into a Transport.Failures through its full
        ''' constructor, in row order. No rows give Nothing instead of an empty array, and any cast
        ''' failure gives Nothing for the whole list.
        ''' </summary>
        Public Function GetFailuresOBJ(Optional ByVal PortalID As Integer = -1) As Transport.Failures()
            Try
                Dim dv As New DataView(GetFailuresDS(PortalID).Tables(0))
                If dv.Count > 0 Then
                    Dim objFailures(dv.Count - 1) As Transport.Failures
                    Dim i As Integer = 0
                    Dim drv As DataRowView
                    For Each drv In dv
                        ' The 26 arguments are positional, so these casts must stay in the same
                        ' order as the constructor's parameters; a DBNull in any column throws and
                        ' sends control to the Catch.
                        objFailures(i) = New Transport.Failures(CType(drv("IDFailures"), Integer), CType(drv("CreatedByUsersID"), Integer), CType(drv("CreatedDate"), Date), CType(drv("PortalID"), Integer), CType(drv("FailureType"), Integer), CType(drv("CustomersID"), Integer), CType(drv("UsersID"), Integer), CType(drv("ElementsID"), Integer), CType(drv("ModuleDefID"), Integer), CType(drv("ModulesID"), Integer), CType(drv("ErrorDate"), Date), CType(drv("ErrorType"), String), CType(drv("ErrorTitle"), String), CType(drv("ErrorFilename"), String), CType(drv("ErrorTarget"), String), CType(drv("ErrorSource"), String), CType(drv("StackTrace"), String), CType(drv("dllName"), String), CType(drv("dllMajor"), Integer), CType(drv("dllMinor"), Integer), CType(drv("dllRev"), Integer), CType(drv("dllBuild"), Integer), CType(drv("articleGUID"), String), CType(drv("Resolved"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
                        i += 1
                    Next
                    Return objFailures
                Else : Return Nothing : End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function
#End Region
#End Region
    End Class

End Namespace
