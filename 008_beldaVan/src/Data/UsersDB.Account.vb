Imports System
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data
Partial Public Class UsersDB
    Inherits Base

    Public Function SaveUsers(ByRef objUsers As Transport.Users) As Integer
        'Add or Update
        Dim intUserID As Integer = 0

        If objUsers Is Nothing Then Return intUserID

        Try
            If objUsers.IDUsers <= 0 Then
                Dim enc As Encoding = New UTF8Encoding
                intUserID = AddUsers(objUsers.FullName, objUsers.ScreenName, objUsers.Username, enc.GetString(objUsers.Password), objUsers.URL, objUsers.Location, objUsers.Occupation, objUsers.Interests, objUsers.Email, objUsers.MSNIM, objUsers.YahooIM, objUsers.ICQ, objUsers.AIM, objUsers.JoinDate, objUsers.FirstPageDate, objUsers.LastPageDate, objUsers.LastLoginDate, objUsers.Biography, objUsers.Signature, objUsers.PhotoURL, objUsers.Approved, objUsers.Style, objUsers.DateFormat, objUsers.TimeZone, objUsers.FakeEmail, objUsers.ProfileApproved, objUsers.PortalID, objUsers.LoginAttempt, objUsers.AttemptDate, objUsers.IsAnonymous, objUsers.PossibleMatch, objUsers.pxcGUID, objUsers.PreferredContact, objUsers.SystemContact, objUsers.RememberMe, objUsers.ViewModules, objUsers.StateModule, objUsers.PersonateRoles, objUsers.TempGUID, objUsers.UserTypeID, objUsers.LanguageID, objUsers.FirstName, objUsers.MessageFormat)
                objUsers.IDUsers = intUserID
            Else
                If UpdateUsers(objUsers.IDUsers, objUsers.FullName, objUsers.ScreenName, objUsers.Username, objUsers.URL, objUsers.Location, objUsers.Occupation, objUsers.Interests, objUsers.Email, objUsers.MSNIM, objUsers.YahooIM, objUsers.ICQ, objUsers.AIM, objUsers.JoinDate, objUsers.FirstPageDate, objUsers.LastPageDate, objUsers.LastLoginDate, objUsers.Biography, objUsers.Signature, objUsers.PhotoURL, objUsers.Approved, objUsers.Style, objUsers.DateFormat, objUsers.TimeZone, objUsers.FakeEmail, objUsers.ProfileApproved, objUsers.PortalID, objUsers.LoginAttempt, objUsers.AttemptDate, objUsers.IsAnonymous, objUsers.PossibleMatch, objUsers.pxcGUID, objUsers.PreferredContact, objUsers.SystemContact, objUsers.RememberMe, objUsers.ViewModules, objUsers.StateModule, objUsers.PersonateRoles, objUsers.TempGUID, objUsers.UserTypeID, objUsers.LanguageID, objUsers.FirstName, objUsers.MessageFormat) Then
                    intUserID = objUsers.IDUsers
                End If
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intUserID = 0
        End Try

        Return intUserID
    End Function

    Public Function GetCaseInsensitiveSearch(ByVal strSearch As String) As String

        Dim strValue As String
        Dim intLoop As Integer
        Dim chrValue As Char
        Dim chrLower As Char
        Dim chrUpper As Char

        Try
            For intLoop = 0 To strSearch.Length - 1
                chrValue = strSearch.Chars(intLoop)
                chrLower = System.Char.ToLower(chrValue)
                chrUpper = System.Char.ToUpper(chrValue)

                Select Case chrLower = chrUpper
                    Case Is = True
                        strValue &= chrValue
                    Case Else
                        ' Use a character group to account for both upper- and lower-case
                        strValue &= "[" & chrLower & chrUpper & "]"
                End Select
            Next intLoop
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            strValue = ""
        End Try

        Return strValue

    End Function

    Public Function ReturnUserCookieByEmail(ByVal Email As String, Optional ByRef UsersID As Integer = 0) As Boolean

        Dim bolResult As Boolean = True
        Try

            ' Create a connection
            Dim sqlConn As New SqlConnection(ConnectionString)

            ' Create a command object
            '--- passing select, and connection
            Dim sqlCmd As New SqlCommand("nortatra_GetUserCookieByEmail", sqlConn)

            ' Set the command as a stored procedure as opposed to a table name, etc. 
            sqlCmd.CommandType = CommandType.StoredProcedure

            '--- #2 Parameter: email
            Dim paramEmail As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
            paramEmail.Value = Email
            sqlCmd.Parameters.Add(paramEmail)

            '--- Output parameter
            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramUsersID)

            '--- Output parameter
            Dim paramRemember As New SqlParameter("@Remember", SqlDbType.Bit, 1)
            paramRemember.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramRemember)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramRemember.Value Is Nothing And paramRemember.Value IsNot System.DBNull.Value Then
                UsersID = paramUsersID.Value
                bolResult = paramRemember.Value
            Else
                bolResult = False
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bolResult = False
        End Try

        Return bolResult

    End Function


    Public Function LoginEncoded(ByVal Email As String, ByVal Password As String) As UserLoginStatus

        Dim sqlCmd As SqlCommand
        Dim sqlConn As SqlConnection

        Try
            If Email Is Nothing OrElse Email.Length = 0 Then
                Return UserLoginStatus.UnknownUser
            End If

            If Password Is Nothing OrElse Password.Length = 0 Then
                Return UserLoginStatus.WrongPassword
            End If

            ' Create a connection
            sqlConn = New SqlConnection(ConnectionString)

            ' Create a command object
            '--- passing select, and connection
            sqlCmd = New SqlCommand("nortatra_ReturnUserPassword", sqlConn)

            ' Set the command as a stored procedure as opposed to a table name, etc. 
            sqlCmd.CommandType = CommandType.StoredProcedure

            '--- #2 Parameter: email
            Dim paramEmail As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
            paramEmail.Value = Email
            sqlCmd.Parameters.Add(paramEmail)

            '--- #3 Output parameter
            Dim paramPassword As New SqlParameter("@Password", SqlDbType.Binary, 16)
            paramPassword.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramPassword)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramPassword.Value Is Nothing And paramPassword.Value IsNot System.DBNull.Value Then
                Dim enc As Encoding = New UTF8Encoding
                If Password = enc.GetString(CType(paramPassword.Value, Byte())) Then
                    Return UserLoginStatus.ValidUser
                Else
                    Return UserLoginStatus.WrongPassword
                End If
            Else
                Return UserLoginStatus.UnknownUser
            End If
        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return UserLoginStatus.UnknownError
    End Function

    Public Function ReturnUserPassword(ByVal Email As String) As String

        Dim strReturnUserPassword As String = ""
        Try

            ' Create a connection
            Dim sqlConn As New SqlConnection(ConnectionString)

            ' Create a command object
            '--- passing select, and connection
            Dim sqlCmd As New SqlCommand("nortatra_ReturnUserPassword", sqlConn)

            ' Set the command as a stored procedure as opposed to a table name, etc. 
            sqlCmd.CommandType = CommandType.StoredProcedure

            '--- #2 Parameter: email
            Dim paramEmail As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
            paramEmail.Value = Email
            sqlCmd.Parameters.Add(paramEmail)

            '--- #3 Output parameter
            Dim paramPassword As New SqlParameter("@Password", SqlDbType.Binary, 16)
            paramPassword.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramPassword)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramPassword.Value Is Nothing And paramPassword.Value IsNot System.DBNull.Value Then
                Dim enc As Encoding = New UTF8Encoding
                strReturnUserPassword = enc.GetString(CType(paramPassword.Value, Byte()))
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return strReturnUserPassword

    End Function

    Public Function ReturnUserPhotoImage(ByVal IDUsers As Integer) As String

        Dim strReturnUserPhotoImage As String
        Try

            ' Create a connection
            Dim sqlConn As New SqlConnection(ConnectionString)

            ' Create a command object
            '--- passing select, and connection
            Dim sqlCmd As New SqlCommand("nortatra_GetUserPhoto", sqlConn)

            ' Set the command as a stored procedure as opposed to a table name, etc. 
            sqlCmd.CommandType = CommandType.StoredProcedure

            '--- #2 Parameter: IDUsers
            Dim paramUserTypeID As New SqlParameter("@IDUsers", SqlDbType.Int)
            paramUserTypeID.Value = IDUsers
            sqlCmd.Parameters.Add(paramUserTypeID)

            '--- #3 Output parameter
            Dim paramPhotoURL As New SqlParameter("@PhotoURL", SqlDbType.NVarChar, 400)
            paramPhotoURL.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramPhotoURL)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramPhotoURL.Value Is Nothing And paramPhotoURL.Value IsNot System.DBNull.Value Then
                strReturnUserPhotoImage = paramPhotoURL.Value
            Else
                strReturnUserPhotoImage = ""
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            strReturnUserPhotoImage = ""
        End Try

        Return strReturnUserPhotoImage

    End Function

    Public Function GetUserHomepage(ByVal IDUsers As Integer) As String

        Dim strGetUserHomepage As String

        Try

            ' Create a connection
            Dim sqlConn As New SqlConnection(ConnectionString)

            ' Create a command object
            '--- passing select, and connection
            Dim sqlCmd As New SqlCommand("nortatra_GetUserHomepage", sqlConn)

            ' Set the command as a stored procedure as opposed to a table name, etc. 
            sqlCmd.CommandType = CommandType.StoredProcedure

            '--- #2 Parameter: IDUsers
            Dim paramUserTypeID As New SqlParameter("@IDUsers", SqlDbType.Int)
            paramUserTypeID.Value = IDUsers
            sqlCmd.Parameters.Add(paramUserTypeID)

            '--- #3 Output parameter
            Dim paramPhotoURL As New SqlParameter("@URL", SqlDbType.NVarChar, 400)
            paramPhotoURL.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramPhotoURL)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramPhotoURL.Value Is Nothing And paramPhotoURL.Value IsNot System.DBNull.Value Then
                strGetUserHomepage = paramPhotoURL.Value
            Else
                strGetUserHomepage = ""
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            strGetUserHomepage = ""
        End Try

        Return strGetUserHomepage

    End Function

    Public Function UpdateUserKey(ByVal IDUsers As Integer, ByVal Key As String) As Boolean

        Dim isSuccess As Boolean = True

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateUserKey", sqlConn)

            With sqlCmd

                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
                .Parameters.Add(New SqlParameter("@Key", SqlDbType.NVarChar, 40))
                .Parameters("@Key").Value = Key
            End With


            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function UpdateUserProfileApproved(ByVal IDUsers As Integer, ByVal ProfileApproved As Boolean) As Boolean

        Dim isSuccess As Boolean = True

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateUserProfileApproved", sqlConn)

            With sqlCmd

                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
                .Parameters.Add(New SqlParameter("@ProfileApproved", SqlDbType.Bit, 1))
                .Parameters("@ProfileApproved").Value = Math.Abs(CInt(ProfileApproved))
            End With


            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function ComparePWD(ByVal IDUsers As Integer, ByVal Password As String) As Integer

        Const Default_Value As Integer = -2
        Dim Return_value As Integer = Default_Value

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_ComparePWD", sqlConn)

            With sqlCmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
            End With

            Dim paramPassword As New SqlParameter("@Password", SqlDbType.Binary, 16)
            Dim md5 As New MD5CryptoServiceProvider
            Dim utf8 As New UTF8Encoding
            Dim bytes() As Byte = md5.ComputeHash(utf8.GetBytes(Password))
            paramPassword.Value = bytes
            sqlCmd.Parameters.Add(paramPassword)

            Dim paramResult As New SqlParameter("@Result", SqlDbType.Int, 4)
            paramResult.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramResult)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramResult.Value Is Nothing And paramResult.Value IsNot System.DBNull.Value Then
                Return_value = paramResult.Value
            Else
                Return_value = Default_Value
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return_value = Default_Value
        End Try
        Return Return_value
    End Function

    Public Function UpdateUserPWD(ByVal IDUsers As Integer, ByVal Password As String) As Boolean

        Dim isSuccess As Boolean = True

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateUserPWD", sqlConn)

            With sqlCmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
            End With

            Dim paramPassword As New SqlParameter("@Password", SqlDbType.Binary, 16)
            Dim md5 As New MD5CryptoServiceProvider
            Dim utf8 As New UTF8Encoding
            Dim bytes() As Byte = md5.ComputeHash(utf8.GetBytes(Password))
            paramPassword.Value = bytes
            sqlCmd.Parameters.Add(paramPassword)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function UpdateRememberMe(ByVal IDUsers As Integer, ByVal RememberMe As Boolean) As Boolean

        Dim isSuccess As Boolean = True

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateRememberMe", sqlConn)

            With sqlCmd

                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
                .Parameters.Add(New SqlParameter("@RememberMe", SqlDbType.Bit, 1))
                .Parameters("@RememberMe").Value = Math.Abs(CInt(RememberMe))
            End With


            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function UpdateUserPhoto(ByVal IDUsers As Integer, ByVal photoURL As String) As Boolean

        Dim isSuccess As Boolean = True

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateUserPhoto", sqlConn)

            With sqlCmd

                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
                .Parameters.Add(New SqlParameter("@PhotoURL", SqlDbType.VarChar, 400))
                .Parameters("@PhotoURL").Value = photoURL
            End With


            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function UpdateUserEmail(ByVal IDUsers As Integer, ByVal Email As String) As Boolean

        Dim isSuccess As Boolean = True

        Try
            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateUserEmail", sqlConn)

            With sqlCmd

                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
                .Parameters.Add(New SqlParameter("@Email", SqlDbType.VarChar, 400))
                .Parameters("@Email").Value = Email
            End With


            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function UpdateUserSignature(ByVal IDUsers As Integer, ByVal userSignature As String) As Boolean

        Dim isSuccess As Boolean = True

        Try
            userSignature = Regex.Replace(userSignature, GetCaseInsensitiveSearch("<script"), "&lt;script")
            userSignature = Regex.Replace(userSignature, GetCaseInsensitiveSearch("</script>"), "&lt;/script&gt;")
            ' Event-handler attributes (onclick=) and javascript:/vbscript: addresses are renamed (x-onclick=, x-javascript:),
            ' which browsers ignore. Before that, character references to letters, colons, tabs or line breaks are escaped
            ' and tabs and lone line breaks become spaces, so that such an address can't be spelled past the renaming.
            userSignature = Regex.Replace(userSignature, "&(?=#0*(?:9|1[03]|58|6[5-9]|[7-9]\d|1[01]\d|12[0-2])(?!\d)|#x0*(?:[9ad]|3a|4[1-9a-f]|5[0-9a]|6[1-9a-f]|7[0-9a])(?![0-9a-f])|colon;|tab;|newline;)", "&amp;", RegexOptions.IgnoreCase)
            userSignature = Regex.Replace(userSignature, "\t|\r(?!\n)|(?<!\r)\n", " ")
            userSignature = Regex.Replace(userSignature, "\b(?<!x-)(?=on\w+\s*=|(?:java|vb)script\s*:)", "x-", RegexOptions.IgnoreCase)

            Dim sqlConn As New SqlConnection(ConnectionString)
            Dim sqlCmd As New SqlCommand("nortatra_UpdateUserSignature", sqlConn)

            With sqlCmd

                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDUsers", SqlDbType.Int))
                .Parameters("@IDUsers").Value = IDUsers
                .Parameters.Add(New SqlParameter("@userSignature", SqlDbType.VarChar, 600))
                .Parameters("@userSignature").Value = userSignature.Replace(vbCrLf, "<br>")
            End With


            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            isSuccess = False
        End Try

        Return isSuccess
    End Function

    Public Function GetUserSignature(ByVal IDUsers As Integer) As String

        Try
            ' Create a connection
            Dim sqlConn As New SqlConnection(ConnectionString)

            ' Create a command object
            '--- passing select, and connection
            Dim sqlCmd As New SqlCommand("nortatra_GetUsersSignature", sqlConn)

            ' Set the command as a stored procedure as opposed to a table name, etc. 
            sqlCmd.CommandType = CommandType.StoredProcedure

            '--- #2 Parameter: IDUsers
            Dim paramIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int)
            paramIDUsers.Value = IDUsers
            sqlCmd.Parameters.Add(paramIDUsers)

            '--- Output parameter
            Dim paramSignature As New SqlParameter("@Signature", SqlDbType.NVarChar, 600)
            paramSignature.Direction = ParameterDirection.Output
            sqlCmd.Parameters.Add(paramSignature)

            sqlConn.Open()
            ExecuteNonQueryAndClose(sqlCmd)

            If Not paramSignature.Value Is Nothing And paramSignature.Value IsNot System.DBNull.Value Then
                Return CType(paramSignature.Value, String)
            Else
                Return ""
            End If

        Catch ex As System.Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return ""
    End Function

End Class
End Namespace
