' Data-access methods for user records: a login-key lookup, role lists for a key, a prefix search
' that feeds combo boxes, single-user reads as an object or a DataSet, and a batch save. Each call
' builds its own SqlConnection from the base class's ConnectionString, so no connection state is
' kept between calls. SaveAllUsers, GetSingleUsersOBJ and GetSingleUsersDS route errors to
' RaiseError or to the Exception Management block, depending on ThrowErrors, and then return a
' default value. Keyin turns every error into an empty string, while GetKeyRoles and GetAllUsers
' let exceptions reach the caller. A component license is validated when the object is built and
' released on Dispose.
Option Strict On
Option Explicit On 
Imports System
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports PriteLix.SupportModule
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Security.Permissions

Namespace Data
	<LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
	Partial Public Class UsersDB
		Inherits Base
		''' <summary>
		''' Holds the license granted by the constructor. It is released and reset to Nothing only
		''' by Dispose when disposing is True.
		''' </summary>
		Private _license As License = Nothing

        Public Event ReadFavorites As ReadFavoritesEventHandler

		''' <summary>
		''' Only the managed path (disposing True) releases the license. Clearing the field
		''' afterwards means a second call finds Nothing and does nothing.
		''' </summary>
		Protected Overloads Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not (_license Is Nothing) Then
					_license.Dispose()
					_license = Nothing
				End If
			End If
		End Sub

		''' <summary>
		''' The base class receives the connection string first. If no valid license exists,
		''' LicenseManager.Validate throws a LicenseException, so no instance is returned.
		''' </summary>
		Public Sub New(ByVal theConnection As String)
			MyBase.New(theConnection)
			_license = LicenseManager.Validate(GetType(UsersDB), Me)
		End Sub

        ''' <summary>
        ''' Runs the GetRolesByKey procedure and returns its reader directly. The connection is
        ''' opened here and left open for the reader, so the caller must read and close that reader.
        ''' </summary>
        Function GetKeyRoles(ByVal theKey As String) As SqlDataReader
            Dim conn As New SqlConnection(ConnectionString)
            Dim cmd As New SqlCommand("GetRolesByKey", conn)
            cmd.CommandType = CommandType.StoredProcedure

            ' @theKey is declared as VarChar 300 here, while Keyin declares the same parameter
            ' name with length 40.
            Dim paramKey As New SqlParameter("@theKey", SqlDbType.VarChar, 300) : paramKey.Value = theKey
            cmd.Parameters.Add(paramKey)
            conn.Open()

            Return ExecuteReaderOrClose(cmd)
        End Function
        Function Keyin(ByVal theKey As String) As String
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_UserLoginKey", conn)
                cmd.CommandType = CommandType.StoredProcedure
                Dim paramKey As New SqlParameter("@theKey", SqlDbType.VarChar, 40) : paramKey.Value = theKey
                cmd.Parameters.Add(paramKey)
                ' The output parameter must be sized, here 400 characters, or SqlClient cannot
                ' receive a VarChar value.
                Dim paramEmail As New SqlParameter("@Email", SqlDbType.VarChar, 400)
                paramEmail.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramEmail)
                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' The output value is DBNull when the procedure sets no e-mail. That case, and
                ' Nothing, map to "". Any other value is trimmed of padding.
                If Not paramEmail.Value Is Nothing And Not paramEmail.Value Is DBNull.Value Then
                    Return CStr(paramEmail.Value).Trim
                Else
                    Return ""
                End If

            Catch ex As Exception
                Return ""
            End Try
        End Function
        ''' <summary>
        ''' Returns up to NumberofRecs rows, each with DbComboText (the display text) and
        ''' DbComboValue (IDUsers), sorted by the display text. Only the prefix text goes in as a
        ''' parameter. The counts and IDs are joined into the SQL text as integers. [Partial] must
        ''' not be Nothing, because its Length is read.
        ''' </summary>
        Public Function GetAllUsers(ByVal NumberofRecs As Integer, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Int32 = -1, Optional ByVal Filters As Integer = 0, Optional ByVal Roles As Integer = -1) As DataSet
            Dim conn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter(String.Empty, conn)
            da.SelectCommand.CommandType = CommandType.Text
            Dim query As String = ""
            ' No size is set, so SqlClient infers the length from the value. The LIKE pattern
            ' appends only '%', so any % or _ typed into [Partial] also acts as a wildcard.
            Dim paramPartial As New SqlParameter("@Partial", SqlDbType.NVarChar)
            paramPartial.Value = [Partial]
            ' A Roles value of 0 or less reads the Users table alone. A positive value joins
            ' UserRoles and keeps only users in that role.
            If Roles <= 0 Then
                ' Filters chooses the display and search column: 1 is FullName, 2 is Email, and
                ' any other value falls to ScreenName.
                Select Case Filters
                    Case 1 'Full Name
                        ' PortalID -1 means all portals. Any other value adds a PortalID equality
                        ' test. An empty [Partial] drops the LIKE test, so the query returns the
                        ' first NumberofRecs rows in sort order.
                        If PortalID = -1 Then
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " FullName AS DbComboText, IDUsers AS DbComboValue FROM Users ORDER BY FullName"
                            Else
                                query = "SELECT TOP " & NumberofRecs & " FullName AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE FullName LIKE @Partial + N'%' ORDER BY FullName"
                            End If
                        Else
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " FullName AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE PortalID = " & PortalID & " ORDER BY FullName"
                            Else
                                query = "SELECT TOP " & NumberofRecs & " FullName AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE PortalID = " & PortalID & " AND FullName LIKE @Partial + N'%' ORDER BY FullName"
                            End If
                        End If
                    Case 2 'Email
                        If PortalID = -1 Then
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " Email AS DbComboText, IDUsers AS DbComboValue FROM Users ORDER BY Email"
                            Else
                                ' Example: NumberofRecs 10 with [Partial] "jo" returns up to 10
                                ' users whose Email starts with "jo", shown by Email and valued by
                                ' IDUsers.
                                query = "SELECT TOP " & NumberofRecs & " Email AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE Email LIKE @Partial + N'%' ORDER BY Email"
                            End If
                        Else
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " Email AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE PortalID = " & PortalID & " ORDER BY Email"
                            Else
                                query = "SELECT TOP " & NumberofRecs & " Email AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE PortalID = " & PortalID & " AND Email LIKE @Partial + N'%' ORDER BY Email"
                            End If
                        End If
                    ' A Filters value of 0, the default, lands here, as does any unknown value.
                    Case Else 'Screen Name
                        If PortalID = -1 Then
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " ScreenName AS DbComboText, IDUsers AS DbComboValue FROM Users ORDER BY ScreenName"
                            Else
                                query = "SELECT TOP " & NumberofRecs & " ScreenName AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE ScreenName LIKE @Partial + N'%' ORDER BY ScreenName"
                            End If
                        Else
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " ScreenName AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE PortalID = " & PortalID & " ORDER BY ScreenName"
                            Else
                                query = "SELECT TOP " & NumberofRecs & " ScreenName AS DbComboText, IDUsers AS DbComboValue FROM Users WHERE PortalID = " & PortalID & " AND ScreenName LIKE @Partial + N'%' ORDER BY ScreenName"
                            End If
                        End If
                End Select
            Else
                Select Case Filters
                    Case 1 'Full Name
                        If PortalID = -1 Then
                            If [Partial].Length = 0 Then
                                ' In role mode the text gets a Release prefix and then SPACE(1). A
                                ' user with Release 1 and FullName "Ann Lee" shows as "(On)  Ann
                                ' Lee" with two spaces, and Release 0 gives "(Off)  Ann Lee".
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.FullName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") ORDER BY Users.FullName"

                            Else
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.FullName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.FullName LIKE @Partial + N'%' ORDER BY Users.FullName"

                            End If
                        Else
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.FullName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.PortalID = " & PortalID & " ORDER BY Users.FullName"

                            Else
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.FullName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.PortalID = " & PortalID & " AND Users.FullName LIKE @Partial + N'%' ORDER BY Users.FullName"

                            End If
                        End If
                    Case 2 'Email
                        If PortalID = -1 Then
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.Email AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") ORDER BY Users.Email"

                            Else
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.Email AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.Email LIKE @Partial + N'%' ORDER BY Users.Email"

                            End If
                        Else
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.Email AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.PortalID = " & PortalID & " ORDER BY Users.Email"

                            Else
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.Email AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.PortalID = " & PortalID & " AND Users.Email LIKE @Partial + N'%' ORDER BY Users.Email"

                            End If
                        End If
                    Case Else 'Screen Name
                        If PortalID = -1 Then
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.ScreenName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") ORDER BY Users.ScreenName"

                            Else
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.ScreenName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.ScreenName LIKE @Partial + N'%' ORDER BY Users.ScreenName"

                            End If
                        Else
                            If [Partial].Length = 0 Then
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.ScreenName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.PortalID = " & PortalID & " ORDER BY Users.ScreenName"

                            Else
                                query = "SELECT TOP " & NumberofRecs & " CASE UserRoles.Release WHEN 0 THEN '(Off) ' ELSE '(On) ' END + SPACE(1) + Users.ScreenName AS DbComboText, Users.IDUsers AS DbComboValue FROM UserRoles INNER JOIN Users ON UserRoles.UsersID = Users.IDUsers WHERE (UserRoles.RolesID = " & Roles & ") AND Users.PortalID = " & PortalID & " AND Users.ScreenName LIKE @Partial + N'%' ORDER BY Users.ScreenName"

                            End If
                        End If
                End Select
            End If
            da.SelectCommand.CommandText = query
            ' @Partial is added in every case. Queries built without a LIKE clause simply never
            ' refer to it.
            da.SelectCommand.Parameters.Add(paramPartial)
            Dim results As New DataSet

            ' Fill opens the closed connection itself and closes it when it finishes. The rows
            ' land in a table with the default name "Table". A negative NumberofRecs makes TOP
            ' fail on the server and the exception reaches the caller.
            da.Fill(results)

            conn.Close()
            Return results
        End Function
		' ==============================================================================================================================
		' Method: SaveAllUsers
		' Parameters:
		'	objUsers	  - Reference to Users object array
		' ==============================================================================================================================
		Public Function SaveAllUsers(ByRef objUsers() As Transport.Users) As Integer
			' The counter counts only items whose SaveUsers result is greater than zero. A Nothing
			' array returns -1 so it can be told apart from a count of 0.
			Dim counter As Integer = 0, objUsersItem As Transport.Users
			If objUsers Is Nothing Then Return -1

			' An exception stops the loop at the failing item. When the handler returns, the count
			' of items saved before the failure is still returned.
			Try
				For Each objUsersItem In objUsers
					If SaveUsers(objUsersItem) > 0 Then counter += 1
				Next
			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
			End Try

			Return counter
		End Function

		''' <summary>
		''' Reads one user through lgk_GetSingleUsers. The result starts as an empty
		''' Transport.Users, so a missing row or a handled error returns an empty object rather than
		''' Nothing.
		''' </summary>
		Function GetSingleUsersOBJ(ByVal IDUsers As Integer) As Transport.Users
			Dim result As New Transport.Users, results As SqlDataReader
			Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSingleUsers", conn)
                cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                paramIDUsers.Value = IDUsers
                cmd.Parameters.Add(paramIDUsers)
                conn.Open()
                ' The Nothing check that follows allows for the helper returning no reader.
                results = ExecuteReaderOrClose(cmd)

                If Not results Is Nothing Then
                    ' Only the first row is read. Any further rows the procedure returns are
                    ' ignored.
                    If results.Read Then
                        result = New Transport.Users
                        With result
                            ' Each column is converted with CStr, CInt, CDate or CBool. A DBNull
                            ' in any column throws InvalidCastException, so the catch runs and the
                            ' fields already copied stay in the returned object.
                            .IDUsers = CInt(results("IDUsers"))
                            .FullName = CStr(results("FullName"))
                            .ScreenName = CStr(results("ScreenName"))
                            .Username = CStr(results("Username"))
                            ' The password column is read as raw bytes and not as text.
                            .Password = CType(results("Password"), Byte())
                            .URL = CStr(results("URL"))
                            .Location = CStr(results("Location"))
                            .Occupation = CStr(results("Occupation"))
                            .Interests = CStr(results("Interests"))
                            .Email = CStr(results("Email"))
                            .MSNIM = CStr(results("MSNIM"))
                            .YahooIM = CStr(results("YahooIM"))
                            .ICQ = CStr(results("ICQ"))
                            .AIM = CStr(results("AIM"))
                            .JoinDate = CDate(results("JoinDate"))
                            .FirstPageDate = CDate(results("FirstPageDate"))
                            .LastPageDate = CDate(results("LastPageDate"))
                            .LastLoginDate = CDate(results("LastLoginDate"))
                            .Biography = CStr(results("Biography"))
                            .Signature = CStr(results("Signature"))
                            .PhotoURL = CStr(results("PhotoURL"))
                            .Approved = CInt(results("Approved"))
                            .Style = CStr(results("Style"))
                            .DateFormat = CStr(results("DateFormat"))
                            .TimeZone = CInt(results("TimeZone"))
                            .FakeEmail = CStr(results("FakeEmail"))
                            .ProfileApproved = CBool(results("ProfileApproved"))
                            .PortalID = CInt(results("PortalID"))
                            .LoginAttempt = CInt(results("LoginAttempt"))
                            .AttemptDate = CDate(results("AttemptDate"))
                            .IsAnonymous = CBool(results("IsAnonymous"))
                            .PossibleMatch = CInt(results("PossibleMatch"))
                            .pxcGUID = CStr(results("pxcGUID"))
                            .PreferredContact = CInt(results("PreferredContact"))
                            .SystemContact = CInt(results("SystemContact"))
                            .RememberMe = CBool(results("RememberMe"))
                            .ViewModules = CInt(results("ViewModules"))
                            .StateModule = CInt(results("StateModule"))
                            .PersonateRoles = CStr(results("PersonateRoles"))
                            .TempGUID = CStr(results("TempGUID"))
                            .UserTypeID = CInt(results("UserTypeID"))
                            .LanguageID = CInt(results("LanguageID"))
                            .FirstName = CStr(results("FirstName"))
                            .MessageFormat = CInt(results("MessageFormat"))
                        End With
                    End If
                End If
                ' The reader is closed on the success path here and in the catch below. The catch
                ' can find it still open when a conversion fails part-way.
                If Not results Is Nothing Then results.Close()
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                If Not results Is Nothing Then results.Close()
            End Try
            ' Reached after the catch whenever RaiseError or Publish returns, so callers always
            ' get an object, which may be empty or only partly filled.
            Return result
		End Function
		''' <summary>
		''' Runs the same procedure as GetSingleUsersOBJ, but returns the raw rows in a DataSet. No
		''' column conversion happens here, so NULL values stay as DBNull instead of failing.
		''' </summary>
		Public Function GetSingleUsersDS(ByVal IDUsers As Integer) As DataSet
			Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim da As New SqlDataAdapter("lgk_GetSingleUsers", conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                paramIDUsers.Value = IDUsers
                da.SelectCommand.Parameters.Add(paramIDUsers)
                Dim results As New DataSet
                ' Fill manages the open and close of the connection for this read.
                da.Fill(results)

                conn.Close()
                Return results

			Catch ex As Exception
				If ThrowErrors Then
					RaiseError(Me, ex)
				Else
					Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				End If
				' On a handled error the caller gets a DataSet that holds one empty table named
				' "blank", so code that indexes Tables(0) still finds a table, with no rows.
				Dim ds As New DataSet
				ds.Tables.Add(New DataTable("blank"))
				Return ds
			End Try
		End Function

    End Class
End Namespace
