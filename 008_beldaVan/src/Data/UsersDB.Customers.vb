Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.SupportModule
Imports Microsoft.VisualBasic
Imports Microsoft.Web.Services2
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Web
Imports System.Web.Mail
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.ComponentModel.Design
Imports Xheo.Licensing
Imports PriteLix.CryptoManager
Imports PriteLix.Configuration
Imports System.Web.Services

Namespace Data
	Partial Public Class UsersDB
		Inherits Base

#Region "FORGET PWD"
		Public Function PrepareForgetPWD(Email As String, ByRef tempGUID As String) As Integer
			Dim connection As New SqlClient.SqlConnection(ConnectionString)
			Dim command As New SqlClient.SqlCommand("lgk_PrepareForgetPWD", connection)
			command.CommandType = System.Data.CommandType.StoredProcedure

			tempGUID = System.Guid.NewGuid.ToString

			Dim parameterEmail As New SqlClient.SqlParameter("@Email", SqlDbType.NVarChar, 400)
			parameterEmail.Value = Email
			command.Parameters.Add(parameterEmail)
			Dim parametertempGUID As New SqlClient.SqlParameter("@tempGUID", SqlDbType.NVarChar, 40)
			parametertempGUID.Value = tempGUID
			command.Parameters.Add(parametertempGUID)
			Dim parameterIDUsers As New SqlClient.SqlParameter("@UsersID", SqlDbType.Int, 4)
			parameterIDUsers.Direction = ParameterDirection.Output
			command.Parameters.Add(parameterIDUsers)

			connection.Open()
			ExecuteNonQueryAndClose(command)

			If Not parameterIDUsers.Value Is Nothing And Not parameterIDUsers.Value Is DBNull.Value Then
				Return CInt(parameterIDUsers.Value)
			Else
				Return 0
			End If
		End Function

