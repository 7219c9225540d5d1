Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing

Namespace Data
    Partial Public Class UsersDB
        Inherits Base

        Public Function UpdateContactInfo(ByVal UsersID As Integer, ByVal userURL As String, ByVal userInterests As String, ByVal userBio As String, _
        ByVal userScreen As String, ByVal userFakeEmail As String, ByVal userMSNIM As String, ByVal userYahooIM As String, ByVal userICQ As String, _
        ByVal userAIM As String, ByVal userLocation As String, ByVal userOccupation As String) As Boolean


            Try
                Dim femail As String = ""
                If userFakeEmail.IndexOf("@") > 0 Then
                    femail = Replace(userFakeEmail, "@", "[at]")
                Else
                    femail = userFakeEmail

                End If
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_UpdateContactInfo", MyConnection)
                With sp
                    .CommandType = CommandType.StoredProcedure
                    .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int))
                    .Parameters("@UsersID").Value = UsersID

                    .Parameters.Add(New SqlParameter("@URL", SqlDbType.NVarChar, 400))
                    .Parameters("@URL").Value = userURL

                    .Parameters.Add(New SqlParameter("@Interests", SqlDbType.NVarChar, 300))
                    .Parameters("@Interests").Value = userInterests

                    .Parameters.Add(New SqlParameter("@Bio", SqlDbType.NVarChar, 600))
                    .Parameters("@Bio").Value = Left(userBio.Replace(vbCrLf, "<br>"), 600)

                    .Parameters.Add(New SqlParameter("@ScreenName", SqlDbType.NVarChar, 100))
                    .Parameters("@ScreenName").Value = userScreen

                    .Parameters.Add(New SqlParameter("@MSNIM", SqlDbType.NVarChar, 255))
                    .Parameters("@MSNIM").Value = userMSNIM

                    .Parameters.Add(New SqlParameter("@YahooIM", SqlDbType.NVarChar, 255))
                    .Parameters("@YahooIM").Value = userYahooIM

                    .Parameters.Add(New SqlParameter("@ICQ", SqlDbType.NVarChar, 255))
                    .Parameters("@ICQ").Value = userICQ

                    .Parameters.Add(New SqlParameter("@AIM", SqlDbType.NVarChar, 255))
                    .Parameters("@AIM").Value = userAIM

                    .Parameters.Add(New SqlParameter("@FEmail", SqlDbType.NVarChar, 400))
                    .Parameters("@FEmail").Value = femail

                    .Parameters.Add(New SqlParameter("@Location", SqlDbType.NVarChar, 255))
                    .Parameters("@Location").Value = userLocation

                    .Parameters.Add(New SqlParameter("@Occupation", SqlDbType.NVarChar, 150))
                    .Parameters("@Occupation").Value = userOccupation

                End With
                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)
                UpdateContactInfo = True

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

        End Function
        Public Function UpdatePersonalInfo(ByVal UsersID As Integer, ByVal userFullName As String, ByVal userEmail As String, ByVal userProfessional As String, ByVal PContact As Integer, ByVal SContact As Integer) As Boolean


            Try

                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_UpdatePersonalInfo", MyConnection)
                With sp
                    .CommandType = CommandType.StoredProcedure
                    .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int))
                    .Parameters("@UsersID").Value = UsersID

                    .Parameters.Add(New SqlParameter("@FullName", SqlDbType.NVarChar, 100))
                    .Parameters("@FullName").Value = userFullName

                    .Parameters.Add(New SqlParameter("@UserName", SqlDbType.NVarChar, 50))
                    .Parameters("@UserName").Value = userProfessional

                    .Parameters.Add(New SqlParameter("@Email", SqlDbType.NVarChar, 400))
                    .Parameters("@Email").Value = userEmail

                    .Parameters.Add(New SqlParameter("@PreferredContact", SqlDbType.Int, 4))
                    .Parameters("@PreferredContact").Value = PContact

                    .Parameters.Add(New SqlParameter("@SystemContact", SqlDbType.Int, 4))
                    .Parameters("@SystemContact").Value = SContact


                End With
                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)
                UpdatePersonalInfo = True
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

        End Function

        Public Function AddShortUsers( _
          ByVal IDCustomers As Int32, ByVal FullName As String, ByVal Email As String, _
          ByVal Password As String, ByVal ScreenName As String, ByVal FakeEmail As String, _
          ByVal IsAnonymous As Boolean, Optional ByVal PortalID As Int32 = -1, Optional ByVal Approved As Int32 = 0, Optional ByVal ProfileApproved As Boolean = False) As Integer


            Try
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_AddShortUsers", MyConnection)
                sp.CommandType = CommandType.StoredProcedure
                Dim IDUsersParam As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                IDUsersParam.Direction = ParameterDirection.Output
                sp.Parameters.Add(IDUsersParam)
                Dim IDCustomersParam As New SqlParameter("@IDCustomers", SqlDbType.Int, 4)
                IDCustomersParam.Value = IDCustomers
                sp.Parameters.Add(IDCustomersParam)
                Dim FullNameParam As New SqlParameter("@FullName", SqlDbType.NVarChar, 100)
                FullNameParam.Value = FullName
                sp.Parameters.Add(FullNameParam)
                Dim EmailParam As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
                EmailParam.Value = Email
                sp.Parameters.Add(EmailParam)
                Dim PasswordParam As New SqlParameter("@Password", SqlDbType.Binary, 16)
                Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                Dim enc As New System.Text.UTF8Encoding()
                Dim result() As Byte = md5.ComputeHash(enc.GetBytes(Password))
                PasswordParam.Value = result
                sp.Parameters.Add(PasswordParam)
                Dim ScreenNameParam As New SqlParameter("@ScreenName", SqlDbType.NVarChar, 100)
                ScreenNameParam.Value = ScreenName
                sp.Parameters.Add(ScreenNameParam)
                Dim FakeEmailParam As New SqlParameter("@FakeEmail", SqlDbType.NVarChar, 400)
                FakeEmailParam.Value = FakeEmail
                sp.Parameters.Add(FakeEmailParam)
                Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                PortalIDParam.Value = PortalID
                sp.Parameters.Add(PortalIDParam)
                Dim IsAnonymousParam As New SqlParameter("@IsAnonymous", SqlDbType.Bit, 1)
                IsAnonymousParam.Value = Math.Abs(CInt(IsAnonymous))
                sp.Parameters.Add(IsAnonymousParam)
                Dim ApprovedParam As New SqlParameter("@Approved", SqlDbType.Int, 4)
                ApprovedParam.Value = Approved
                sp.Parameters.Add(ApprovedParam)
                Dim ProfileApprovedParam As New SqlParameter("@ProfileApproved", SqlDbType.Bit, 1)
                ProfileApprovedParam.Value = Math.Abs(CInt(ProfileApproved))
                sp.Parameters.Add(ProfileApprovedParam)

                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)

                Return CInt(IDUsersParam.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If


                Return 0
            End Try

        End Function
        Public Function Login(ByVal Email As String, ByVal Password As String) As String


            Try
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_UserLogin", MyConnection)
                sp.CommandType = CommandType.StoredProcedure
                Dim EmailParam As New SqlParameter("@Email", SqlDbType.VarChar, 400)
                EmailParam.Value = Email
                sp.Parameters.Add(EmailParam)
                Dim PasswordParam As New SqlParameter("@Password", SqlDbType.Binary, 16)
                Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                Dim enc As New System.Text.UTF8Encoding()
                Dim result() As Byte = md5.ComputeHash(enc.GetBytes(Password))
                PasswordParam.Value = result
                sp.Parameters.Add(PasswordParam)
                Dim UserNameParam As New SqlParameter("@UserName", SqlDbType.VarChar, 50)
                UserNameParam.Direction = ParameterDirection.Output
                sp.Parameters.Add(UserNameParam)

                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)

                If Not UserNameParam.Value Is Nothing And Not UserNameParam.Value Is System.DBNull.Value Then
                    Return CType(UserNameParam.Value, String).Trim
                Else
                    Return ""
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If


                Return ""
            End Try

        End Function
        Public Function Logout(ByVal UsersID As String, Optional ByVal CustomersID As Integer = 0) As Boolean
            Try
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_UserLogout", MyConnection)
                sp.CommandType = CommandType.StoredProcedure
                Dim UsersIDParam As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                UsersIDParam.Value = UsersID
                sp.Parameters.Add(UsersIDParam)

                Dim CustomersIDParam As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
                CustomersIDParam.Value = CustomersID
                sp.Parameters.Add(CustomersIDParam)

                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)
                Return True

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If


                Return False
            End Try

        End Function

        Public Function CustomerToUserID(ByVal UsersID As Integer, ByVal IDCustomers As Integer) As Boolean


            Try
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_CustomerToUserID", MyConnection)
                With sp
                    .CommandType = CommandType.StoredProcedure
                    .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int, 4))
                    .Parameters("@UsersID").Value = UsersID

                    .Parameters.Add(New SqlParameter("@IDCustomers", SqlDbType.Int, 4))
                    .Parameters("@IDCustomers").Value = IDCustomers

                End With
                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)
                Return True
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Return False
            End Try

        End Function

        Public Function DeleteUsers(ByVal IDUsers As Int32) As Boolean
            Dim result As Boolean = True
            Try
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_DeleteUsers", MyConnection)
                sp.CommandType = CommandType.StoredProcedure

                Dim IDUsersParam As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                IDUsersParam.Value = IDUsers
                sp.Parameters.Add(IDUsersParam)

                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If


                result = False
            End Try
            Return result
        End Function 'DeleteUsers


        Public Function AddUsers( _
         ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, _
         ByVal Password As String, ByVal URL As String, ByVal Location As String, _
         ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, _
         ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, _
         ByVal AIM As String, ByVal JoinDate As DateTime, _
         ByVal FirstPageDate As DateTime, ByVal LastPageDate As DateTime, _
         ByVal LastLoginDate As DateTime, ByVal Biography As String, _
         ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Int32, _
         ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Int32, _
         ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, _
         ByVal PortalID As Int32, ByVal LoginAttempt As Int32, ByVal AttemptDate As DateTime, _
         ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Int32, ByVal pxcGUID As String, ByVal PreferredContact As Int32, _
         ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, _
         ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Integer


            Try
                Dim MyConnection As New SqlConnection(ConnectionString)
                Dim sp As New SqlCommand("lgk_AddUsers", MyConnection)
                sp.CommandType = CommandType.StoredProcedure
                Dim IDUsersParam As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                IDUsersParam.Direction = ParameterDirection.Output
                sp.Parameters.Add(IDUsersParam)
                Dim FullNameParam As New SqlParameter("@FullName", SqlDbType.NVarChar, 150)
                FullNameParam.Value = FullName
                sp.Parameters.Add(FullNameParam)
                Dim ScreenNameParam As New SqlParameter("@ScreenName", SqlDbType.NVarChar, 100)
                ScreenNameParam.Value = ScreenName
                sp.Parameters.Add(ScreenNameParam)
                Dim UsernameParam As New SqlParameter("@Username", SqlDbType.NVarChar, 50)
                UsernameParam.Value = Username
                sp.Parameters.Add(UsernameParam)
                Dim PasswordParam As New SqlParameter("@Password", SqlDbType.Binary, 16)
                Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                Dim enc As New System.Text.UTF8Encoding()
                Dim result() As Byte = md5.ComputeHash(enc.GetBytes(Password))
                PasswordParam.Value = result
                sp.Parameters.Add(PasswordParam)
                Dim URLParam As New SqlParameter("@URL", SqlDbType.NVarChar, 400)
                URLParam.Value = URL
                sp.Parameters.Add(URLParam)
                Dim LocationParam As New SqlParameter("@Location", SqlDbType.NVarChar, 255)
                LocationParam.Value = Location
                sp.Parameters.Add(LocationParam)
                Dim OccupationParam As New SqlParameter("@Occupation", SqlDbType.NVarChar, 150)
                OccupationParam.Value = Occupation
                sp.Parameters.Add(OccupationParam)
                Dim InterestsParam As New SqlParameter("@Interests", SqlDbType.NVarChar, 300)
                InterestsParam.Value = Interests
                sp.Parameters.Add(InterestsParam)
                Dim EmailParam As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
                EmailParam.Value = Email
                sp.Parameters.Add(EmailParam)
                Dim MSNIMParam As New SqlParameter("@MSNIM", SqlDbType.NVarChar, 255)
                MSNIMParam.Value = MSNIM
                sp.Parameters.Add(MSNIMParam)
                Dim YahooIMParam As New SqlParameter("@YahooIM", SqlDbType.NVarChar, 255)
                YahooIMParam.Value = YahooIM
                sp.Parameters.Add(YahooIMParam)
                Dim ICQParam As New SqlParameter("@ICQ", SqlDbType.NVarChar, 255)
                ICQParam.Value = ICQ
                sp.Parameters.Add(ICQParam)
                Dim AIMParam As New SqlParameter("@AIM", SqlDbType.NVarChar, 255)
                AIMParam.Value = AIM
                sp.Parameters.Add(AIMParam)
                Dim JoinDateParam As New SqlParameter("@JoinDate", SqlDbType.DateTime, 8)
                JoinDateParam.Value = JoinDate
                sp.Parameters.Add(JoinDateParam)
                Dim FirstPageDateParam As New SqlParameter("@FirstPageDate", SqlDbType.DateTime, 8)
                FirstPageDateParam.Value = FirstPageDate
                sp.Parameters.Add(FirstPageDateParam)
                Dim LastPageDateParam As New SqlParameter("@LastPageDate", SqlDbType.DateTime, 8)
                LastPageDateParam.Value = LastPageDate
                sp.Parameters.Add(LastPageDateParam)
                Dim LastLoginDateParam As New SqlParameter("@LastLoginDate", SqlDbType.DateTime, 8)
                LastLoginDateParam.Value = LastLoginDate
                sp.Parameters.Add(LastLoginDateParam)
                Dim BiographyParam As New SqlParameter("@Biography", SqlDbType.NVarChar, 600)
                BiographyParam.Value = Biography
                sp.Parameters.Add(BiographyParam)
                Dim SignatureParam As New SqlParameter("@Signature", SqlDbType.NVarChar, 600)
                SignatureParam.Value = Signature
                sp.Parameters.Add(SignatureParam)
                Dim PhotoURLParam As New SqlParameter("@PhotoURL", SqlDbType.NVarChar, 400)
                PhotoURLParam.Value = PhotoURL
                sp.Parameters.Add(PhotoURLParam)
                Dim ApprovedParam As New SqlParameter("@Approved", SqlDbType.Int, 4)
                ApprovedParam.Value = Approved
                sp.Parameters.Add(ApprovedParam)
                Dim StyleParam As New SqlParameter("@Style", SqlDbType.NVarChar, 20)
                StyleParam.Value = Style
                sp.Parameters.Add(StyleParam)
                Dim DateFormatParam As New SqlParameter("@DateFormat", SqlDbType.NVarChar, 10)
                DateFormatParam.Value = DateFormat
                sp.Parameters.Add(DateFormatParam)
                Dim TimeZoneParam As New SqlParameter("@TimeZone", SqlDbType.Int, 4)
                TimeZoneParam.Value = TimeZone
                sp.Parameters.Add(TimeZoneParam)
                Dim FakeEmailParam As New SqlParameter("@FakeEmail", SqlDbType.NVarChar, 400)
                FakeEmailParam.Value = FakeEmail
                sp.Parameters.Add(FakeEmailParam)
                Dim ProfileApprovedParam As New SqlParameter("@ProfileApproved", SqlDbType.Bit, 1)
                ProfileApprovedParam.Value = Math.Abs(CInt(ProfileApproved))
                sp.Parameters.Add(ProfileApprovedParam)
                Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                PortalIDParam.Value = PortalID
                sp.Parameters.Add(PortalIDParam)
                Dim LoginAttemptParam As New SqlParameter("@LoginAttempt", SqlDbType.Int, 4)
                LoginAttemptParam.Value = LoginAttempt
                sp.Parameters.Add(LoginAttemptParam)
                Dim AttemptDateParam As New SqlParameter("@AttemptDate", SqlDbType.DateTime, 8)
                AttemptDateParam.Value = AttemptDate
                sp.Parameters.Add(AttemptDateParam)
                Dim IsAnonymousParam As New SqlParameter("@IsAnonymous", SqlDbType.Bit, 1)
                IsAnonymousParam.Value = Math.Abs(CInt(IsAnonymous))
                sp.Parameters.Add(IsAnonymousParam)
                Dim PossibleMatchParam As New SqlParameter("@PossibleMatch", SqlDbType.Int, 4)
                PossibleMatchParam.Value = PossibleMatch
                sp.Parameters.Add(PossibleMatchParam)
                Dim pxcGUIDParam As New SqlParameter("@pxcGUID", SqlDbType.NVarChar, 40)
                pxcGUIDParam.Value = pxcGUID
                sp.Parameters.Add(pxcGUIDParam)
                Dim PreferredContactParam As New SqlParameter("@PreferredContact", SqlDbType.Int, 4)
                PreferredContactParam.Value = PreferredContact
                sp.Parameters.Add(PreferredContactParam)
                Dim SystemContactParam As New SqlParameter("@SystemContact", SqlDbType.Int, 4)
                SystemContactParam.Value = SystemContact
                sp.Parameters.Add(SystemContactParam)
                Dim RememberMeParam As New SqlParameter("@RememberMe", SqlDbType.Bit, 1)
                RememberMeParam.Value = Math.Abs(CInt(RememberMe))
                sp.Parameters.Add(RememberMeParam)
                Dim ViewModulesParam As New SqlParameter("@ViewModules", SqlDbType.Int, 4)
                ViewModulesParam.Value = ViewModules
                sp.Parameters.Add(ViewModulesParam)
                Dim StateModuleParam As New SqlParameter("@StateModule", SqlDbType.Int, 4)
                StateModuleParam.Value = StateModule
                sp.Parameters.Add(StateModuleParam)
                Dim PersonateRolesParam As New SqlParameter("@PersonateRoles", SqlDbType.NVarChar, 500)
                PersonateRolesParam.Value = PersonateRoles
                sp.Parameters.Add(PersonateRolesParam)
                Dim TempGUIDParam As New SqlParameter("@TempGUID", SqlDbType.NVarChar, 40)
                TempGUIDParam.Value = TempGUID
                sp.Parameters.Add(TempGUIDParam)
                Dim UserTypeIDParam As New SqlParameter("@UserTypeID", SqlDbType.Int, 4)
                UserTypeIDParam.Value = UserTypeID
                sp.Parameters.Add(UserTypeIDParam)
                Dim LanguageIDParam As New SqlParameter("@LanguageID", SqlDbType.Int, 4)
                LanguageIDParam.Value = LanguageID
                sp.Parameters.Add(LanguageIDParam)
                Dim FirstNameParam As New SqlParameter("@FirstName", SqlDbType.NVarChar, 50)
                FirstNameParam.Value = FirstName
                sp.Parameters.Add(FirstNameParam)
                Dim MessageFormatParam As New SqlParameter("@MessageFormat", SqlDbType.Int, 4)
                MessageFormatParam.Value = MessageFormat
                sp.Parameters.Add(MessageFormatParam)

                MyConnection.Open()
                ExecuteNonQueryAndClose(sp)

                Return CInt(IDUsersParam.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If


                Return 0
            End Try

        End Function



    End Class
End Namespace
