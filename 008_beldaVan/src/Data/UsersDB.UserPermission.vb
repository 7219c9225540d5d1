' Wraps stored procedures for user permissions, user lookups and customers as typed methods of the
' partial UsersDB class. Each method opens its own SqlConnection from ConnectionString and builds
' a stored-procedure command with named parameters. It then runs the command through the inherited
' ExecuteNonQueryAndClose or ExecuteReaderOrClose helpers and returns output parameter values, a
' reader, a DataSet or mapped objects. Permission rows come in three shapes: a live SqlDataReader,
' a filled DataSet, and an array of Transport.UserPermission built from that DataSet. Only
' UpdateUserPermission, GetUserPermissionOBJ and AddCustomerShort catch exceptions; the other
' methods let them reach the caller.
Option Explicit On 

Imports System.Web.Mail
Imports System.Web
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.X509
Imports PriteLix.Support.DBConvertNulls

Namespace Data

Partial Public Class UsersDB
    Inherits Base

#Region " Methods : Functions saved to lgk_UpdateUserPermission stored procedure "

    ''' <summary>
    ''' Sends every column of one permission row to lgk_UpdateUserPermission and reports success as
    ''' a Boolean. It returns True unless an exception is thrown while building or running the
    ''' command.
    ''' </summary>
    Public Function UpdateUserPermission(ByVal IDUserPermission As Integer, _
                                        ByVal CreatedByUsersID As Integer, _
                                        ByVal CreatedDate As DateTime, _
                                        ByVal UsersID As Integer, _
                                        ByVal ItemType As Integer, _
                                        ByVal ItemID As Integer, _
                                        ByVal expireDate As DateTime, _
                                        ByVal Message As String, _
                                        ByVal RequestCount As Integer, _
                                        ByVal AttemptCount As Integer, _
                                        ByVal NumRequests As Integer, _
                                        ByVal Block As Boolean, _
                                        ByVal Release As Integer, _
                                        ByVal Manage As Integer) As Boolean

        ' Starts True so the method reports success when nothing throws; only the Catch block
        ' lowers it.
        Dim retval As Boolean = True

        Try
            Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_UpdateUserPermission", myConnection)
            ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the order
            ' of the Add calls below need not match the procedure's declaration order.
            myCommand.CommandType = CommandType.StoredProcedure
            Dim myParam As SqlParameter

            myParam = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
            myParam.Value = IDUserPermission
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            myParam.Value = CreatedByUsersID
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            myParam.Value = CreatedDate
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@UsersID", SqlDbType.Int, 4)
            myParam.Value = UsersID
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@ItemType", SqlDbType.Int, 4)
            myParam.Value = ItemType
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@ItemID", SqlDbType.Int, 4)
            myParam.Value = ItemID
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@expireDate", SqlDbType.DateTime, 8)
            myParam.Value = expireDate
            myCommand.Parameters.Add(myParam)


            ' Message is declared with a size of 2000, so SqlParameter cuts a longer input string
            ' to that length.
            myParam = New SqlParameter("@Message", SqlDbType.NVarChar, 2000)
            myParam.Value = Message
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@RequestCount", SqlDbType.Int, 4)
            myParam.Value = RequestCount
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@AttemptCount", SqlDbType.Int, 4)
            myParam.Value = AttemptCount
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@NumRequests", SqlDbType.Int, 4)
            myParam.Value = NumRequests
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@Block", SqlDbType.Bit, 1)
            ' In VB, CInt(True) is -1 and CInt(False) is 0, so Math.Abs yields 1 or 0 for the bit
            ' parameter; for example Block = True gives -1, then 1.
            myParam.Value = Math.Abs(CInt(Block))
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@Release", SqlDbType.Int, 4)
            myParam.Value = Release
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' @LastUpdated does not come from the caller but is stamped from Date.Today, so it
            ' carries the current date with a midnight time.
            myParam.Value = Date.Today
            myCommand.Parameters.Add(myParam)


            myParam = New SqlParameter("@Manage", SqlDbType.Int, 4)
            myParam.Value = Manage
            myCommand.Parameters.Add(myParam)


            ' The connection is opened only after all parameters are built, so a failure while
            ' building them never leaves an open connection.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        Catch ex As Exception
            ' catch any exceptions and publish the error to the exception block
            If Me.ThrowErrors Then
                ' When ThrowErrors is set, the error goes to RaiseError; otherwise it is published
                ' through the Exception Management block and swallowed. On either path retval
                ' becomes False if control returns here.
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            retval = False
        End Try
        Return retval
    End Function

#End Region

#Region " Methods : Functions saved to lgk_FlipUserPermissionRelease stored procedure "

    Public Function FlipUserPermissionRelease(ByVal IDUserPermission As Integer) As Integer

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_FlipUserPermissionRelease", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
        myParam.Value = IDUserPermission
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@Release", SqlDbType.Int, 4)
        ' This parameter is output-only, so no Value is set, and myParam keeps pointing at it so
        ' the result can be read after execution.
        myParam.Direction = System.Data.ParameterDirection.Output
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

        ' Output parameters are filled once the command has run; if the procedure leaves @Release
        ' NULL, CType of DBNull throws an InvalidCastException.
        Return CType(myParam.Value, Integer)

    End Function
#End Region

#Region " Methods : Functions saved to lgk_CopyUserPermission stored procedure "

    Public Function CopyUserPermission(ByVal IDUserPermission As Integer) As Integer

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_CopyUserPermission", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
        myParam.Value = IDUserPermission
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@New_IDUserPermission", SqlDbType.Int, 4)
        myParam.Direction = System.Data.ParameterDirection.Output
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

        Return CType(myParam.Value, Integer)

    End Function

#End Region

#Region " Methods : Functions saved to lgk_GetUserPermission stored procedure "

    ''' <summary>
    ''' Returns a live reader over lgk_GetUserPermission rows filtered by item type and item, with
    ''' UsersID defaulting to 0 and PortalID to -1 when omitted. GetUserPermissionDS sends the same
    ''' four parameters, so both methods read the same result set.
    ''' </summary>
    Public Function GetUserPermissionSR(ByVal ItemType As Integer, _
                                      ByVal ItemID As Integer, _
                                      Optional ByVal UsersID As Integer = 0, _
                                      Optional ByVal PortalID As Integer = -1) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetUserPermission", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@PortalID", SqlDbType.Int, 4)
        myParam.Value = PortalID
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@ItemType", SqlDbType.Int, 4)
        myParam.Value = ItemType
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@ItemID", SqlDbType.Int, 4)
        myParam.Value = ItemID
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@UsersID", SqlDbType.Int, 4)
        myParam.Value = UsersID
        myCommand.Parameters.Add(myParam)


        myConnection.Open()
        ' CommandBehavior.CloseConnection ties the connection's life to the reader. The caller
        ' must close the returned reader, or the connection stays open. This method closes it
        ' itself only when the reader cannot be created.
        Return ExecuteReaderOrClose(myCommand)
    End Function

    ''' <summary>
    ''' Converts the first table of GetUserPermissionDS into an array of Transport.UserPermission,
    ''' one element per row in DataView order. Callers get Nothing rather than an empty array, both
    ''' when no rows match and when an error is caught, so they must check for Nothing before
    ''' indexing.
    ''' </summary>
    Public Function GetUserPermissionOBJ(ByVal ItemType As Integer, _
                                       ByVal ItemID As Integer, _
                                       Optional ByVal UsersID As Integer = 0, _
                                       Optional ByVal PortalID As Integer = -1) As Transport.UserPermission()

        Try
            ' Any exception from the DataSet query, such as a connection that fails to open, is
            ' handled by the Catch below just like a mapping error.
            Dim ds As DataSet = GetUserPermissionDS(ItemType, ItemID, UsersID, PortalID)
            Dim dv As New DataView(ds.Tables(0))
            If dv.Count > 0 Then
                ' VB array declarations give the upper index, so Count - 1 yields exactly Count
                ' slots; for example, 3 rows make results(0) through results(2).
                Dim results((dv.Count - 1)) As Transport.UserPermission
                Dim drv As DataRowView
                Dim i As Integer = 0
                For Each drv In dv
                    ' Columns are read by ordinal 0 to 14 and passed positionally to the
                    ' constructor, so the procedure's column order and types must match this list.
                    ' A DBNull in any column makes its CType throw, which lands in the Catch and
                    ' returns Nothing for the whole array.
                    results(i) = New Transport.UserPermission(CType(drv(0), Integer), CType(drv(1), Integer), CType(drv(2), DateTime), CType(drv(3), Integer), CType(drv(4), Integer), _
                            CType(drv(5), Integer), CType(drv(6), DateTime), CType(drv(7), String), CType(drv(8), Integer), CType(drv(9), Integer), _
                            CType(drv(10), Integer), CType(drv(11), Boolean), CType(drv(12), Integer), CType(drv(13), DateTime), CType(drv(14), Integer))
                    i += 1
                Next
                Return results
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' catch any exceptions and publish the error to the exception block
            If Me.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Runs the same lgk_GetUserPermission call through a SqlDataAdapter and returns a disconnected
    ''' DataSet, so the caller has no reader or connection to close.
    ''' </summary>
    Public Function GetUserPermissionDS(ByVal ItemType As Integer, _
                                       ByVal ItemID As Integer, _
                                       Optional ByVal UsersID As Integer = 0, _
                                       Optional ByVal PortalID As Integer = -1) As DataSet

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlDataAdapter = New SqlDataAdapter("lgk_GetUserPermission", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim myParam As SqlParameter

        myParam = New SqlParameter("@PortalID", SqlDbType.Int, 4)
        myParam.Value = PortalID
        myCommand.SelectCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@ItemType", SqlDbType.Int, 4)
        myParam.Value = ItemType
        myCommand.SelectCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@ItemID", SqlDbType.Int, 4)
        myParam.Value = ItemID
        myCommand.SelectCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@UsersID", SqlDbType.Int, 4)
        myParam.Value = UsersID
        myCommand.SelectCommand.Parameters.Add(myParam)


        Dim ds As New DataSet
        ' Fill opens the connection itself when it finds it closed and restores that state
        ' afterwards, so the explicit Close below leaves it closed either way.
        myCommand.Fill(ds)
        myConnection.Close()

        Return ds

    End Function

#End Region

#Region " Methods : Functions saved to lgk_GetSingleUserPermission stored procedure by ID"

    ''' <summary>
    ''' Looks up one permission row by its own identifier through lgk_GetSingleUserPermission and
    ''' returns a reader that the caller owns.
    ''' </summary>
    Public Function GetSingleUserPermission(ByVal IDUserPermission As Integer) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleUserPermission", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
        myParam.Value = IDUserPermission
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)

    End Function

    Public Function GetSingleUserPermission(ByVal SectionID As Integer, _
                                            ByVal ItemID As Integer, _
                                            ByVal IDUsers As Integer) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleUserPermissionByUser", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@SectionID", SqlDbType.Int, 4)
        myParam.Value = SectionID
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@ItemID", SqlDbType.Int, 4)
        myParam.Value = ItemID
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@IDUsers", SqlDbType.Int, 4)
        myParam.Value = IDUsers
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)

    End Function

