' Wraps the stored procedures behind user-to-role links and user preferences, with each call on a
' new SqlConnection built from ConnectionString. Reads come back in three forms: an open
' SqlDataReader that the caller must close, a DataSet filled through a SqlDataAdapter, or typed
' UserRoles and UserPreference objects. Saves go from SaveAllUserRoles to SaveUserRoles, which
' calls AddUserRoles or UpdateUserRoles depending on whether the object already has a key.
' AddUserToRole and DeleteUserByRole first resolve a role through GetSingleRoles and then call
' AddUserRoles or DeleteUserRoleByID. Members with a Try block send failures to RaiseError when
' ThrowErrors is True, otherwise to ExceptionManager.Publish, and then return a fallback value;
' members without one let the exception reach the caller.
#Region " Imports "
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace Data

	Partial Public Class UsersDB
		Inherits Base

#Region " UserRoles Methods "



        ''' <summary>
        ''' Runs lgk_CleanUserRoles for one user. There is no Catch block, so any database error
        ''' reaches the caller whatever ThrowErrors is set to.
        ''' </summary>
        Public Sub CleanUserRoles(ByVal UsersID As Integer)

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_CleanUserRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)
            ' The connection is opened here but never closed in this method, so every command run
            ' through ExecuteNonQueryAndClose arrives already open.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)


        End Sub

        ''' <summary>
        ''' Runs lgk_SetUserRoles with both keys. There is no Try block, so connection or procedure
        ''' errors go straight to the caller and skip the ThrowErrors handling.
        ''' </summary>
        Public Sub SetUserRoles(ByVal UsersID As Integer, ByVal RolesID As Integer)

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_SetUserRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)
            Dim parameterRolesID As SqlParameter = New SqlParameter("@RolesID", SqlDbType.Int, 4)
            parameterRolesID.Value = RolesID
            myCommand.Parameters.Add(parameterRolesID)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)


        End Sub

        ''' <summary>
        ''' Runs lgk_PrepUserRoles for one user. Like CleanUserRoles it has no Catch, so any failure
        ''' reaches the caller.
        ''' </summary>
        Public Sub PrepUserRoles(ByVal UsersID As Integer)

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_PrepUserRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)


        End Sub

        ''' <summary>
        ''' Deletes by the user and role pair rather than by the link row's own key, which is what
        ''' DeleteUserRoles takes. DeleteUserByRole calls this once it has resolved a role name to
        ''' an ID.
        ''' </summary>
        Public Sub DeleteUserRoleByID(ByVal UsersID As Integer, ByVal RolesID As Integer)

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteUserRoleByID", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)
            Dim parameterRolesID As SqlParameter = New SqlParameter("@RolesID", SqlDbType.Int, 4)
            parameterRolesID.Value = RolesID
            myCommand.Parameters.Add(parameterRolesID)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        End Sub

        Public Sub AddUserToRole(ByVal UsersID As Integer, ByVal RolesID As Integer)

            ' A UsersID of zero or below returns at once, with no role lookup and no write.
            If UsersID > 0 Then
                ' The role is looked up first so that only an ID found in the roles data is
                ' linked. If no row comes back, nothing is added.
                Dim mySR As SqlDataReader = GetSingleRoles(RolesID, -1)
                If mySR.Read Then
                    ' New links made this way always start with Release 1, Request 0 and an empty
                    ' RequestMessage. For example, AddUserToRole(12, 3) with role 3 found calls
                    ' AddUserRoles(12, 3, 1, 0, "").
                    AddUserRoles(UsersID, CInt(mySR("IDRoles")), 1, 0, "")
                End If
                ' The reader is closed only after AddUserRoles returns, so the lookup's connection
                ' stays open during the insert.
                mySR.Close()
            End If

        End Sub

		''' <summary>
		''' Works like the integer overload but finds the role through the string overload of
		''' GetSingleRoles, then writes the same default Release, Request and message values.
		''' </summary>
		Public Sub AddUserToRole(ByVal UsersID As Integer, ByVal RoleStr As String)

			If UsersID > 0 Then
				Dim mySR As SqlDataReader = GetSingleRoles(RoleStr)
				If mySR.Read Then
					AddUserRoles(UsersID, CInt(mySR("IDRoles")), 1, 0, "")
				End If
				mySR.Close()
			End If

		End Sub

		''' <summary>
		''' Turns a role string into an IDRoles value through GetSingleRoles and removes that pair.
		''' An unknown role string or a UsersID of zero or below does nothing.
		''' </summary>
		Public Sub DeleteUserByRole(ByVal UsersID As Integer, ByVal RoleStr As String)

            If UsersID > 0 Then
                Dim mySR As SqlDataReader = GetSingleRoles(RoleStr)
                If mySR.Read Then
                    DeleteUserRoleByID(UsersID, CInt(mySR("IDRoles")))
                End If
                mySR.Close()
            End If

        End Sub

		''' <summary>
		''' Returns True when the delete ran without an exception. A key that matches no row still
		''' counts as success, because the affected-row count is never checked.
		''' </summary>
		Public Function DeleteUserRoles(ByVal IDUserRoles As Integer) As Boolean

			Dim toReturn As Boolean = True

			Try
				Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
				Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteUserRoles", myConnection)
				myCommand.CommandType = CommandType.StoredProcedure
				Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
				parameterIDUserRoles.Value = IDUserRoles
				myCommand.Parameters.Add(parameterIDUserRoles)
				myConnection.Open()
				ExecuteNonQueryAndClose(myCommand)
			Catch ex As Exception
				If Me.ThrowErrors = True Then
					MyBase.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				toReturn = False
			End Try

			Return toReturn

		End Function

		''' <summary>
		''' Returns -1 for a Nothing array and otherwise the number of elements whose SaveUserRoles
		''' result was above zero. An empty array gives 0, and {new, existing, failed} gives 2.
		''' </summary>
		Public Function SaveAllUserRoles(ByRef objUserRoles() As UserRoles) As Integer

			If objUserRoles Is Nothing Then Return -1
			Dim objUserRole As UserRoles
			Dim count As Integer = 0

			Try
				' Elements are saved one by one with no transaction, so a failure partway leaves
				' the earlier saves in place. If an exception reaches the Catch, the loop stops
				' and the count so far is returned.
				For Each objUserRole In objUserRoles
					If SaveUserRoles(objUserRole) > 0 Then
						count += 1
					End If
				Next
			Catch ex As Exception
				If Me.ThrowErrors = True Then
					MyBase.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return count

		End Function

        ''' <summary>
        ''' Returns a filled UserRoles for the key, or Nothing when no row matches or an error is
        ''' handled, because the function then ends without a Return.
        ''' </summary>
        Public Function GetSingleUserRolesOBJ(ByVal IDUserRoles As Integer) As UserRoles

            Dim myDataReader As SqlDataReader = Nothing
            Try
                Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
                Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleUserRoles", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
                parameterIDUserRoles.Value = IDUserRoles
                myCommand.Parameters.Add(parameterIDUserRoles)
                myConnection.Open()
                myDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                If Not myDataReader Is Nothing Then
                    If myDataReader.Read() Then
                        Dim TheUserRoles As New UserRoles
                        ' Every column is cast directly, so a NULL in any of them raises an
                        ' InvalidCastException, which the Catch handles like any other failure.
                        TheUserRoles.IDUserRoles = CType(myDataReader("IDUserRoles"), Integer)
                        TheUserRoles.UsersID = CType(myDataReader("UsersID"), Integer)
                        TheUserRoles.RolesID = CType(myDataReader("RolesID"), Integer)
						TheUserRoles.Release = CType(myDataReader("Release"), Integer)
                        TheUserRoles.LastUpdated = CType(myDataReader("LastUpdated"), Date)
                        TheUserRoles.Request = CType(myDataReader("Request"), Integer)
                        TheUserRoles.RequestMessage = CType(myDataReader("RequestMessage"), String)
                        ' Closed here as well as in the Finally, so that a failing Close is still
                        ' handled by the Catch.
                        myDataReader.Close()
                        Return TheUserRoles
                    End If
                    myDataReader.Close()
                End If
            Catch ex As Exception
                If Me.ThrowErrors = True Then
                    MyBase.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally
                If Not myDataReader Is Nothing Then myDataReader.Close()
            End Try

        End Function

        ''' <summary>
        ''' Uses the same procedure as GetSingleUserRolesOBJ but returns the raw result set. Fill
        ''' opens and closes a closed connection itself, so the explicit Close below only guards the
        ''' case where it was left open.
        ''' </summary>
        Public Function GetSingleUserRolesDS(ByVal IDUserRoles As Integer) As DataSet

            Try
                Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
                Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetSingleUserRoles", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
                parameterIDUserRoles.Value = IDUserRoles
                myCommand.SelectCommand.Parameters.Add(parameterIDUserRoles)
                Dim myDataSet As New DataSet
                myCommand.Fill(myDataSet)
                myConnection.Close()
                Return myDataSet
            Catch ex As Exception
                If Me.ThrowErrors = True Then
                    MyBase.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the caller still gets a DataSet with one empty table named "blank",
                ' so code that reads Tables(0) finds zero rows instead of an index error.
                Dim myErrDataSet As New DataSet
                myErrDataSet.Tables.Add(New DataTable("blank"))
                Return myErrDataSet
            End Try

        End Function

		''' <summary>
		''' Returns the row's key on success and 0 on a Nothing argument or on failure. When
		''' ThrowErrors is set, whether 0 is returned depends on what RaiseError does.
		''' </summary>
		Public Function SaveUserRoles(ByRef objUserRoles As UserRoles) As Integer

			Dim toReturn As Integer = 0
			If objUserRoles Is Nothing Then Return toReturn

            Try
                ' A key of zero or below marks an unsaved object, which is inserted. Any positive
                ' key is treated as an existing row and updated.
                If objUserRoles.IDUserRoles <= 0 Then
                    toReturn = AddUserRoles(objUserRoles.UsersID, objUserRoles.RolesID, objUserRoles.Release, objUserRoles.Request, objUserRoles.RequestMessage)
                    ' The new key is written back into the object, so a second save of the same
                    ' object updates it. For example, if AddUserRoles returns 57, IDUserRoles
                    ' becomes 57 and 57 is returned. A failed insert returns 0, which also leaves
                    ' the key at 0.
                    objUserRoles.IDUserRoles = toReturn
                Else
                    ' On update the result is the object's own key when UpdateUserRoles reports
                    ' success, else 0, so SaveAllUserRoles only counts updates that did not throw.
                    If UpdateUserRoles(objUserRoles.IDUserRoles, objUserRoles.UsersID, objUserRoles.RolesID, objUserRoles.Release, objUserRoles.Request, objUserRoles.RequestMessage) Then
                        toReturn = objUserRoles.IDUserRoles
                    End If
                End If
            Catch ex As Exception
                If Me.ThrowErrors = True Then
                    MyBase.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing assigned to an Integer is 0, which is the same failure value used above.
                toReturn = Nothing
            End Try

			Return toReturn

		End Function

        Public Function AddUserRoles(ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Integer

            Try
                Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
                Dim myCommand As SqlCommand = New SqlCommand("lgk_AddUserRoles", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
                ' @IDUserRoles has no input value and is only read after the command runs. If the
                ' procedure leaves it NULL, the CInt below throws and the method returns 0 through
                ' the Catch.
                parameterIDUserRoles.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDUserRoles)
                Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                parameterUsersID.Value = UsersID
                myCommand.Parameters.Add(parameterUsersID)
                Dim parameterRolesID As SqlParameter = New SqlParameter("@RolesID", SqlDbType.Int, 4)
                parameterRolesID.Value = RolesID
                myCommand.Parameters.Add(parameterRolesID)
				Dim parameterRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
				parameterRelease.Value = Release
				myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is always stamped with the application server's local clock and
                ' never taken from the caller. UpdateUserRoles does the same.
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterRequest As SqlParameter = New SqlParameter("@Request", SqlDbType.Int, 4)
                parameterRequest.Value = Request
                myCommand.Parameters.Add(parameterRequest)
                Dim parameterRequestMessage As SqlParameter = New SqlParameter("@RequestMessage", SqlDbType.NVarChar, 500)
                parameterRequestMessage.Value = RequestMessage
                myCommand.Parameters.Add(parameterRequestMessage)
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' The output parameter is read only after ExecuteNonQueryAndClose returns, because
                ' its Value is filled in by the command's execution.
                AddUserRoles = CInt(parameterIDUserRoles.Value)
            Catch ex As Exception
                If Me.ThrowErrors = True Then
                    MyBase.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Returning Nothing from an Integer function yields 0, which SaveUserRoles treats
                ' as a failed insert.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Sends every field and overwrites the whole row, with LastUpdated reset to the current
        ''' time. It returns True unless an exception occurred, even when no row has the given
        ''' IDUserRoles.
        ''' </summary>
        Public Function UpdateUserRoles(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Boolean

            Dim toReturn As Boolean = True

            Try
                Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
                Dim myCommand As SqlCommand = New SqlCommand("lgk_UpdateUserRoles", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
                parameterIDUserRoles.Value = IDUserRoles
                myCommand.Parameters.Add(parameterIDUserRoles)
                Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
                parameterUsersID.Value = UsersID
                myCommand.Parameters.Add(parameterUsersID)
                Dim parameterRolesID As SqlParameter = New SqlParameter("@RolesID", SqlDbType.Int, 4)
                parameterRolesID.Value = RolesID
                myCommand.Parameters.Add(parameterRolesID)
				Dim parameterRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
				parameterRelease.Value = Release
				myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterRequest As SqlParameter = New SqlParameter("@Request", SqlDbType.Int, 4)
                parameterRequest.Value = Request
                myCommand.Parameters.Add(parameterRequest)
                Dim parameterRequestMessage As SqlParameter = New SqlParameter("@RequestMessage", SqlDbType.NVarChar, 500)
                parameterRequestMessage.Value = RequestMessage
                myCommand.Parameters.Add(parameterRequestMessage)
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If Me.ThrowErrors = True Then
                    MyBase.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                toReturn = False
            End Try

            Return toReturn

        End Function

        Public Function FlipUserRolesRelease(ByVal IDUserRoles As Integer) As Integer

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_FlipUserRolesRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
            parameterIDUserRoles.Value = IDUserRoles
            myCommand.Parameters.Add(parameterIDUserRoles)
			Dim parameterRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
			parameterRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterRelease)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

			Return CType(parameterRelease.Value, Integer)

		End Function

        ''' <summary>
        ''' Returns an open reader. Because of CommandBehavior.CloseConnection, the connection is
        ''' freed only when the caller closes that reader. Both flags are passed to lgk_GetUserRoles
        ''' with TheID.
        ''' </summary>
        Public Function GetUserRolesSR(ByVal TheID As Integer, Optional ByVal IsUser As Boolean = True, Optional ByVal ShowAll As Boolean = True) As SqlDataReader

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetUserRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
        	Dim parameterTheID As SqlParameter = New SqlParameter("@TheID", SqlDbType.Int, 4)
			parameterTheID.Value = TheID
			myCommand.Parameters.Add(parameterTheID)
			Dim parameterIsUser As SqlParameter = New SqlParameter("@IsUser", SqlDbType.Bit, 1)
			' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1 and False into 0,
			' the values a Bit parameter expects.
			parameterIsUser.Value = Math.Abs(CInt(IsUser))
			myCommand.Parameters.Add(parameterIsUser)
			Dim parameterShowAll As SqlParameter = New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
			parameterShowAll.Value = Math.Abs(CInt(ShowAll))
			myCommand.Parameters.Add(parameterShowAll)
			myConnection.Open()
			Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

		End Function

        ''' <summary>
        ''' Builds a typed array from GetUserRolesDS. It returns Nothing, not an empty array, both
        ''' when there are no rows and when a handled error occurs, so callers must check for
        ''' Nothing before looping.
        ''' </summary>
        Public Function GetUserRolesOBJ(ByVal TheID As Integer, Optional ByVal IsUser As Boolean = True, Optional ByVal ShowAll As Boolean = True) As UserRoles()

            Try
                Dim myDataSet As DataSet = GetUserRolesDS(TheID, IsUser, ShowAll)
                ' Only the first table of the result is used. Any extra result sets the procedure
                ' returns are ignored.
                Dim myDataView As New DataView(myDataSet.Tables(0))
                If myDataView.Count > 0 Then
                    ' The array's upper bound is Count - 1, so three rows give elements 0 through
                    ' 2, and counter fills them in view order.
                    Dim myUserRolesArray(myDataView.Count - 1) As UserRoles
                    Dim counter As Integer = 0
                    Dim myDataRowView As DataRowView
                    For Each myDataRowView In myDataView
                        ' The constructor's arguments follow the column order IDUserRoles,
                        ' UsersID, RolesID, Release, LastUpdated, Request and RequestMessage. A
                        ' NULL in any column throws and is handled by the Catch below.
                        myUserRolesArray(counter) = New UserRoles(CType(myDataRowView("IDUserRoles"), Integer), CType(myDataRowView("UsersID"), Integer), CType(myDataRowView("RolesID"), Integer), CType(myDataRowView("Release"), Integer), CType(myDataRowView("LastUpdated"), Date), CType(myDataRowView("Request"), Integer), CType(myDataRowView("RequestMessage"), String))
                        counter += 1
                    Next
                    Return myUserRolesArray
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If Me.ThrowErrors = True Then
                    MyBase.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' There is no Try block here, so errors reach the caller directly. GetUserRolesOBJ relies
        ''' on its own Catch to handle them.
        ''' </summary>
        Public Function GetUserRolesDS(ByVal TheID As Integer, Optional ByVal IsUser As Boolean = True, Optional ByVal ShowAll As Boolean = True) As DataSet

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetUserRoles", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim parameterTheID As SqlParameter = New SqlParameter("@TheID", SqlDbType.Int, 4)
            parameterTheID.Value = TheID
            myCommand.SelectCommand.Parameters.Add(parameterTheID)
            Dim parameterIsUser As SqlParameter = New SqlParameter("@IsUser", SqlDbType.Bit, 1)
            parameterIsUser.Value = Math.Abs(CInt(IsUser))
            myCommand.SelectCommand.Parameters.Add(parameterIsUser)
            Dim parameterShowAll As SqlParameter = New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            parameterShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.SelectCommand.Parameters.Add(parameterShowAll)
            Dim myDataSet As New DataSet
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet

        End Function

        ''' <summary>
        ''' Reader form of the single-row lookup. The caller must close the reader to release the
        ''' connection.
        ''' </summary>
        Public Function GetSingleUserRoles(ByVal IDUserRoles As Integer) As SqlDataReader

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleUserRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterIDUserRoles As SqlParameter = New SqlParameter("@IDUserRoles", SqlDbType.Int, 4)
            parameterIDUserRoles.Value = IDUserRoles
            myCommand.Parameters.Add(parameterIDUserRoles)
            myConnection.Open()
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        ''' <summary>
        ''' Returns an open reader from lgk_GetUserNotRoles for one user, with ShowAll converted to
        ''' a bit as in GetUserRolesSR. The caller owns the reader and, through it, the connection.
        ''' </summary>
        Public Function GetUserNotRolesSR(ByVal UsersID As Integer, Optional ByVal ShowAll As Boolean = True) As SqlDataReader

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetUserNotRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.Parameters.Add(parameterUsersID)
            Dim parameterShowAll As SqlParameter = New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            parameterShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.Parameters.Add(parameterShowAll)
            myConnection.Open()
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        ''' <summary>
        ''' DataSet form of GetUserNotRolesSR with the same parameters. With no Try block, errors
        ''' propagate to the caller.
        ''' </summary>
        Public Function GetUserNotRolesDS(ByVal UsersID As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet

            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetUserNotRoles", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim parameterUsersID As SqlParameter = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            myCommand.SelectCommand.Parameters.Add(parameterUsersID)
            Dim parameterShowAll As SqlParameter = New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            parameterShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.SelectCommand.Parameters.Add(parameterShowAll)
            Dim myDataSet As New DataSet
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet

        End Function

#End Region

#Region " UserPreference Methods "

		''' <summary>
		''' Same pattern as DeleteUserRoles but for a preference row: True unless an exception was
		''' handled, whether or not a row existed.
		''' </summary>
		Public Function DeleteUserPreference(ByVal IDUserPreference As Integer) As Boolean

			Dim toReturn As Boolean = True

			Try
				Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
				Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteUserPreference", myConnection)
				myCommand.CommandType = CommandType.StoredProcedure
				Dim parameterIDUserPreference As SqlParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
				parameterIDUserPreference.Value = IDUserPreference
				myCommand.Parameters.Add(parameterIDUserPreference)
				myConnection.Open()
				ExecuteNonQueryAndClose(myCommand)
			Catch ex As Exception
				If Me.ThrowErrors = True Then
					MyBase.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				toReturn = False
			End Try

			Return toReturn

		End Function

		''' <summary>
		''' Returns -1 for a Nothing array and otherwise how many SaveUserPreference calls returned
		''' a value above zero. An exception stops the loop and returns the count reached so far.
		''' </summary>
		Public Function SaveAllUserPreference(ByRef objUserPreference() As UserPreference) As Integer

			If objUserPreference Is Nothing Then Return -1
			Dim objSingleUserPreference As UserPreference
			Dim count As Integer = 0

			Try
				For Each objSingleUserPreference In objUserPreference
					If SaveUserPreference(objSingleUserPreference) > 0 Then
						count += 1
					End If
				Next
			Catch ex As Exception
				If Me.ThrowErrors = True Then
					MyBase.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return count

		End Function

		''' <summary>
		''' Maps one lgk_GetSingleUserPreference row onto a new UserPreference. It returns Nothing
		''' when no row exists or when an error is handled, since the function then ends without a
		''' Return.
		''' </summary>
		Public Function GetSingleUserPreferenceOBJ(ByVal IDUserPreference As Integer) As UserPreference

			Dim myDataReader As SqlDataReader = Nothing
			Try
				Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
				Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleUserPreference", myConnection)
				myCommand.CommandType = CommandType.StoredProcedure
				Dim parameterIDUserPreference As SqlParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
				parameterIDUserPreference.Value = IDUserPreference
				myCommand.Parameters.Add(parameterIDUserPreference)
				myConnection.Open()
				myDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
				If Not myDataReader Is Nothing Then
					If myDataReader.Read() Then
						Dim TheUserPreference As New UserPreference
						' Each column is cast directly, so a NULL FaceGroupsID, SkinsID, PortalID
						' or other field fails the cast and is handled by the Catch.
						TheUserPreference.IDUserPreference = CType(myDataReader("IDUserPreference"), Integer)
						TheUserPreference.UsersID = CType(myDataReader("UsersID"), Integer)
						TheUserPreference.FaceGroupsID = CType(myDataReader("FaceGroupsID"), Integer)
                        TheUserPreference.SkinsID = CType(myDataReader("SkinsID"), Integer)
						TheUserPreference.PortalID = CType(myDataReader("PortalID"), Integer)
						TheUserPreference.Release = CType(myDataReader("Release"), Integer)
						TheUserPreference.LastUpdated = CType(myDataReader("LastUpdated"), Date)
						' Closed here as well as in the Finally, so that a failing Close is still
						' handled by the Catch. Closing it also closes the connection.
						myDataReader.Close()
						Return TheUserPreference
					End If
					myDataReader.Close()
				End If
			Catch ex As Exception
				If Me.ThrowErrors = True Then
					MyBase.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			Finally
				If Not myDataReader Is Nothing Then myDataReader.Close()
			End Try

		End Function

		''' <summary>
		''' Same shape as GetSingleUserRolesDS: the procedure's result set on success, or a DataSet
		''' holding one empty "blank" table after a handled failure.
		''' </summary>
		Public Function GetSingleUserPreferenceDS(ByVal IDUserPreference As Integer) As DataSet

			Try
				Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
				Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetSingleUserPreference", myConnection)
				myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
				Dim parameterIDUserPreference As SqlParameter = New SqlParameter("@IDUserPreference", SqlDbType.Int, 4)
				parameterIDUserPreference.Value = IDUserPreference
				myCommand.SelectCommand.Parameters.Add(parameterIDUserPreference)
				Dim myDataSet As New DataSet
				myCommand.Fill(myDataSet)
				myConnection.Close()
				Return myDataSet
			Catch ex As Exception
				If Me.ThrowErrors = True Then
					MyBase.RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				' The placeholder table means callers can always read Tables(0), at the cost of
				' not being able to tell an error from an empty result.
				Dim myErrDataSet As New DataSet
				myErrDataSet.Tables.Add(New DataTable("blank"))
				Return myErrDataSet
			End Try

		End Function

#End Region


	End Class

End Namespace