#End Region


		Public Function IsTempGUIDExist(tempGUID As String) As Integer
			Dim connection As New SqlClient.SqlConnection(ConnectionString)
			Dim command As New SqlClient.SqlCommand("lgk_IsTempGUIDExist", connection)
			command.CommandType = System.Data.CommandType.StoredProcedure

			Dim parametertempGUID As New SqlClient.SqlParameter("@tempGUID", SqlDbType.NVarChar, 40)
			parametertempGUID.Value = tempGUID
			command.Parameters.Add(parametertempGUID)
			Dim parameterIDUsers As New SqlClient.SqlParameter("@IDUsers", SqlDbType.Int)
			parameterIDUsers.Direction = ParameterDirection.Output
			command.Parameters.Add(parameterIDUsers)

			connection.Open()
			ExecuteNonQueryAndClose(command)

			If Not parameterIDUsers.Value Is Nothing And Not parameterIDUsers.Value Is DBNull.Value Then
				Return CInt(parameterIDUsers.Value)
			Else
				Return 0
			End If
		End Function


		Public Function IsEmailValid(Email As String) As Boolean
			Try
				If Email Is Nothing OrElse Email.Length = 0 Then
					Return False
				End If
				Dim validator As New ActiveUp.Mail.Validation.Validator()
				Return ActiveUp.Mail.Validation.Validator.ValidateSyntax(Email)
			Catch ex As Exception
				Return False
			End Try
		End Function

		Public Function IsEmailExist(Email As String) As Integer
			Dim connection As New SqlClient.SqlConnection(ConnectionString)
			Dim command As New SqlClient.SqlCommand("lgk_IsEmailExist", connection)
			command.CommandType = System.Data.CommandType.StoredProcedure

			Dim parameterEmail As New SqlClient.SqlParameter("@Email", SqlDbType.NVarChar, 400)
			parameterEmail.Value = Email
			command.Parameters.Add(parameterEmail)
			Dim parameterIDUsers As New SqlClient.SqlParameter("@IDUsers", SqlDbType.Int)
			parameterIDUsers.Direction = ParameterDirection.Output
			command.Parameters.Add(parameterIDUsers)

			connection.Open()
			ExecuteNonQueryAndClose(command)

			If Not parameterIDUsers.Value Is Nothing And Not parameterIDUsers.Value Is DBNull.Value Then
				Return CInt(parameterIDUsers.Value)
			Else
				Return 0
			End If
		End Function

		Public Function CheckLoginAttempts(IDCustomers As Integer, Optional ByRef UserAttempts As Integer = 0, Optional ByRef AttemptDate As Date = #1/1/1970#) As Integer
			Dim connection As New SqlClient.SqlConnection(ConnectionString)
			Dim command As New SqlClient.SqlCommand("lgk_CheckLoginAttempts", connection)
			command.CommandType = System.Data.CommandType.StoredProcedure

			Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
			parameterIDCustomers.Value = IDCustomers
			command.Parameters.Add(parameterIDCustomers)
			Dim parameterIDUsers As New SqlClient.SqlParameter("@IDUsers", SqlDbType.Int)
			parameterIDUsers.Direction = ParameterDirection.Output
			command.Parameters.Add(parameterIDUsers)
			Dim parameterUserAttempts As New SqlClient.SqlParameter("@UserAttempts", SqlDbType.Int)
			parameterUserAttempts.Direction = ParameterDirection.Output
			command.Parameters.Add(parameterUserAttempts)
			Dim parameterAttemptDate As New SqlClient.SqlParameter("@AttemptDate", SqlDbType.DateTime)
			parameterAttemptDate.Direction = ParameterDirection.Output
			command.Parameters.Add(parameterAttemptDate)

			connection.Open()
			ExecuteNonQueryAndClose(command)

			If Not parameterUserAttempts.Value Is Nothing And Not parameterUserAttempts.Value Is DBNull.Value Then
				UserAttempts = CInt(parameterUserAttempts.Value)
			Else
				UserAttempts = 0
			End If
			If Not parameterAttemptDate.Value Is Nothing And Not parameterAttemptDate.Value Is DBNull.Value Then
				AttemptDate = CDate(parameterAttemptDate.Value)
			Else
				AttemptDate = DateTime.Now
			End If

			If Not parameterIDUsers.Value Is Nothing And Not parameterIDUsers.Value Is DBNull.Value Then
				Return CInt(parameterIDUsers.Value)
			Else
				Return -2
			End If
		End Function

		Public Function CheckEmailLogin(IDCustomers As Integer, Email As String, Password As String, Optional ByRef UserAttempts As Integer = 0, Optional ByRef AttemptDate As Date = #1/1/1970#) As Integer
			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_EmailLogin", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Value = IDCustomers
				command.Parameters.Add(parameterIDCustomers)
				Dim parameterEmail As New SqlClient.SqlParameter("@Email", SqlDbType.NVarChar, 400)
				parameterEmail.Value = Email
				command.Parameters.Add(parameterEmail)
				Dim parameterPassword As New SqlClient.SqlParameter("@Password", SqlDbType.Binary, 16)
				Dim md5Hasher As New MD5CryptoServiceProvider()
				Dim uEncode As New UTF8Encoding
				Dim hashedDataBytes As [Byte]() = md5Hasher.ComputeHash(uEncode.GetBytes(Password))
				parameterPassword.Value = hashedDataBytes
				command.Parameters.Add(parameterPassword)

				Dim parameterIDUsers As New SqlClient.SqlParameter("@IDUsers", SqlDbType.Int)
				parameterIDUsers.Direction = ParameterDirection.Output
				command.Parameters.Add(parameterIDUsers)
				Dim parameterUserAttempts As New SqlClient.SqlParameter("@UserAttempts", SqlDbType.Int)
				parameterUserAttempts.Direction = ParameterDirection.Output
				command.Parameters.Add(parameterUserAttempts)
				Dim parameterAttemptDate As New SqlClient.SqlParameter("@AttemptDate", SqlDbType.DateTime)
				parameterAttemptDate.Direction = ParameterDirection.Output
				command.Parameters.Add(parameterAttemptDate)

				Dim parameterePassword As New SqlClient.SqlParameter("@ePassword", SqlDbType.Binary, 16)
				parameterePassword.Direction = ParameterDirection.Output
				command.Parameters.Add(parameterePassword)

				connection.Open()
				ExecuteNonQueryAndClose(command)

				If Not parameterUserAttempts.Value Is Nothing And Not parameterUserAttempts.Value Is DBNull.Value Then
					UserAttempts = CInt(parameterUserAttempts.Value)
				Else
					UserAttempts = 0
				End If
				If Not parameterAttemptDate.Value Is Nothing And Not parameterAttemptDate.Value Is DBNull.Value Then
					AttemptDate = CDate(parameterAttemptDate.Value)
				Else
					AttemptDate = DateTime.Now
				End If

				If Not parameterIDUsers.Value Is Nothing And Not parameterIDUsers.Value Is DBNull.Value Then
					Return CInt(parameterIDUsers.Value)
				Else
					Return -3
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return -3
			End Try
		End Function


		Public Function DeleteCustomers(IDCustomers As Integer) As Boolean
			Dim returnValue As Boolean = True
			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_DeleteCustomers", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Value = IDCustomers
				command.Parameters.Add(parameterIDCustomers)

				connection.Open()
				ExecuteNonQueryAndClose(command)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				returnValue = False
			End Try
			Return returnValue
		End Function

		Public Function SaveAllCustomers(ByRef objCustomers As beldaVan.Transport.Customers()) As Integer
			If objCustomers Is Nothing Then Return -1 ' if nothing, return

			Dim objItem As beldaVan.Transport.Customers
			Dim saveCount As Integer = 0
			Try
				' loop
				For Each objItem In objCustomers
					' save and check result
					If SaveCustomers(objItem) > 0 Then saveCount += 1
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return saveCount
		End Function

		Public Function GetSingleCustomersOBJ(IDCustomers As Integer) As beldaVan.Transport.Customers
			Dim objItem As beldaVan.Transport.Customers = Nothing
			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_GetSingleCustomers", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				' add params
				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Value = IDCustomers
				command.Parameters.Add(parameterIDCustomers)

				connection.Open()
				Dim result As SqlClient.SqlDataReader = Nothing

				Try
					result = command.ExecuteReader(CommandBehavior.CloseConnection)
					If Not result Is Nothing AndAlso result.Read Then
						objItem = New beldaVan.Transport.Customers
						objItem.IDCustomers = CInt(result("IDCustomers"))
						objItem.csGUID = CStr(result("csGUID"))
						objItem.UsersID = CInt(result("UsersID"))
						objItem.CreatedDate = CDate(result("CreatedDate"))
						objItem.IsValid = CInt(result("IsValid"))
						objItem.LastUpdated = CDate(result("LastUpdated"))
						objItem.LoginAttempt = CInt(result("LoginAttempt"))
						objItem.AttemptDate = CDate(result("AttemptDate"))
						objItem.Recognize = CInt(result("Recognize"))
						objItem.PossibleMatch = CInt(result("PossibleMatch"))
						objItem.IPAddress = CStr(result("IPAddress"))
						objItem.tempName = CStr(result("tempName"))
					End If
				Finally
					If Not (result Is Nothing) Then result.Close()
					connection.Close()
				End Try

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
			End Try

			Return objItem
		End Function

		Public Function GetSingleCustomersDS(IDCustomers As Integer) As DataSet
			Try
				' create objects
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim adapter As New SqlClient.SqlDataAdapter("lgk_GetSingleCustomers", connection)
				adapter.SelectCommand.CommandType = System.Data.CommandType.StoredProcedure

				' add params
				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Value = IDCustomers
				adapter.SelectCommand.Parameters.Add(parameterIDCustomers)

				' populate dataset
				Dim result As New DataSet
				adapter.Fill(result)
				connection.Close()

				' return
				Return result

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' return empty dataset
				Dim dstEmpty As New DataSet
				dstEmpty.Tables.Add(New System.Data.DataTable("blank"))
				Return dstEmpty
			End Try
		End Function

		Public Function SaveCustomers(ByRef objCustomers As beldaVan.Transport.Customers) As Integer
			Dim returnValue As Integer = 0

			If objCustomers Is Nothing Then Return returnValue ' if nothing, return

			Try
				If objCustomers.IDCustomers <= 0 Then
					returnValue = AddCustomers(objCustomers.csGUID, objCustomers.UsersID, objCustomers.CreatedDate, objCustomers.IsValid, objCustomers.LoginAttempt, objCustomers.AttemptDate, objCustomers.Recognize, objCustomers.PossibleMatch, objCustomers.IPAddress, objCustomers.tempName)
					objCustomers.IDCustomers = returnValue
				Else
					If UpdateCustomers(objCustomers.IDCustomers, objCustomers.csGUID, objCustomers.UsersID, objCustomers.CreatedDate, objCustomers.IsValid, objCustomers.LoginAttempt, objCustomers.AttemptDate, objCustomers.Recognize, objCustomers.PossibleMatch, objCustomers.IPAddress, objCustomers.tempName) Then
						returnValue = objCustomers.IDCustomers
					End If
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				returnValue = 0
			End Try

			Return returnValue
		End Function

		Public Function AddCustomers(csGUID As String, UsersID As Integer, CreatedDate As Date, _
			IsValid As Integer, LoginAttempt As Integer, AttemptDate As Date, _
			Recognize As Integer, PossibleMatch As Integer, IPAddress As String, _
			tempName As String) As Integer

			Dim returnValue As Integer

			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_AddCustomers", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Direction = System.Data.ParameterDirection.Output
				command.Parameters.Add(parameterIDCustomers)
				Dim parametercsGUID As New SqlClient.SqlParameter("@csGUID", SqlDbType.NVarChar, 40)
				parametercsGUID.Value = csGUID
				command.Parameters.Add(parametercsGUID)
				Dim parameterUsersID As New SqlClient.SqlParameter("@UsersID", SqlDbType.Int, 4)
				parameterUsersID.Value = UsersID
				command.Parameters.Add(parameterUsersID)
				Dim parameterCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				parameterCreatedDate.Value = CreatedDate
				command.Parameters.Add(parameterCreatedDate)
				Dim parameterIsValid As New SqlClient.SqlParameter("@IsValid", SqlDbType.Int, 4)
				parameterIsValid.Value = IsValid
				command.Parameters.Add(parameterIsValid)
				Dim parameterLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				parameterLastUpdated.Value = Date.Today
				command.Parameters.Add(parameterLastUpdated)
				Dim parameterLoginAttempt As New SqlClient.SqlParameter("@LoginAttempt", SqlDbType.Int, 4)
				parameterLoginAttempt.Value = LoginAttempt
				command.Parameters.Add(parameterLoginAttempt)
				Dim parameterAttemptDate As New SqlClient.SqlParameter("@AttemptDate", SqlDbType.DateTime, 8)
				parameterAttemptDate.Value = AttemptDate
				command.Parameters.Add(parameterAttemptDate)
				Dim parameterRecognize As New SqlClient.SqlParameter("@Recognize", SqlDbType.Int, 4)
				parameterRecognize.Value = Recognize
				command.Parameters.Add(parameterRecognize)
				Dim parameterPossibleMatch As New SqlClient.SqlParameter("@PossibleMatch", SqlDbType.Int, 4)
				parameterPossibleMatch.Value = PossibleMatch
				command.Parameters.Add(parameterPossibleMatch)
				Dim parameterIPAddress As New SqlClient.SqlParameter("@IPAddress", SqlDbType.NVarChar, 32)
				parameterIPAddress.Value = IPAddress
				command.Parameters.Add(parameterIPAddress)
				Dim parametertempName As New SqlClient.SqlParameter("@tempName", SqlDbType.NVarChar, 50)
				parametertempName.Value = tempName
				command.Parameters.Add(parametertempName)

				connection.Open()
				ExecuteNonQueryAndClose(command)

				returnValue = CInt(parameterIDCustomers.Value)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				returnValue = 0
			End Try

			Return returnValue
		End Function

		Public Function UpdateCustomers(IDCustomers As Integer, csGUID As String, _
			UsersID As Integer, CreatedDate As Date, _
			IsValid As Integer, LoginAttempt As Integer, AttemptDate As Date, _
			Recognize As Integer, PossibleMatch As Integer, IPAddress As String, _
			tempName As String) As Boolean

			Dim returnValue As Boolean = True
			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_UpdateCustomers", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Value = IDCustomers
				command.Parameters.Add(parameterIDCustomers)
				Dim parametercsGUID As New SqlClient.SqlParameter("@csGUID", SqlDbType.NVarChar, 40)
				parametercsGUID.Value = csGUID
				command.Parameters.Add(parametercsGUID)
				Dim parameterUsersID As New SqlClient.SqlParameter("@UsersID", SqlDbType.Int, 4)
				parameterUsersID.Value = UsersID
				command.Parameters.Add(parameterUsersID)
				Dim parameterCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
				parameterCreatedDate.Value = CreatedDate
				command.Parameters.Add(parameterCreatedDate)
				Dim parameterIsValid As New SqlClient.SqlParameter("@IsValid", SqlDbType.Int, 4)
				parameterIsValid.Value = IsValid
				command.Parameters.Add(parameterIsValid)
				Dim parameterLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
				parameterLastUpdated.Value = Date.Today
				command.Parameters.Add(parameterLastUpdated)
				Dim parameterLoginAttempt As New SqlClient.SqlParameter("@LoginAttempt", SqlDbType.Int, 4)
				parameterLoginAttempt.Value = LoginAttempt
				command.Parameters.Add(parameterLoginAttempt)
				Dim parameterAttemptDate As New SqlClient.SqlParameter("@AttemptDate", SqlDbType.DateTime, 8)
				parameterAttemptDate.Value = AttemptDate
				command.Parameters.Add(parameterAttemptDate)
				Dim parameterRecognize As New SqlClient.SqlParameter("@Recognize", SqlDbType.Int, 4)
				parameterRecognize.Value = Recognize
				command.Parameters.Add(parameterRecognize)
				Dim parameterPossibleMatch As New SqlClient.SqlParameter("@PossibleMatch", SqlDbType.Int, 4)
				parameterPossibleMatch.Value = PossibleMatch
				command.Parameters.Add(parameterPossibleMatch)
				Dim parameterIPAddress As New SqlClient.SqlParameter("@IPAddress", SqlDbType.NVarChar, 32)
				parameterIPAddress.Value = IPAddress
				command.Parameters.Add(parameterIPAddress)
				Dim parametertempName As New SqlClient.SqlParameter("@tempName", SqlDbType.NVarChar, 50)
				parametertempName.Value = tempName
				command.Parameters.Add(parametertempName)

				connection.Open()
				ExecuteNonQueryAndClose(command)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				returnValue = False
			End Try
			Return returnValue

		End Function

		Public Function CopyCustomers(IDCustomers As Integer) As Integer
			Dim returnValue As Integer
			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_CopyCustomers", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				Dim parameterIDCustomers As New SqlClient.SqlParameter("@IDCustomers", SqlDbType.Int, 4)
				parameterIDCustomers.Value = IDCustomers
				command.Parameters.Add(parameterIDCustomers)
				Dim parameterNew_IDCustomers As New SqlClient.SqlParameter("@New_IDCustomers", SqlDbType.Int, 4)
				parameterNew_IDCustomers.Direction = System.Data.ParameterDirection.Output
				command.Parameters.Add(parameterNew_IDCustomers)

				connection.Open()
				ExecuteNonQueryAndClose(command)

				returnValue = CInt(parameterNew_IDCustomers.Value)
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If
				returnValue = 0
			End Try
			Return returnValue
		End Function

		Public Function GetCustomersSR(Optional UsersID As Integer = -1) As SqlClient.SqlDataReader
			Try
				Dim connection As New SqlClient.SqlConnection(ConnectionString)
				Dim command As New SqlClient.SqlCommand("lgk_GetCustomers", connection)
				command.CommandType = System.Data.CommandType.StoredProcedure

				' add params
				Dim parameterUsersID As New SqlClient.SqlParameter("@UsersID", SqlDbType.Int, 4)
				parameterUsersID.Value = UsersID
				command.Parameters.Add(parameterUsersID)

				connection.Open()
				Dim result As SqlClient.SqlDataReader = Nothing
				result = ExecuteReaderOrClose(command)
				Return result

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' return nothing
				Return Nothing
			End Try
		End Function


		'Returns the objects in a typed array
		Public Function GetCustomersOBJ(Optional UsersID As Integer = -1) As beldaVan.Transport.Customers()
			Try
				Dim dstData As DataSet = GetCustomersDS(UsersID)
				Dim drwView As New DataView(dstData.Tables(0))

				If drwView.Count > 0 Then
					Dim objItem As beldaVan.Transport.Customers()
					ReDim objItem(drwView.Count - 1)
					Dim rowItem As DataRowView
					Dim counter As Integer = 0

					For Each rowItem In drwView
						objItem(counter) = New beldaVan.Transport.Customers(CInt(rowItem("IDCustomers")), CStr(rowItem("csGUID")), CInt(rowItem("UsersID")), CDate(rowItem("CreatedDate")), CInt(rowItem("IsValid")), CDate(rowItem("LastUpdated")), CInt(rowItem("LoginAttempt")), CDate(rowItem("AttemptDate")), CInt(rowItem("Recognize")), CInt(rowItem("PossibleMatch")), CStr(rowItem("IPAddress")), CStr(rowItem("tempName")))
						counter += 1
					Next

					Return objItem
				Else
					Return Nothing
				End If
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					ExceptionManager.Publish(ex)
				End If

				' return nothing
				Return Nothing
			End Try
		End Function


	End Class
End Namespace