#End Region

#Region " Methods : Functions saved to lgk_IncrementUserPermissionRequest stored procedure "

    ''' <summary>
    ''' Calls lgk_IncrementUserPermissionRequest for one permission row and passes IsAttempt as a
    ''' bit of 1 or 0; any change to the row's counters is made by the procedure.
    ''' </summary>
    Public Function IncrementUserPermissionRequest(ByVal IDUserPermission As Integer, _
                                                    ByVal IsAttempt As Boolean)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_IncrementUserPermissionRequest", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
        myParam.Value = IDUserPermission
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@IsAttempt", SqlDbType.Bit, 1)
        myParam.Value = Math.Abs(CInt(IsAttempt))
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Function

#End Region

#Region " Methods : Functions saved to lgk_ResetUserPermissionByValues stored procedure by values"

    ''' <summary>
    ''' Resets access for the permission matched by section, item and user through
    ''' lgk_ResetUserPermissionByValues. The overload below does the same by row identifier through
    ''' a different procedure.
    ''' </summary>
    Public Sub ResetAccess(ByVal SectionID As Integer, _
                           ByVal ItemID As Integer, _
                           ByVal IDUsers As Integer)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_ResetUserPermissionByValues", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@SectionID", SqlDbType.Int, 4)
        myParam.Value = SectionID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@ItemID", SqlDbType.Int, 4)
        myParam.Value = ItemID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@IDUsers", SqlDbType.Int, 4)
        myParam.Value = IDUsers
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Sub

#End Region

#Region " Methods : Functions saved to lgk_ResetUserPermissionByID stored procedure by ID"

    ''' <summary>
    ''' Row-identifier form of ResetAccess, which calls lgk_ResetUserPermissionByID with no other
    ''' inputs.
    ''' </summary>
    Public Sub ResetAccess(ByVal IDUserPermission As Integer)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_ResetUserPermissionByID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDUserPermission", SqlDbType.Int, 4)
        myParam.Value = IDUserPermission
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

    End Sub

#End Region

#Region " Methods : Functions saved to lgk_GetUserInfoOnly stored procedure "

    ''' <summary>
    ''' Returns a reader from lgk_GetUserInfoOnly for a single user identifier; the caller owns the
    ''' reader and its connection.
    ''' </summary>
    Public Function GetUserInfoOnly(ByVal IDUsers As Integer) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetUserInfoOnly", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDUsers", SqlDbType.Int)
        myParam.Value = IDUsers
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)

    End Function

#End Region

#Region " Methods : Functions saved to lgk_GetCurrentUserList stored procedure "

    ''' <summary>
    ''' Returns a reader from lgk_GetCurrentUserList. Despite its name, TimeSpan is a point in time
    ''' passed as a Date; ShowAll defaults to False and is sent as a bit of 1 or 0.
    ''' </summary>
    Public Function GetCurrentUserList(ByVal TimeSpan As Date, _
                                       Optional ByVal ShowAll As Boolean = False) As SqlDataReader

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetCurrentUserList", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        ' SmallDateTime keeps only minutes and covers the years 1900 to 2079, so SQL Server rounds
        ' away the seconds, and a Date outside that range makes the call fail.
        myParam = New SqlParameter("@TimeSpan", SqlDbType.SmallDateTime)
        myParam.Value = TimeSpan
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@ShowAll", SqlDbType.Bit)
        myParam.Value = Math.Abs(CInt(ShowAll))
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)

    End Function

#End Region

#Region " Methods : Functions saved to lgk_GetUserCustomerCount stored procedure "

    ''' <summary>
    ''' Takes the same TimeSpan and ShowAll inputs as GetCurrentUserList. Instead of a reader, it
    ''' returns two totals through ByRef arguments read from the procedure's output parameters.
    ''' </summary>
    Public Sub GetUserCustomerCount(ByVal TimeSpan As Date, _
                                        ByRef UserCount As Integer, _
                                        ByRef CustomerCount As Integer, _
                                        Optional ByVal ShowAll As Boolean = False)

        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_GetUserCustomerCount", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@TimeSpan", SqlDbType.SmallDateTime)
        myParam.Value = TimeSpan
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@ShowAll", SqlDbType.Bit)
        myParam.Value = Math.Abs(CInt(ShowAll))
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@UserCount", SqlDbType.Int)
        myParam.Direction = System.Data.ParameterDirection.Output
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@CustomerCount", SqlDbType.Int)
        myParam.Direction = System.Data.ParameterDirection.Output
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

        ' Each ByRef total is written only when its output is neither Nothing nor DBNull, so a
        ' NULL from the procedure leaves the caller's value as passed. For example, UserCount
        ' passed as 5 stays 5 if @UserCount comes back NULL.
        If Not myCommand.Parameters("@UserCount").Value Is Nothing AndAlso Not myCommand.Parameters("@UserCount").Value Is DBNull.Value Then
            UserCount = CInt(myCommand.Parameters("@UserCount").Value)
        End If

        If Not myCommand.Parameters("@CustomerCount").Value Is Nothing AndAlso Not myCommand.Parameters("@CustomerCount").Value Is DBNull.Value Then
            CustomerCount = CInt(myCommand.Parameters("@CustomerCount").Value)
        End If

    End Sub

#End Region

#Region " Methods : Functions saved to lgk_ReturnNameEmail stored procedure "

    ''' <summary>
    ''' Fetches a user's name and email in one call to lgk_ReturnNameEmail and stores both in the
    ''' ByRef Username and Email. It returns one of the two, chosen by ReturnUsername. IsScreen and
    ''' IsFake are forwarded as bits, and only the procedure interprets them.
    ''' </summary>
    Public Function GetNameEmail(ByVal UsersID As Integer, ByVal IsScreen As Boolean, ByVal IsFake As Boolean, Optional ByRef Username As String = "", Optional ByRef Email As String = "", Optional ByVal ReturnUsername As Boolean = True) As String
        'Create Connection      
        Dim oConn As New SqlConnection(ConnectionString)
        'Create Command
        Dim oCmd As New SqlCommand("lgk_ReturnNameEmail", oConn)

        With oCmd
            .CommandType = CommandType.StoredProcedure
            .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int)).Value = UsersID
            .Parameters.Add(New SqlParameter("@IsScreen", SqlDbType.Bit)).Value = Math.Abs(CInt(IsScreen))
            .Parameters.Add(New SqlParameter("@IsFake", SqlDbType.Bit)).Value = Math.Abs(CInt(IsFake))
            ' Variable-length output parameters need an explicit size; these limits of 100 and 400
            ' characters bound the name and email that can come back.
            .Parameters.Add(New SqlParameter("@TheName", SqlDbType.NVarChar, 100)).Direction = ParameterDirection.Output
            .Parameters.Add(New SqlParameter("@TheEmail", SqlDbType.NVarChar, 400)).Direction = ParameterDirection.Output
        End With
        'Open Connection
        oConn.Open()
        'Execute Command
        ExecuteNonQueryAndClose(oCmd)

        ' The name is kept only when it is present and CDBNull with DBString does not yield an
        ' empty string. Otherwise Username is set to "", so it never keeps the caller's earlier
        ' value; the email below follows the same rule.
        If Not oCmd.Parameters("@TheName").Value Is Nothing AndAlso Not CDBNull(oCmd.Parameters("@TheName").Value, PriteLix.Support.DBConvertNulls.DBDataTypes.DBString) = "" Then
            Username = CStr(oCmd.Parameters("@TheName").Value)
        Else
            Username = ""
        End If

        'If Email exists, set the email
        If Not oCmd.Parameters("@TheEmail").Value Is Nothing AndAlso Not CDBNull(oCmd.Parameters("@TheEmail").Value, PriteLix.Support.DBConvertNulls.DBDataTypes.DBString) = "" Then
            Email = CStr(oCmd.Parameters("@TheEmail").Value)
        Else
            Email = ""
        End If

        ' Both ByRef values are already set at this point, and the flag only picks which one is
        ' also returned; for example, ReturnUsername = False returns Email.
        If ReturnUsername Then
            Return Username
        Else
            Return Email
        End If
    End Function
    ''' <summary>
    ''' Single-output form of the name lookup through lgk_ReturnUserName; it returns "" rather than
    ''' Nothing when the name is missing or empty.
    ''' </summary>
    Public Function GetUserName(ByVal UsersID As Integer, ByVal IsScreen As Boolean) As String
        'Create Connection      
        Dim oConn As New SqlConnection(ConnectionString)
        'Create Command
        Dim oCmd As New SqlCommand("lgk_ReturnUserName", oConn)

        With oCmd
            .CommandType = CommandType.StoredProcedure
            .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int)).Value = UsersID
            .Parameters.Add(New SqlParameter("@IsScreen", SqlDbType.Bit)).Value = Math.Abs(CInt(IsScreen))
            .Parameters.Add(New SqlParameter("@TheName", SqlDbType.NVarChar, 100)).Direction = ParameterDirection.Output
        End With
        'Open Connection
        oConn.Open()
        'Execute Command
        ExecuteNonQueryAndClose(oCmd)

        If Not oCmd.Parameters("@TheName").Value Is Nothing AndAlso Not CDBNull(oCmd.Parameters("@TheName").Value, PriteLix.Support.DBConvertNulls.DBDataTypes.DBString) = "" Then
            Return CStr(oCmd.Parameters("@TheName").Value)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Single-output form of the email lookup through lgk_ReturnEmail, with the same empty-string
    ''' fallback as GetUserName.
    ''' </summary>
    Public Function GetUserEmail(ByVal UsersID As Integer, ByVal IsFake As Boolean) As String
        'Create Connection      
        Dim oConn As New SqlConnection(ConnectionString)
        'Create Command
        Dim oCmd As New SqlCommand("lgk_ReturnEmail", oConn)

        With oCmd
            .CommandType = CommandType.StoredProcedure
            .Parameters.Add(New SqlParameter("@UsersID", SqlDbType.Int)).Value = UsersID
            .Parameters.Add(New SqlParameter("@IsFake", SqlDbType.Bit)).Value = Math.Abs(CInt(IsFake))
            .Parameters.Add(New SqlParameter("@TheEmail", SqlDbType.NVarChar, 400)).Direction = ParameterDirection.Output
        End With
        'Open Connection
        oConn.Open()
        'Execute Command
        ExecuteNonQueryAndClose(oCmd)

        'If Email exists, set the email
        If Not oCmd.Parameters("@TheEmail").Value Is Nothing AndAlso Not CDBNull(oCmd.Parameters("@TheEmail").Value, PriteLix.Support.DBConvertNulls.DBDataTypes.DBString) = "" Then
            Return CStr(oCmd.Parameters("@TheEmail").Value)
        Else
            Return ""
        End If
    End Function


