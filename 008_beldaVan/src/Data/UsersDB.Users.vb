' Reads and writes user records through SQL Server stored procedures. Each call builds its own
' SqlConnection from the inherited ConnectionString and declares its parameters with explicit
' types and sizes. It then either hands the command to the inherited ExecuteNonQueryAndClose or
' ExecuteReaderOrClose helpers, or fills a DataSet and closes the connection itself. GetUsersOBJ
' builds its Users array on top of GetUsersDS, so it shares the lgk_GetUsers procedure and its
' PortalID and IDRoles filters with GetUsersSR. Methods with a Catch either pass the exception to
' RaiseError or publish it through ExceptionManager, depending on ThrowErrors, and then return a
' fallback value; the others let exceptions reach the caller.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing

Namespace Data
Partial Public Class UsersDB
    Inherits Base

#Region " Methods "

    ''' <summary>
    ''' Sends every listed field of one user to lgk_UpdateUsers in a single call, with no way to
    ''' leave a field out, so a caller must supply a value for each one. No password is passed.
    ''' Returns True when the call completes and False when an exception was caught.
    ''' </summary>
    Function UpdateUsers(ByVal IDUsers As Integer, ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Boolean

        ' Starts True and is cleared only in the Catch, so False means a caught exception, not a
        ' row count.
        Dim Success As Boolean = True
        Try
            ' Create an instance of the connection and command object
            Dim cn As New SqlConnection(ConnectionString)
            ' Stored procedure parameters are bound by name, so each name below must match the
            ' procedure's declaration exactly.
            Dim cm As New SqlCommand("lgk_UpdateUsers", cn)

            ' Mark the Command as a SPROC
            cm.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim prmIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
            prmIDUsers.Value = IDUsers
            cm.Parameters.Add(prmIDUsers)

            ' For variable-length types SqlParameter cuts a longer input to Size characters, so a
            ' 160-character FullName reaches the procedure as its first 150.
            Dim prmFullName As New SqlParameter("@FullName", SqlDbType.NVarChar, 150)
            ' A Nothing string leaves Value null, which ADO.NET treats as not supplied rather than
            ' as SQL NULL; only DBNull.Value sends NULL.
            prmFullName.Value = FullName
            cm.Parameters.Add(prmFullName)

            Dim prmScreenName As New SqlParameter("@ScreenName", SqlDbType.NVarChar, 100)
            prmScreenName.Value = ScreenName
            cm.Parameters.Add(prmScreenName)

            ' Same truncation rule: a 60-character Username is sent as its first 50 characters.
            Dim prmUsername As New SqlParameter("@Username", SqlDbType.NVarChar, 50)
            prmUsername.Value = Username
            cm.Parameters.Add(prmUsername)

            Dim prmURL As New SqlParameter("@URL", SqlDbType.NVarChar, 400)
            prmURL.Value = URL
            cm.Parameters.Add(prmURL)

            Dim prmLocation As New SqlParameter("@Location", SqlDbType.NVarChar, 255)
            prmLocation.Value = Location
            cm.Parameters.Add(prmLocation)

            Dim prmOccupation As New SqlParameter("@Occupation", SqlDbType.NVarChar, 150)
            prmOccupation.Value = Occupation
            cm.Parameters.Add(prmOccupation)

            Dim prmInterests As New SqlParameter("@Interests", SqlDbType.NVarChar, 300)
            prmInterests.Value = Interests
            cm.Parameters.Add(prmInterests)

            Dim prmEmail As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
            prmEmail.Value = Email
            cm.Parameters.Add(prmEmail)

            Dim prmMSNIM As New SqlParameter("@MSNIM", SqlDbType.NVarChar, 255)
            prmMSNIM.Value = MSNIM
            cm.Parameters.Add(prmMSNIM)

            Dim prmYahooIM As New SqlParameter("@YahooIM", SqlDbType.NVarChar, 255)
            prmYahooIM.Value = YahooIM
            cm.Parameters.Add(prmYahooIM)

            Dim prmICQ As New SqlParameter("@ICQ", SqlDbType.NVarChar, 255)
            prmICQ.Value = ICQ
            cm.Parameters.Add(prmICQ)

            Dim prmAIM As New SqlParameter("@AIM", SqlDbType.NVarChar, 255)
            prmAIM.Value = AIM
            cm.Parameters.Add(prmAIM)

            ' Date is a value type, so an unset date arrives as the year-1 default, below the
            ' DateTime lower bound of year 1753, and the call fails and returns False.
            Dim prmJoinDate As New SqlParameter("@JoinDate", SqlDbType.DateTime, 8)
            prmJoinDate.Value = JoinDate
            cm.Parameters.Add(prmJoinDate)

            Dim prmFirstPageDate As New SqlParameter("@FirstPageDate", SqlDbType.DateTime, 8)
            prmFirstPageDate.Value = FirstPageDate
            cm.Parameters.Add(prmFirstPageDate)

            Dim prmLastPageDate As New SqlParameter("@LastPageDate", SqlDbType.DateTime, 8)
            prmLastPageDate.Value = LastPageDate
            cm.Parameters.Add(prmLastPageDate)

            Dim prmLastLoginDate As New SqlParameter("@LastLoginDate", SqlDbType.DateTime, 8)
            prmLastLoginDate.Value = LastLoginDate
            cm.Parameters.Add(prmLastLoginDate)

            ' Biography and Signature are each capped at 600 characters by this size.
            Dim prmBiography As New SqlParameter("@Biography", SqlDbType.NVarChar, 600)
            prmBiography.Value = Biography
            cm.Parameters.Add(prmBiography)

            Dim prmSignature As New SqlParameter("@Signature", SqlDbType.NVarChar, 600)
            prmSignature.Value = Signature
            cm.Parameters.Add(prmSignature)

            Dim prmPhotoURL As New SqlParameter("@PhotoURL", SqlDbType.NVarChar, 400)
            prmPhotoURL.Value = PhotoURL
            cm.Parameters.Add(prmPhotoURL)

            Dim prmApproved As New SqlParameter("@Approved", SqlDbType.Int, 4)
            prmApproved.Value = Approved
            cm.Parameters.Add(prmApproved)

            Dim prmStyle As New SqlParameter("@Style", SqlDbType.NVarChar, 20)
            prmStyle.Value = Style
            cm.Parameters.Add(prmStyle)

            Dim prmDateFormat As New SqlParameter("@DateFormat", SqlDbType.NVarChar, 10)
            prmDateFormat.Value = DateFormat
            cm.Parameters.Add(prmDateFormat)

            Dim prmTimeZone As New SqlParameter("@TimeZone", SqlDbType.Int, 4)
            prmTimeZone.Value = TimeZone
            cm.Parameters.Add(prmTimeZone)

            Dim prmFakeEmail As New SqlParameter("@FakeEmail", SqlDbType.NVarChar, 400)
            prmFakeEmail.Value = FakeEmail
            cm.Parameters.Add(prmFakeEmail)

            Dim prmProfileApproved As New SqlParameter("@ProfileApproved", SqlDbType.Bit, 1)
            ' In VB True converts to -1, so -(True) is 1 and Abs keeps it 1, while False gives 0;
            ' the Bit parameter therefore receives 1 or 0.
            prmProfileApproved.Value = System.Math.Abs(-(ProfileApproved = True))
            cm.Parameters.Add(prmProfileApproved)

            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cm.Parameters.Add(prmPortalID)

            Dim prmLoginAttempt As New SqlParameter("@LoginAttempt", SqlDbType.Int, 4)
            prmLoginAttempt.Value = LoginAttempt
            cm.Parameters.Add(prmLoginAttempt)

            Dim prmAttemptDate As New SqlParameter("@AttemptDate", SqlDbType.DateTime, 8)
            prmAttemptDate.Value = AttemptDate
            cm.Parameters.Add(prmAttemptDate)

            Dim prmIsAnonymous As New SqlParameter("@IsAnonymous", SqlDbType.Bit, 1)
            ' Same 1-or-0 conversion as ProfileApproved.
            prmIsAnonymous.Value = System.Math.Abs(-(IsAnonymous = True))
            cm.Parameters.Add(prmIsAnonymous)

            Dim prmPossibleMatch As New SqlParameter("@PossibleMatch", SqlDbType.Int, 4)
            prmPossibleMatch.Value = PossibleMatch
            cm.Parameters.Add(prmPossibleMatch)

            ' The GUID goes as text, not as uniqueidentifier; a 36-character hyphenated GUID
            ' string fits within the 40 allowed.
            Dim prmpxcGUID As New SqlParameter("@pxcGUID", SqlDbType.NVarChar, 40)
            prmpxcGUID.Value = pxcGUID
            cm.Parameters.Add(prmpxcGUID)

            Dim prmPreferredContact As New SqlParameter("@PreferredContact", SqlDbType.Int, 4)
            prmPreferredContact.Value = PreferredContact
            cm.Parameters.Add(prmPreferredContact)

            Dim prmSystemContact As New SqlParameter("@SystemContact", SqlDbType.Int, 4)
            prmSystemContact.Value = SystemContact
            cm.Parameters.Add(prmSystemContact)

            Dim prmRememberMe As New SqlParameter("@RememberMe", SqlDbType.Bit, 1)
            prmRememberMe.Value = System.Math.Abs(-(RememberMe = True))
            cm.Parameters.Add(prmRememberMe)

            Dim prmViewModules As New SqlParameter("@ViewModules", SqlDbType.Int, 4)
            prmViewModules.Value = ViewModules
            cm.Parameters.Add(prmViewModules)

            Dim prmStateModule As New SqlParameter("@StateModule", SqlDbType.Int, 4)
            prmStateModule.Value = StateModule
            cm.Parameters.Add(prmStateModule)

            ' PersonateRoles is one string of up to 500 characters; anything longer is cut to that
            ' length.
            Dim prmPersonateRoles As New SqlParameter("@PersonateRoles", SqlDbType.NVarChar, 500)
            prmPersonateRoles.Value = PersonateRoles
            cm.Parameters.Add(prmPersonateRoles)

            Dim prmTempGUID As New SqlParameter("@TempGUID", SqlDbType.NVarChar, 40)
            prmTempGUID.Value = TempGUID
            cm.Parameters.Add(prmTempGUID)

            Dim prmUserTypeID As New SqlParameter("@UserTypeID", SqlDbType.Int, 4)
            prmUserTypeID.Value = UserTypeID
            cm.Parameters.Add(prmUserTypeID)

            Dim prmLanguageID As New SqlParameter("@LanguageID", SqlDbType.Int, 4)
            prmLanguageID.Value = LanguageID
            cm.Parameters.Add(prmLanguageID)

            Dim prmFirstName As New SqlParameter("@FirstName", SqlDbType.NVarChar, 50)
            prmFirstName.Value = FirstName
            cm.Parameters.Add(prmFirstName)

            Dim prmMessageFormat As New SqlParameter("@MessageFormat", SqlDbType.Int, 4)
            prmMessageFormat.Value = MessageFormat
            cm.Parameters.Add(prmMessageFormat)

            ' Execute the command
            cn.Open()
            ' Runs the update through the inherited helper; an exception from Open or from
            ' execution lands in the Catch below.
            ExecuteNonQueryAndClose(cm)

        Catch ex As Exception
            ' With ThrowErrors set the exception goes to RaiseError with this instance as sender;
            ' otherwise it is published and not rethrown here.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Reached only when RaiseError or Publish returns normally.
            Success = False
        End Try

        Return Success
    End Function

    Function CopyUsers(ByVal IDUsers As Integer) As Integer

        Try
            ' Create an instance of the connection and command object
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_CopyUsers", cn)

            ' Mark the Command as a SPROC
            cm.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim prmIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
            prmIDUsers.Value = IDUsers
            cm.Parameters.Add(prmIDUsers)

            Dim prmNew_IDUsers As New SqlParameter("@New_IDUsers", SqlDbType.Int, 4)
            ' Output values are filled in only after the command completes, which is why the value
            ' is read after ExecuteNonQueryAndClose.
            prmNew_IDUsers.Direction = ParameterDirection.Output
            cm.Parameters.Add(prmNew_IDUsers)

            ' Execute the command
            cn.Open()
            ExecuteNonQueryAndClose(cm)

            ' The Object value is converted implicitly to Integer; a DBNull output makes that
            ' conversion throw, and the Catch then returns the fallback.
            Return prmNew_IDUsers.Value

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Nothing in an Integer function is 0, so callers see 0 on failure.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a live SqlDataReader over lgk_GetUsers; the caller must read it and close it to
    ''' release the connection. Both filters default to -1, which is sent unchanged as an integer.
    ''' </summary>
    Function GetUsersSR(Optional ByVal PortalID As Integer = -1, Optional ByVal IDRoles As Integer = -1) As SqlDataReader

        Try
            ' Create an instance of the connection and command object
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_GetUsers", cn)

            ' Mark the Command as a SPROC
            cm.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cm.Parameters.Add(prmPortalID)

            Dim prmIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            prmIDRoles.Value = IDRoles
            cm.Parameters.Add(prmIDRoles)

            ' Execute the Query
            cn.Open()
            Return ExecuteReaderOrClose(cm)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure callers receive Nothing instead of a reader and must test for it before
            ' calling Read.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns the lgk_GetUsers rows into Users objects through GetUsersDS, passing the same filters.
    ''' Returns Nothing both when no rows match and when anything fails, never an empty array.
    ''' </summary>
    Function GetUsersOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal IDRoles As Integer = -1) As Users()

        Try
            ' Create a dataset object
            Dim ds As DataSet = GetUsersDS(PortalID, IDRoles)
            ' Create a dataview object
            Dim dv As DataView = ds.Tables(0).DefaultView

            ' If there is data
            If dv.Count > 0 Then

                ' Create Array with number of records
                Dim arr(dv.Count - 1) As Users

                ' Init Counter
                Dim i As Integer = 0

                ' Create a Row Object
                Dim dr As DataRowView
                ' Columns are read by name, and each CType expects a non-null value of the listed
                ' type, with Password as binary. A DBNull in any column makes its conversion
                ' throw, and the Catch then returns Nothing for the whole call, not a partial
                ' array.
                For Each dr In dv

                    ' Create a new Users object
                    arr(i) = New Users(CType(dr("IDUsers"), Integer), CType(dr("FullName"), String), CType(dr("ScreenName"), String), CType(dr("Username"), String), CType(dr("Password"), Byte()), CType(dr("URL"), String), CType(dr("Location"), String), CType(dr("Occupation"), String), CType(dr("Interests"), String), CType(dr("Email"), String), CType(dr("MSNIM"), String), CType(dr("YahooIM"), String), CType(dr("ICQ"), String), CType(dr("AIM"), String), CType(dr("JoinDate"), Date), CType(dr("FirstPageDate"), Date), CType(dr("LastPageDate"), Date), CType(dr("LastLoginDate"), Date), CType(dr("Biography"), String), CType(dr("Signature"), String), CType(dr("PhotoURL"), String), CType(dr("Approved"), Integer), CType(dr("Style"), String), CType(dr("DateFormat"), String), CType(dr("TimeZone"), Integer), CType(dr("FakeEmail"), String), CType(dr("ProfileApproved"), Boolean), CType(dr("PortalID"), Integer), CType(dr("LoginAttempt"), Integer), CType(dr("AttemptDate"), Date), CType(dr("IsAnonymous"), Boolean), CType(dr("PossibleMatch"), Integer), CType(dr("pxcGUID"), String), CType(dr("PreferredContact"), Integer), CType(dr("SystemContact"), Integer), CType(dr("RememberMe"), Boolean), CType(dr("ViewModules"), Integer), CType(dr("StateModule"), Integer), CType(dr("PersonateRoles"), String), CType(dr("TempGUID"), String), CType(dr("UserTypeID"), Integer), CType(dr("LanguageID"), Integer), CType(dr("FirstName"), String), CType(dr("MessageFormat"), Integer))

                    ' Increment Loop Counter
                    i += 1

                Next

                ' i has reached dv.Count here, so every slot of the array is filled.
                Return arr

            Else
                ' Rec Not Found
                Return Nothing

            End If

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
    ''' Fills a disconnected DataSet from lgk_GetUsers. Fill opens a closed connection itself and
    ''' closes it again afterwards, so the explicit Close below changes nothing in the normal path.
    ''' </summary>
    Function GetUsersDS(Optional ByVal PortalID As Integer = -1, Optional ByVal IDRoles As Integer = -1) As DataSet

        Try
            ' Create an instance of the connection and command object
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetUsers", cn)

            ' Mark the Command as a SPROC
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            da.SelectCommand.Parameters.Add(prmPortalID)

            Dim prmIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            prmIDRoles.Value = IDRoles
            da.SelectCommand.Parameters.Add(prmIDRoles)

            ' Create and fill the DataSet
            Dim ds As New DataSet()
            da.Fill(ds)

            ' Close the connection
            cn.Close()

            Return ds

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' The fallback holds one empty table named blank so callers such as GetUsersOBJ can
            ' still index Tables(0). There the view count is 0, so Nothing is returned.
            Dim ds As New DataSet()
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over lgk_GetSingleUsers for one IDUsers. The caller owns the reader
    ''' and its connection, and gets Nothing if the call failed.
    ''' </summary>
    Function GetSingleUsers(ByVal IDUsers As Integer) As SqlDataReader

        Try
            ' Create an instance of the connection and command object
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_GetSingleUsers", cn)

            ' Mark the Command as a SPROC
            cm.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim prmIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
            prmIDUsers.Value = IDUsers
            cm.Parameters.Add(prmIDUsers)

            ' Execute the Query
            cn.Open()
            Return ExecuteReaderOrClose(cm)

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
    ''' Fills a DataSet from lgk_GetForgetPwd, matched on both IDUsers and Link. There is no Catch
    ''' here, so a failure reaches the caller as an exception rather than as a blank table.
    ''' </summary>
    Function GetForgetPwdDS(ByVal IDUsers As Integer, ByVal Link As String) As DataSet

        ' Create an instance of the connection and command object
        Dim cn As New SqlConnection(ConnectionString)
        Dim da As New SqlDataAdapter("lgk_GetForgetPwd", cn)

        ' Mark the Command as a SPROC
        da.SelectCommand.CommandType = CommandType.StoredProcedure

        ' Add Parameters to SPROC
        Dim prmIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
        prmIDUsers.Value = IDUsers
        da.SelectCommand.Parameters.Add(prmIDUsers)

        ' Add Parameters to SPROC
        Dim prmLinkKey As New SqlParameter("@Link", SqlDbType.NVarChar, 400)
        prmLinkKey.Value = Link
        da.SelectCommand.Parameters.Add(prmLinkKey)

        ' Create and fill the DataSet
        Dim ds As New DataSet()
        da.Fill(ds)

        ' Close the connection
        cn.Close()

        Return ds

    End Function

    ''' <summary>
    ''' DataSet form of the email lookup, with the same blank-table fallback as GetUsersDS.
    ''' </summary>
    Function GetSingleUserByEmailDS(ByVal Email As String) As DataSet

        Try
            ' Create an instance of the connection and command object
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSingleUserByEmail", cn)

            ' Mark the Command as a SPROC
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim prmEmail As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
            prmEmail.Value = Email
            da.SelectCommand.Parameters.Add(prmEmail)

            ' Create and fill the DataSet
            Dim ds As New DataSet()
            da.Fill(ds)

            ' Close the connection
            cn.Close()

            Return ds

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim ds As New DataSet()
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function

    Function GetSingleUserByEmail(ByVal Email As String) As SqlDataReader

        ' Create an instance of the connection and command object
        Dim cn As New SqlConnection(ConnectionString)
        Dim cm As New SqlCommand("lgk_GetSingleUserByEmail", cn)

        ' Mark the Command as a SPROC
        cm.CommandType = CommandType.StoredProcedure

        ' Add Parameters to SPROC
        Dim prmEmail As New SqlParameter("@Email", SqlDbType.VarChar, 400)
        prmEmail.Value = Email
        cm.Parameters.Add(prmEmail)

        ' Execute the Query
        cn.Open()
        ' Once the reader is returned, the connection closes only when the caller closes it.
        Return ExecuteReaderOrClose(cm)

    End Function

    ''' <summary>
    ''' Calls lgk_FlipUsersApproved for one user and returns the Approved value that the procedure
    ''' reports in its output parameter.
    ''' </summary>
    Function FlipUsersApproved(ByVal IDUsers As Integer) As Integer

        ' Create an instance of the connection and command object
        Dim cn As New SqlConnection(ConnectionString)
        Dim cm As New SqlCommand("lgk_FlipUsersApproved", cn)

        ' Mark the Command as a SPROC
        cm.CommandType = CommandType.StoredProcedure

        ' Add Parameters to SPROC
        Dim prmIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
        prmIDUsers.Value = IDUsers
        cm.Parameters.Add(prmIDUsers)

        Dim prmApproved As New SqlParameter("@Approved", SqlDbType.Int, 4)
        prmApproved.Direction = ParameterDirection.Output
        cm.Parameters.Add(prmApproved)

        ' Execute the command
        cn.Open()
        ExecuteNonQueryAndClose(cm)

        ' CType of a DBNull output throws InvalidCastException, and with no Catch it reaches the
        ' caller.
        Return CType(prmApproved.Value, Integer)

    End Function

    ''' <summary>
    ''' Writes only the three activity dates. Every date must be set, as in UpdateUsers, and errors
    ''' propagate because there is no Catch.
    ''' </summary>
    Sub UpdateUsersDate(ByVal IDUsers As Integer, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date)

        ' Create an instance of the connection and command object
        Dim cn As New SqlConnection(ConnectionString)
        Dim cm As New SqlCommand("lgk_UpdateUsersDate", cn)

        ' Mark the Command as a SPROC
        cm.CommandType = CommandType.StoredProcedure

        ' Add Parameters to SPROC
        Dim prmIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
        prmIDUsers.Value = IDUsers
        cm.Parameters.Add(prmIDUsers)

        ' The dates are sent exactly as given, with no conversion of time zone or precision in
        ' this method.
        Dim prmFirstPageDate As New SqlParameter("@FirstPageDate", SqlDbType.DateTime, 8)
        prmFirstPageDate.Value = FirstPageDate
        cm.Parameters.Add(prmFirstPageDate)

        Dim prmLastPageDate As New SqlParameter("@LastPageDate", SqlDbType.DateTime, 8)
        prmLastPageDate.Value = LastPageDate
        cm.Parameters.Add(prmLastPageDate)

        Dim prmLastLoginDate As New SqlParameter("@LastLoginDate", SqlDbType.DateTime, 8)
        prmLastLoginDate.Value = LastLoginDate
        cm.Parameters.Add(prmLastLoginDate)

        ' Execute the command
        cn.Open()
        ExecuteNonQueryAndClose(cm)

    End Sub

    Function CountRoles(ByVal IDRoles As Integer, Optional ByVal UserTypeID As Integer = -1) As Integer

        ' Create an instance of the connection and command object
        Dim cn As New SqlConnection(ConnectionString)
        Dim cm As New SqlCommand("lgk_CountRoles", cn)

        ' Mark the Command as a SPROC
        cm.CommandType = CommandType.StoredProcedure

        ' Add Parameters to SPROC
        Dim prmIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
        prmIDRoles.Value = IDRoles
        cm.Parameters.Add(prmIDRoles)

        Dim prmUserTypeID As New SqlParameter("@UserTypeID", SqlDbType.Int, 4)
        prmUserTypeID.Value = UserTypeID
        cm.Parameters.Add(prmUserTypeID)

        Dim prmtheCount As New SqlParameter("@theCount", SqlDbType.Int, 4)
        prmtheCount.Direction = ParameterDirection.Output
        cm.Parameters.Add(prmtheCount)

        ' Execute the command
        cn.Open()
        ExecuteNonQueryAndClose(cm)

        ' Same rule as FlipUsersApproved: a DBNull count throws rather than coming back as 0.
        Return CType(prmtheCount.Value, Integer)

    End Function

    Function IsRoleUnique(ByVal IDRoles As Integer, ByVal RoleCode As String, Optional ByVal PortalID As Integer = -1) As Integer

        Dim cn As New SqlConnection(ConnectionString)
        Dim cm As New SqlCommand("lgk_IsRoleUnique", cn)

        With cm
            .CommandType = CommandType.StoredProcedure
            ' RoleCode is sized to 3 characters, so a code such as ABCD is sent as ABC.
            .Parameters.Add(New SqlParameter("@RoleCode", SqlDbType.NVarChar, 3))
            .Parameters("@RoleCode").Value = RoleCode
            .Parameters.Add(New SqlParameter("@IDRoles", SqlDbType.Int))
            .Parameters("@IDRoles").Value = IDRoles
            .Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int))
            .Parameters("@PortalID").Value = PortalID
            ' Parameters.Add returns the parameter it added, so Direction is set on it in the same
            ' statement.
            .Parameters.Add(New SqlParameter("@IsUnique", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
        End With

        cn.Open()
        ExecuteNonQueryAndClose(cm)

        ' VB And evaluates both tests, and since both read the same parameter, neither can fail
        ' here. A missing or DBNull value falls to the Else branch.
        If Not cm.Parameters("@IsUnique").Value Is Nothing And Not cm.Parameters("@IsUnique").Value Is DBNull.Value Then
            Return cm.Parameters("@IsUnique").Value
        Else
            ' Nothing converts to 0 in an Integer function, so a null @IsUnique is returned as 0.
            Return Nothing
        End If

    End Function
#End Region

End Class
End Namespace
