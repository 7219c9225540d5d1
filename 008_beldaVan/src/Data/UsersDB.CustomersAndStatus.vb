' Wraps the stored procedures and dynamic SQL that the UsersDB data class uses for customers, user
' approval, online status and per-section permissions. Most methods open a SqlConnection from
' ConnectionString, pass typed parameters to a named stored procedure, and read back a result set
' or output parameters. In the Try-wrapped methods, an error goes to RaiseError when ThrowErrors
' is set and to ExceptionManager.Publish otherwise, and then a fallback value is returned.
' GetSingleCustomers returns an open reader whose connection closes only when the caller closes
' that reader. GetAllPermissions builds two SELECT texts from a Section's field names, and
' LongVersion qualifies bare column names with the table.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support.DBConvertNulls
Namespace Data
Partial Public Class UsersDB
    Inherits Base

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the customers as a dataset
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetCustomersDS(Optional ByVal UsersID As Integer = -1) As DataSet
        Try
            ' No Open call is needed here, because SqlDataAdapter.Fill opens a closed connection
            ' itself and closes it again afterwards.
            Dim lgkConnection As New SqlConnection(ConnectionString)
            Dim lgkCommand As New SqlDataAdapter("lgk_GetCustomers", lgkConnection)
            lgkCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            ' The default of -1 is sent to the procedure unchanged, and the procedure decides what
            ' rows it selects.
            paramUsersID.Value = UsersID
            lgkCommand.SelectCommand.Parameters.Add(paramUsersID)
            Dim theResult As New DataSet
            lgkCommand.Fill(theResult)
            lgkConnection.Close()
            Return theResult
        Catch theErr As System.Exception
            If Me.ThrowErrors Then
                RaiseError(Me, theErr)
            Else
                ExceptionManager.Publish(theErr)
            End If
            ' On failure this returns a DataSet holding one empty table named blank, so callers
            ' that read Tables(0) get zero rows instead of an index error.
            Dim theEmpty As New DataSet()
            theEmpty.Tables.Add(New DataTable("blank"))
            Return theEmpty
        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the customers
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetSingleCustomers(ByVal IDCustomers As Integer) As SqlDataReader
        ' The connection is declared outside the Try so the Catch can close it if the failure
        ' happens after it was created.
        Dim lgkConnection As SqlConnection = Nothing
        Try
            lgkConnection = New SqlConnection(ConnectionString)
            Dim lgkCommand As New SqlCommand("lgk_GetSingleCustomers", lgkConnection)
            Dim lgkDataReader As SqlDataReader

            lgkCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDCustomers As New SqlParameter("@IDCustomers", SqlDbType.Int, 4)
            paramIDCustomers.Value = IDCustomers
            lgkCommand.Parameters.Add(paramIDCustomers)

            lgkConnection.Open()

            ' CloseConnection ties the connection to the reader: on success the connection stays
            ' open here and closes when the caller closes the returned reader.
            lgkDataReader = lgkCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Return lgkDataReader
        Catch theErr As System.Exception
            If lgkConnection IsNot Nothing Then lgkConnection.Close()
            If Me.ThrowErrors Then
                RaiseError(Me, theErr)
            Else
                ExceptionManager.Publish(theErr)
            End If
            ' Nothing is returned on failure, so callers must check the result before reading from
            ' it.
            Return Nothing
        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a hash table given the semicomma separated string
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function RoleArray(ByVal Roles As String, Optional ByVal PortalID As Integer = -1) As Hashtable
        ' The table is created before the Try, so a failure while loading roles still returns it,
        ' possibly empty or only partly filled.
        Dim theArray As New Hashtable
        Try
            ' The whole role list for the portal is loaded once, and each code is looked up by
            ' filtering it in memory rather than by one query per code.
            Dim UsersManager As New UsersDB(ConnectionString)
            Dim theDS As DataSet = UsersManager.GetRolesDS(PortalID)
            Dim theView As New DataView(theDS.Tables(0))
            Dim theRole As String
            ' In Visual Basic, Nothing compares equal to an empty string, so both an empty and a
            ' null Roles skip the loop and yield an empty table.
            If Not Roles = "" Then
                ' For example, "admin;;ALL;editor" splits into "admin", "", "ALL" and "editor";
                ' the empty piece is skipped.
                For Each theRole In Roles.Split(";"c)
                    If Not theRole Is Nothing AndAlso Not theRole = "" Then
                        ' Uppercasing lets "all" or "All" match the ALL keyword, and the
                        ' uppercased code is also what gets stored as the value.
                        theRole = theRole.ToUpper
                        If theRole = "ALL" Then
                            ' ALL is stored under key -1 rather than a role ID, and a repeated ALL
                            ' is ignored.
                            If Not theArray.ContainsKey(-1) Then theArray.Add(-1, theRole)
                        Else
                            theView.RowFilter = "RoleCode='" & theRole & "'"
                            ' Only the first matching row's IDRoles becomes the key; codes with no
                            ' matching row are dropped without error, and repeated codes are added
                            ' once.
                            If theView.Count > 0 AndAlso Not theArray.ContainsKey(theView.Item(0)("IDRoles")) Then theArray.Add(theView.Item(0)("IDRoles"), theRole)
                            theView.RowFilter = ""
                        End If
                    End If
                Next
            End If
            theView = Nothing
            theDS = Nothing
        Catch theErr As System.Exception
            ' Errors here are always published and never raised, whatever ThrowErrors says, and
            ' the caller still receives the table.
            ExceptionManager.Publish(theErr)
        End Try
        Return theArray
    End Function

    ''' <summary>
    ''' Runs lgk_GetContactProfiles for one user and profile type and returns the reader from
    ''' ExecuteReaderOrClose; there is no Try here, so a failure in Open reaches the caller
    ''' directly.
    ''' </summary>
    Public Function GetContactProfiles(ByVal UsersID As Integer, ByVal aProfileType As Integer) As SqlDataReader

        Dim lgkConnection As New SqlConnection(ConnectionString)
        Dim lgkCommand As New SqlCommand("lgk_GetContactProfiles", lgkConnection)
        Dim lgkDataReader As SqlDataReader

        With lgkCommand
            .CommandType = CommandType.StoredProcedure
            .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int))
            .Parameters("@UsersID").Value = UsersID
            .Parameters.Add(New SqlParameter("@ProfileType", SqlDbType.Int))
            .Parameters("@ProfileType").Value = aProfileType
        End With

        lgkConnection.Open()

        ' return datareader 
        lgkDataReader = ExecuteReaderOrClose(lgkCommand)
        Return lgkDataReader
    End Function

    Public Function IsUserApproved(ByVal UsersID As Integer) As Boolean
        ' checks if user is approved
        Dim lgkConnection As New SqlConnection(ConnectionString)
        Dim lgkCommand As New SqlCommand("lgk_IsUserApproved", lgkConnection)

        With lgkCommand
            .CommandType = CommandType.StoredProcedure

            ' User ID
            .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int))
            .Parameters("@UsersID").Value = UsersID

            ' Approved Output Parameter
            .Parameters.Add(New SqlParameter("@Approved", SqlDbType.Int, 4)).Direction = ParameterDirection.Output

        End With

        lgkConnection.Open()
        ' Output parameter values can be read only after the command has run, so every check below
        ' must follow this call.
        ExecuteNonQueryAndClose(lgkCommand)

        ' For example, an @Approved of 1 returns True, while 0 and -1 both return False.
        If Not lgkCommand.Parameters("@Approved").Value Is Nothing Then
            If CDBNull(lgkCommand.Parameters("@Approved").Value, DBDataTypes.DBInt) <> 0 Then

                ' This compares the raw parameter value, not the CDBNull result, so a non-zero
                ' negative value falls to False here.
                If lgkCommand.Parameters("@Approved").Value > 0 Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False  ' user not approved
            End If
        Else
            Return False  ' user not found
        End If

    End Function

    Public Function IsUserOnline(ByVal IDUsers As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal Timespan As DateTime = #1/1/1970#) As Boolean
        Dim lgkConnection As New SqlConnection(ConnectionString)
        Dim lgkCommand As New SqlCommand("lgk_IsUserOnline", lgkConnection)
        Dim paramTimespan As SqlParameter

        lgkCommand.CommandType = CommandType.StoredProcedure

        paramTimespan = New SqlParameter("@Timespan", SqlDbType.DateTime)
        ' The 1/1/1970 default acts as a marker for "no cutoff given"; any other date is sent as
        ' it is.
        If Timespan = #1/1/1970# Then
            ' The cutoff is fifteen minutes before local time; for example, a call at 10:30 sends
            ' 10:15.
            paramTimespan.Value = Now.Subtract(New TimeSpan(0, 15, 0))
        Else
            paramTimespan.Value = Timespan
        End If
        lgkCommand.Parameters.Add(paramTimespan)
        Dim paramIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
        paramIDUsers.Value = IDUsers
        lgkCommand.Parameters.Add(paramIDUsers)
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        lgkCommand.Parameters.Add(paramPortalID)
        ' The procedure fills this bit output parameter, and it is read back once the command has
        ' run.
        Dim paramIsOnline As New SqlParameter("@IsOnline", SqlDbType.Bit, 1)
        paramIsOnline.Direction = ParameterDirection.Output
        lgkCommand.Parameters.Add(paramIsOnline)

        lgkConnection.Open()

        ' There is no Catch in this method, so database errors go straight to the caller, unlike the
        ' methods with ThrowErrors handling.
        ExecuteNonQueryAndClose(lgkCommand)
        ' If the procedure leaves @IsOnline null, CBool of DBNull.Value throws
        ' InvalidCastException to the caller.
        Return CBool(paramIsOnline.Value)
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method cleans the customers older than the given time
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function CleanCustomers(ByVal Timespan As DateTime, Optional ByVal PortalID As Integer = -1) As Boolean
        ' The connection is declared outside the Try so the Catch can close it when the failure
        ' happens after it was created.
        Dim lgkConnection As SqlConnection = Nothing
        Try
            lgkConnection = New SqlConnection(ConnectionString)
            Dim lgkCommand As New SqlCommand("lgk_CleanCustomers", lgkConnection)
            Dim paramPortalID As SqlParameter
            Dim paramTimespan As SqlParameter

            lgkCommand.CommandType = CommandType.StoredProcedure

            paramTimespan = New SqlParameter("@Timespan", SqlDbType.DateTime)
            ' This uses the same 1/1/1970 marker as IsUserOnline, but Timespan has no default
            ' here, so a caller must pass the marker explicitly to get the fifteen-minute cutoff.
            If Timespan = #1/1/1970# Then
                paramTimespan.Value = Now.Subtract(New TimeSpan(0, 15, 0))
            Else
                paramTimespan.Value = Timespan
            End If
            lgkCommand.Parameters.Add(paramTimespan)
            paramPortalID = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            lgkCommand.Parameters.Add(paramPortalID)

            lgkConnection.Open()

            lgkCommand.ExecuteNonQuery()

            lgkConnection.Close()
            ' True is returned only on success; the Catch path ends without a Return, so the
            ' function yields False there.
            Return True
        Catch theErr As System.Exception
            If lgkConnection IsNot Nothing Then lgkConnection.Close()
            If Me.ThrowErrors Then
                RaiseError(Me, theErr)
            Else
                ExceptionManager.Publish(theErr)
            End If
        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' returns a 1-2 fields longversion of inserted field
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function LongVersion(ByVal theField As String, ByVal theTable As String) As String
        ' For example, ("Title", "News") gives "News.Title", while "News.Title" is returned
        ' unchanged; an empty field stays empty so callers can test its Length.
        If theField.Length = 0 Then Return ""

        If theField.IndexOf(".") >= 0 Then
            Return theField
        Else
            Return theTable & "." & theField
        End If
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' imposta le sezioni avail per la consultazione
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetAllPermissions(ByRef aSection As Section, ByVal IDUsers As Integer, ByVal CustomerView As Integer, ByVal PortalID As Integer, ByRef NoQuery As String, ByRef Query As String, Optional ByVal WhereParams As String = "") As Boolean
        Try
            ' A section without an ID field produces no SQL: Exit Function returns False and
            ' leaves NoQuery and Query as they were.
            If aSection.IDField = "" Then Exit Function

            ' FromField serves both as the FROM clause and as the prefix that LongVersion puts on
            ' bare column names.
            Dim PortalField As String = LongVersion(aSection.PortalField, aSection.FromField)
            Dim IDField As String = LongVersion(aSection.IDField, aSection.FromField)
            Dim SearchField As String = LongVersion(aSection.SearchField, aSection.FromField)
            Dim FromField As String = aSection.FromField
            Dim TitleField As String = LongVersion(aSection.TitleField, aSection.FromField)
            ' When OrderByPlain is empty, LongVersion returns "", which leaves exactly "ORDER BY
            ' "; the Select Case tests for this to decide whether a comma is needed.
            Dim OrderBy As String = "ORDER BY " & LongVersion(aSection.OrderByPlain, aSection.FromField)
            Dim Item As String = ""

            ' CustomerView chooses the user column that is shown in parentheses and used as the
            ' last sort key: 0 gives ScreenName, 1 gives FullName and any other value gives Email.
            ' For example, view 1 with OrderByPlain "Title" on table News yields ORDER BY
            ' News.Title, Users.FullName.
            Select Case CustomerView
                Case 0
                    ' Item ends with a dangling +, so it joins SearchField into one DbComboText
                    ' expression; the LEFT OUTER JOIN to Users makes rows with no matching user
                    ' show 'User Not Found'.
                    Item = "'(' + CASE WHEN Users.IDUsers IS NULL THEN 'User Not Found' ELSE Users.ScreenName END + ')' + SPACE(1) + "
                    If OrderBy = "ORDER BY " Then OrderBy &= "Users.ScreenName" Else OrderBy &= ", Users.ScreenName"
                Case 1
                    Item = "'(' + CASE WHEN Users.IDUsers IS NULL THEN 'User Not Found' ELSE Users.FullName END + ')' + SPACE(1) + "
                    If OrderBy = "ORDER BY " Then OrderBy &= "Users.FullName" Else OrderBy &= ", Users.FullName"
                Case Else
                    Item = "'(' + CASE WHEN Users.IDUsers IS NULL THEN 'User Not Found' ELSE Users.Email END + ')' + SPACE(1) + "
                    If OrderBy = "ORDER BY " Then OrderBy &= "Users.Email" Else OrderBy &= ", Users.Email"
            End Select

            ' An IDUsers of zero or less lists the permissions of all users, while a positive
            ' value adds a UsersID filter in the Else branch.
            If IDUsers <= 0 Then
                ' The portal filter is added only when PortalID is not -1 and the section has a
                ' portal field.
                If PortalID = -1 Or PortalField.Length = 0 Then
                    ' Both texts begin at the column list, without the SELECT keyword, and both
                    ' filter UserPermission rows by the section's ItemType value.
                    NoQuery = "UserPermission.IDUserPermission AS DbComboValue, " & _
                              Item & _
                              SearchField & " AS DbComboText " & _
                              "FROM " & _
                              aSection.FromField & _
                              " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                              "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " " & _
                              OrderBy
                Else
                    NoQuery = "UserPermission.IDUserPermission AS DbComboValue, " & _
                              Item & _
                              SearchField & " AS DbComboText " & _
                              "FROM " & _
                              aSection.FromField & _
                              " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                              "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND " & PortalField & " = " & PortalID & " " & _
                              OrderBy
                End If

                If PortalID = -1 Or PortalField.Length = 0 Then
                    ' Query differs from NoQuery only by a LIKE N'<REPLACE>%' prefix test on
                    ' aSection.TitleField, which is used as given rather than qualified by
                    ' LongVersion; the <REPLACE> token is left in the text unchanged.
                    Query = "UserPermission.IDUserPermission AS DbComboValue, " & _
                            Item & _
                            SearchField & " AS DbComboText " & _
                            "FROM " & _
                            aSection.FromField & _
                            " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                            "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND " & aSection.TitleField & " LIKE N'<REPLACE>%' " & _
                            OrderBy
                Else
                    Query = "UserPermission.IDUserPermission AS DbComboValue, " & _
                            Item & _
                            SearchField & " AS DbComboText " & _
                            "FROM " & _
                            aSection.FromField & _
                            " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                            "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND " & PortalField & " = " & PortalID & " AND " & aSection.TitleField & " LIKE N'<REPLACE>%' " & _
                            OrderBy
                End If
            Else
                ' These are the same four variants as above, with UserPermission.UsersID = IDUsers
                ' added after the ItemType test.
                If PortalID = -1 Or PortalField.Length = 0 Then
                    NoQuery = "UserPermission.IDUserPermission AS DbComboValue, " & _
                              Item & _
                              SearchField & " AS DbComboText " & _
                              "FROM " & _
                              aSection.FromField & _
                              " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                              "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND UserPermission.UsersID = " & IDUsers & " " & _
                              OrderBy
                Else
                    NoQuery = "UserPermission.IDUserPermission AS DbComboValue, " & _
                              Item & _
                              SearchField & " AS DbComboText " & _
                              "FROM " & _
                              aSection.FromField & _
                              " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                              "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND UserPermission.UsersID = " & IDUsers & " AND " & PortalField & " = " & PortalID & " " & _
                              OrderBy
                End If

                If PortalID = -1 Or PortalField.Length = 0 Then
                    Query = "UserPermission.IDUserPermission AS DbComboValue, " & _
                            Item & _
                            SearchField & " AS DbComboText " & _
                            "FROM " & _
                            aSection.FromField & _
                            " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                            "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND UserPermission.UsersID = " & IDUsers & " AND " & aSection.TitleField & " LIKE N'<REPLACE>%' " & _
                            OrderBy
                Else
                    Query = "UserPermission.IDUserPermission AS DbComboValue, " & _
                            Item & _
                            SearchField & " AS DbComboText " & _
                            "FROM " & _
                            aSection.FromField & _
                            " INNER JOIN UserPermission ON " & IDField & " = UserPermission.ItemID " & _
                            "LEFT OUTER JOIN Users ON UserPermission.UsersID = Users.IDUsers WHERE UserPermission.ItemType=" & aSection.Value & " AND UserPermission.UsersID = " & IDUsers & " AND " & PortalField & " = " & PortalID & " AND " & aSection.TitleField & " LIKE N'<REPLACE>%' " & _
                            OrderBy
                End If
            End If
            ' True is returned only when both texts were built; the Catch path ends without a
            ' Return, so the function yields False there.
            Return True
        Catch theErr As System.Exception
            If Me.ThrowErrors Then
                RaiseError(Me, theErr)
            Else
                ExceptionManager.Publish(theErr)
            End If
        End Try
    End Function
    ''' <summary>
    ''' This delegate has the shape of a handler that supplies a favorites DataSet for a user and
    ''' portal; the DataSet is passed ByRef, so a handler can replace it with a new instance.
    ''' </summary>
    Public Delegate Sub ReadFavoritesEventHandler(ByVal IDUsers As Integer, ByVal PortalID As Integer, ByRef dsFavorites As DataSet)
End Class
End Namespace