#End Region

#Region " Methods : Functions saved to lgk_AddCustomerShort stored procedure "

    Public Function AddCustomerShort(ByVal csGUID As String, _
                                    ByVal UsersID As Integer) As Integer
        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_AddCustomerShort", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@csGUID", SqlDbType.NVarChar, 40)
        myParam.Value = csGUID
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@UsersID", SqlDbType.Int, 4)
        myParam.Value = UsersID
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@IDCustomers", SqlDbType.Int, 4)
        myParam.Direction = System.Data.ParameterDirection.Output
        myCommand.Parameters.Add(myParam)

        Try
            myConnection.Open()
            ' Runs ExecuteNonQuery directly and closes the connection itself rather than going
            ' through ExecuteNonQueryAndClose, so the Catch below is the only cleanup on failure.
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            Return CType(myParam.Value, Integer)
        Catch

            ' Any exception ends here, including a failed open or a NULL @IDCustomers that breaks
            ' the CType. The error is discarded and -1 is the only signal, so callers must treat
            ' -1 as "not added".
            myConnection.Close()
            Return -1
        End Try
    End Function

#End Region

#Region " Methods : Functions saved to lgk_CustomerCustVerify stored procedure "

    Public Function VerifyCustomer(ByRef IDCustomers As Integer, _
                                        ByRef UsersID As Integer, _
                                        ByVal UserIdentity As String) As Boolean
        ' ReturnValue is False by default, so every path other than @IsExist above 0 returns
        ' False.
        Dim ReturnValue As Boolean
        Dim myConnection As SqlConnection = New SqlConnection(ConnectionString)
        Dim myCommand As SqlCommand = New SqlCommand("lgk_CustomerCustVerify", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim myParam As SqlParameter

        myParam = New SqlParameter("@IDCustomers", SqlDbType.Int, 4)
        myParam.Value = IDCustomers
        myCommand.Parameters.Add(myParam)


        myParam = New SqlParameter("@UsersID", SqlDbType.Int, 4)
        myParam.Value = UsersID
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@Email", SqlDbType.NVarChar, 400)
        myParam.Value = UserIdentity
        myCommand.Parameters.Add(myParam)

        myParam = New SqlParameter("@IsExist", SqlDbType.Int, 4)
        myParam.Direction = System.Data.ParameterDirection.Output
        myCommand.Parameters.Add(myParam)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

        ' @IsExist is read three ways. Above 0, the method returns True, and when an identity
        ' string was given that number replaces UsersID; exactly -1 clears IDCustomers to 0 and
        ' returns False; 0 or any other value returns False with both ByRef arguments untouched.
        ' For example, 42 with a non-empty UserIdentity sets UsersID to 42. A NULL output makes
        ' CInt throw, and nothing here catches it.
        If CInt(myParam.Value) > 0 Then
            ' VB treats Nothing as equal to "" in this comparison, so a Nothing identity also
            ' skips the UsersID overwrite.
            If UserIdentity <> "" Then
                UsersID = CType(myParam.Value, Integer)
            End If

            ReturnValue = True
        ElseIf CInt(myParam.Value) = -1 Then
            'The customer is 0
            IDCustomers = 0
        End If

        Return ReturnValue
    End Function

#End Region

End Class

End Namespace
