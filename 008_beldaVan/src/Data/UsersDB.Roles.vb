' Role records in a SQL Server database are read and written here through stored procedures, and
' each database call creates its own SqlConnection from ConnectionString. Reads come back in three
' shapes: a filled DataSet, an open SqlDataReader that the caller must close, or Roles objects
' built from either. SaveRoles chooses between AddRoles and UpdateRoles from the object's IDRoles,
' and SaveAllRoles repeats that choice over an array. Most methods share one error path: the
' exception goes to RaiseError when ThrowErrors is set and is otherwise published through
' ExceptionManager, and if that returns the method hands back an empty or failure value. The
' reader methods, GetRolesDS, GetAllRolesDS and FlipRolesRelease have no handler and let errors
' reach the caller.
#Region " Namespaces "

Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports beldaVan.Transport

Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace Data

Partial Public Class UsersDB
    Inherits Base

    ''' <summary>
    ''' Runs lgk_GetRolesByEmail through a data adapter. PortalID is -1 when the caller omits it,
    ''' and that value is sent to the procedure as is. On failure the returned DataSet holds one
    ''' empty table named "blank", so callers reading Tables(0) get zero rows instead of an error.
    ''' </summary>
    Public Function GetRolesByEmailDS(ByVal Email As String, Optional ByVal PortalID As Integer = -1) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim mySA As New SqlDataAdapter("lgk_GetRolesByEmail", myConnection)
            mySA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramEmail As New SqlParameter("@Email", SqlDbType.NVarChar, 400)
            paramEmail.Value = Email
            mySA.SelectCommand.Parameters.Add(paramEmail)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            mySA.SelectCommand.Parameters.Add(paramPortalID)
            Dim myDS As New DataSet()
            ' Fill opens the closed connection itself and closes it again afterwards, so no
            ' explicit Open is needed before it.
            mySA.Fill(myDS)
            myConnection.Close()
            Return myDS
        Catch ex As Exception
            ' The same handler recurs below. With ThrowErrors set the exception goes to RaiseError
            ' instead of being published, so an error takes exactly one of the two paths.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Reached after publishing, or when RaiseError returns. The fallback DataSet keeps
            ' Tables(0) valid for callers.
            Dim myDS As New DataSet()
            myDS.Tables.Add(New DataTable("blank"))
            Return myDS
        End Try
    End Function

    ''' <summary>
    ''' Reader variant of GetRolesByEmailDS against the same procedure. Because of
    ''' CommandBehavior.CloseConnection, closing the returned reader also closes its connection, so
    ''' the caller owns the reader and must close it. Any error propagates, since there is no
    ''' handler here.
    ''' </summary>
    Public Function GetRolesByEmail(ByVal Email As String, Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetRolesByEmail", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim paramEmail As New SqlParameter("@Email", SqlDbType.VarChar, 400)
        paramEmail.Value = Email
        myCommand.Parameters.Add(paramEmail)
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        myCommand.Parameters.Add(paramPortalID)
        ' The connection must be open before ExecuteReader, because unlike Fill it does not open
        ' the connection itself.
        myConnection.Open()
        GetRolesByEmail = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Returns True unless an exception is raised while deleting. It does not look at how many rows
    ''' the procedure removed, so an unknown IDRoles still yields True.
    ''' </summary>
    Public Function DeleteRoles(ByVal IDRoles As Integer) As Boolean
        Dim bStatus As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteRoles", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            paramIDRoles.Value = IDRoles
            myCommand.Parameters.Add(paramIDRoles)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bStatus = False
        End Try
        Return bStatus
    End Function

    ''' <summary>
    ''' Saves every element through SaveRoles and counts those whose result is positive, meaning a
    ''' role that was inserted or updated. A Nothing array returns -1, which tells it apart from an
    ''' array where nothing was saved (0). Example: if the second of three roles fails to update,
    ''' the result is 2, because SaveRoles catches its own errors and the loop goes on.
    ''' </summary>
    Public Function SaveAllRoles(ByRef objRoles As Roles()) As Integer
        If objRoles Is Nothing Then Return -1
        Dim lCount As Integer = 0
        Try
            For Each objRole As Roles In objRoles
                Dim result As Integer = SaveRoles(objRole)
                If result > 0 Then lCount += 1
            Next objRole
        Catch ex As Exception
            ' An exception that does reach this handler stops the loop. If RaiseError returns, the
            ' count of roles saved before the failure is still returned.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return lCount
    End Function

    ''' <summary>
    ''' Reads one role by ID into a Roles object. Returns Nothing when no row matches or when any
    ''' step fails.
    ''' </summary>
    Public Function GetSingleRolesOBJ(ByVal IDRoles As Integer) As Roles
        Dim objRoles As Roles
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            paramIDRoles.Value = IDRoles
            myCommand.Parameters.Add(paramIDRoles)
            myConnection.Open()
            ' With CloseConnection, closing dtrReader in the Finally below also closes
            ' myConnection, even when a column cast throws.
            Dim dtrReader As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Not dtrReader Is Nothing Then
                Try
                    ' Only the first row is read, and any further rows are ignored.
                    If dtrReader.Read() Then
                        objRoles = New Roles
                        ' CType of a DBNull column value throws InvalidCastException. A NULL in
                        ' any of these columns therefore sends control to the Catch, and the
                        ' method returns Nothing.
                        objRoles.IDRoles = CType(dtrReader("IDRoles"), Integer)
                        objRoles.RoleCode = CType(dtrReader("RoleCode"), String)
                        objRoles.RoleName = CType(dtrReader("RoleName"), String)
                        objRoles.PortalID = CType(dtrReader("PortalID"), Integer)
                        objRoles.Description = CType(dtrReader("Description"), String)
                        objRoles.BlockAccess = CType(dtrReader("BlockAccess"), Integer)
                        objRoles.Release = CType(dtrReader("Release"), Integer)
                        objRoles.LastUpdated = CType(dtrReader("LastUpdated"), Date)
                        objRoles.IgnoreStats = CType(dtrReader("IgnoreStats"), Integer)
                        objRoles.IsPublic = CType(dtrReader("IsPublic"), Integer)
                        objRoles.RequestText = CType(dtrReader("RequestText"), String)
                        objRoles.AuthorizedRoles = CType(dtrReader("AuthorizedRoles"), String)
                    End If
                Finally
                    dtrReader.Close()
                End Try
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Discards any partly filled object, so callers never receive a role whose later
            ' fields were skipped by a failing cast.
            objRoles = Nothing
        End Try
        Return objRoles
    End Function

    ''' <summary>
    ''' DataSet form of GetSingleRolesOBJ using the same procedure. On failure it returns the single
    ''' empty "blank" table.
    ''' </summary>
    Public Function GetSingleRolesDS(ByVal IDRoles As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim mySA As New SqlDataAdapter("lgk_GetSingleRoles", myConnection)
            mySA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            paramIDRoles.Value = IDRoles
            mySA.SelectCommand.Parameters.Add(paramIDRoles)
            Dim myDS As New DataSet()
            mySA.Fill(myDS)
            myConnection.Close()
            Return myDS
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim myDS As New DataSet()
            myDS.Tables.Add(New DataTable("blank"))
            Return myDS
        End Try
    End Function

    ''' <summary>
    ''' Passes both the page-history ID and PortalID to lgk_GetRoleCompleteOnlineID.
    ''' Stored-procedure parameters bind by name, so their order here does not matter.
    ''' </summary>
    Public Function GetRoleCompleteOnlineIDDS(ByVal IDPageHistory As Integer, Optional ByVal PortalID As Integer = -1) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim mySA As New SqlDataAdapter("lgk_GetRoleCompleteOnlineID", myConnection)
            mySA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            mySA.SelectCommand.Parameters.Add(paramPortalID)
            Dim paramIDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
            paramIDPageHistory.Value = IDPageHistory
            mySA.SelectCommand.Parameters.Add(paramIDPageHistory)
            Dim myDS As New DataSet()
            mySA.Fill(myDS)
            myConnection.Close()
            Return myDS
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim myDS As New DataSet()
            myDS.Tables.Add(New DataTable("blank"))
            Return myDS
        End Try
    End Function

    ''' <summary>
    ''' The date #1/1/1970# serves as the marker for "no Timespan given". The value actually sent is
    ''' a cutoff moment, not a duration.
    ''' </summary>
    Public Function GetRoleCompleteOnlineDS(Optional ByVal PortalID As Integer = -1, Optional ByVal Timespan As DateTime = #1/1/1970#) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim mySA As New SqlDataAdapter("lgk_GetRoleCompleteOnline", myConnection)
            mySA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            mySA.SelectCommand.Parameters.Add(paramPortalID)
            Dim paramTimespan As New SqlParameter("@Timespan", SqlDbType.DateTime)
            ' Example: when called without Timespan at 10:30 local time, the procedure receives
            ' 10:15, fifteen minutes earlier. A caller cannot pass midnight of 1 January 1970
            ' itself, because that exact value always triggers the default.
            If Timespan = #1/1/1970# Then
                ' Now is the local clock of the machine running this code, not the database
                ' server's clock.
                paramTimespan.Value = Now.Subtract(New System.TimeSpan(0, 15, 0))
            Else
                paramTimespan.Value = Timespan
            End If
            mySA.SelectCommand.Parameters.Add(paramTimespan)
            Dim myDS As New DataSet()
            mySA.Fill(myDS)
            myConnection.Close()
            Return myDS
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim myDS As New DataSet()
            myDS.Tables.Add(New DataTable("blank"))
            Return myDS
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on IDRoles: zero or negative means a new record and goes to AddRoles, and
    ''' anything else goes to UpdateRoles. Returns the role's ID on success, and 0 on failure or
    ''' when the argument is Nothing.
    ''' </summary>
    Public Function SaveRoles(ByRef objRoles As Roles) As Integer
        Dim iRes As Integer = 0
        If objRoles Is Nothing Then Return iRes
        Try
            If objRoles.IDRoles <= 0 Then 'INSERT
                ' Example: a role with IDRoles 0 whose insert yields 17 returns 17 and leaves
                ' objRoles.IDRoles at 17. A later SaveRoles on the same object then updates
                ' instead of inserting again.
                iRes = AddRoles(objRoles.RoleCode, objRoles.RoleName, objRoles.PortalID, objRoles.Description, objRoles.BlockAccess, objRoles.Release, objRoles.IgnoreStats, objRoles.IsPublic, objRoles.RequestText, objRoles.AuthorizedRoles)
                ' If AddRoles failed it returned 0, and that 0 is written back too, leaving the
                ' object in insert state for a retry.
                objRoles.IDRoles = iRes
            Else                               'UPDATE
                If UpdateRoles(objRoles.IDRoles, objRoles.RoleCode, objRoles.RoleName, objRoles.PortalID, objRoles.Description, objRoles.BlockAccess, objRoles.Release, objRoles.IgnoreStats, objRoles.IsPublic, objRoles.RequestText, objRoles.AuthorizedRoles) Then
                    ' A False from UpdateRoles leaves iRes at 0, which matches the insert failure
                    ' value.
                    iRes = objRoles.IDRoles
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            iRes = 0
        End Try
        Return iRes
    End Function

    Public Function AddRoles(ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Integer
        Dim iCurrentID As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            ' An output parameter has no value until the command has run, so it is read only after
            ' ExecuteNonQueryAndClose below.
            paramIDRoles.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDRoles)
            ' Role codes are declared as at most three characters here, in UpdateRoles and in the
            ' by-code lookup. Keep these sizes in step with each other.
            Dim paramRoleCode As New SqlParameter("@RoleCode", SqlDbType.NVarChar, 3)
            paramRoleCode.Value = RoleCode
            myCommand.Parameters.Add(paramRoleCode)
            Dim paramRoleName As New SqlParameter("@RoleName", SqlDbType.NVarChar, 50)
            paramRoleName.Value = RoleName
            myCommand.Parameters.Add(paramRoleName)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)
            Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 512)
            paramDescription.Value = Description
            myCommand.Parameters.Add(paramDescription)
            Dim paramBlockAccess As New SqlParameter("@BlockAccess", SqlDbType.Int, 4)
            paramBlockAccess.Value = BlockAccess
            myCommand.Parameters.Add(paramBlockAccess)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)
            Dim paramIgnoreStats As New SqlParameter("@IgnoreStats", SqlDbType.Int, 4)
            paramIgnoreStats.Value = IgnoreStats
            myCommand.Parameters.Add(paramIgnoreStats)
            Dim paramIsPublic As New SqlParameter("@IsPublic", SqlDbType.Int, 4)
            paramIsPublic.Value = IsPublic
            myCommand.Parameters.Add(paramIsPublic)
            Dim paramRequestText As New SqlParameter("@RequestText", SqlDbType.NVarChar, 1000)
            paramRequestText.Value = RequestText
            myCommand.Parameters.Add(paramRequestText)
            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(paramAuthorizedRoles)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' If the procedure leaves @IDRoles NULL, this cast of DBNull throws, and the Catch
            ' turns the result into 0.
            AddRoles = CType(paramIDRoles.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            AddRoles = 0
        End Try
    End Function

    ''' <summary>
    ''' Overwrites every editable column of the role with the given values and restamps LastUpdated
    ''' with the current time. Returns False only when an exception occurs. A missing IDRoles still
    ''' gives True, because affected rows are not checked.
    ''' </summary>
    Public Function UpdateRoles(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Boolean
        Dim bStatus As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            paramIDRoles.Value = IDRoles
            myCommand.Parameters.Add(paramIDRoles)
            Dim paramRoleCode As New SqlParameter("@RoleCode", SqlDbType.NVarChar, 3)
            paramRoleCode.Value = RoleCode
            myCommand.Parameters.Add(paramRoleCode)
            Dim paramRoleName As New SqlParameter("@RoleName", SqlDbType.NVarChar, 50)
            paramRoleName.Value = RoleName
            myCommand.Parameters.Add(paramRoleName)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)
            Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 512)
            paramDescription.Value = Description
            myCommand.Parameters.Add(paramDescription)
            Dim paramBlockAccess As New SqlParameter("@BlockAccess", SqlDbType.Int, 4)
            paramBlockAccess.Value = BlockAccess
            myCommand.Parameters.Add(paramBlockAccess)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)
            Dim paramIgnoreStats As New SqlParameter("@IgnoreStats", SqlDbType.Int, 4)
            paramIgnoreStats.Value = IgnoreStats
            myCommand.Parameters.Add(paramIgnoreStats)
            Dim paramIsPublic As New SqlParameter("@IsPublic", SqlDbType.Int, 4)
            paramIsPublic.Value = IsPublic
            myCommand.Parameters.Add(paramIsPublic)
            Dim paramRequestText As New SqlParameter("@RequestText", SqlDbType.NVarChar, 1000)
            paramRequestText.Value = RequestText
            myCommand.Parameters.Add(paramRequestText)
            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(paramAuthorizedRoles)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bStatus = False
        End Try
        Return bStatus
    End Function

    Public Function CopyRoles(ByVal IDRoles As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyRoles", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
            paramIDRoles.Value = IDRoles
            myCommand.Parameters.Add(paramIDRoles)
            Dim paramNewCopy_IDRoles As New SqlParameter("@New_IDRoles", SqlDbType.Int, 4)
            paramNewCopy_IDRoles.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramNewCopy_IDRoles)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            CopyRoles = CType(paramNewCopy_IDRoles.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            CopyRoles = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the release value the procedure reports after the flip. There is no Catch, so errors
    ''' reach the caller directly.
    ''' </summary>
    Public Function FlipRolesRelease(ByVal IDRoles As Integer) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_FlipRolesRelease", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
        paramIDRoles.Value = IDRoles
        myCommand.Parameters.Add(paramIDRoles)
        Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        paramRelease.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(paramRelease)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        FlipRolesRelease = CType(paramRelease.Value, Integer)
    End Function

    ''' <summary>
    ''' Reader over lgk_GetRoles for one portal, with PortalID -1 when omitted. The caller must
    ''' close it, which also releases the connection.
    ''' </summary>
    Public Function GetRolesSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetRoles", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        myCommand.Parameters.Add(paramPortalID)
        myConnection.Open()
        GetRolesSR = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Builds a Roles array from GetRolesDS, one element per row, using the full constructor.
    ''' Returns Nothing rather than an empty array when there are no rows, so callers must check for
    ''' Nothing before looping.
    ''' </summary>
    Public Function GetRolesOBJ(Optional ByVal PortalID As Integer = -1) As Roles()
        Try
            ' GetRolesDS has no handler of its own, so its database errors are caught by this
            ' method's Catch.
            Dim myDS As DataSet = GetRolesDS(PortalID)
            Dim myDV As New DataView(myDS.Tables(0))
            If myDV.Count > 0 Then
                ' VB array bounds are upper limits, so a view with 5 rows gives elements 0 to 4,
                ' and iCount ends at 5.
                Dim objRoles(myDV.Count - 1) As Roles
                Dim iCount As Integer = 0
                For Each drowView As DataRowView In myDV
                    ' A DBNull in any column makes its cast throw, which abandons the whole array
                    ' and returns Nothing.
                    objRoles(iCount) = New Roles(CType(drowView("IDRoles"), Integer), CType(drowView("RoleCode"), String), CType(drowView("RoleName"), String), CType(drowView("PortalID"), Integer), CType(drowView("Description"), String), CType(drowView("BlockAccess"), Integer), CType(drowView("Release"), Integer), CType(drowView("LastUpdated"), Date), CType(drowView("IgnoreStats"), Integer), CType(drowView("IsPublic"), Integer), CType(drowView("RequestText"), String), CType(drowView("AuthorizedRoles"), String))
                    iCount += 1
                Next drowView
                Return objRoles
            Else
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
    ''' Unlike the other DataSet methods, this one has no fallback: errors propagate, and a
    ''' successful call returns whatever tables the procedure produces.
    ''' </summary>
    Public Function GetRolesDS(Optional ByVal PortalID As Integer = -1) As DataSet
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim mySA As New SqlDataAdapter("lgk_GetRoles", myConnection)
        mySA.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        mySA.SelectCommand.Parameters.Add(paramPortalID)
        Dim myDS As New DataSet()
        mySA.Fill(myDS)
        myConnection.Close()
        Return myDS
    End Function

    ''' <summary>
    ''' Unfiltered reader over lgk_GetAllRoles. The caller must close it to free the connection.
    ''' </summary>
    Public Function GetAllRolesSR() As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetAllRoles", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        myConnection.Open()
        GetAllRolesSR = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' DataSet form of GetAllRolesSR. Errors reach the caller, because there is no handler here.
    ''' </summary>
    Public Function GetAllRolesDS() As DataSet
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim mySA As New SqlDataAdapter("lgk_GetAllRoles", myConnection)
        mySA.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim myDS As New DataSet()
        mySA.Fill(myDS)
        myConnection.Close()
        Return myDS

    End Function

    Public Function GetSingleRoles(ByVal IDRoles As Integer, Optional ByVal UsersID As Integer = -1) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleRoles", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim paramIDRoles As New SqlParameter("@IDRoles", SqlDbType.Int, 4)
        paramIDRoles.Value = IDRoles
        myCommand.Parameters.Add(paramIDRoles)
        Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
        paramUsersID.Value = UsersID
        myCommand.Parameters.Add(paramUsersID)
        myConnection.Open()
        GetSingleRoles = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Overload that looks a role up by its code through lgk_GetSingleRolesByCode instead of by ID.
    ''' The reader likewise closes its connection only when the caller closes it.
    ''' </summary>
    Public Function GetSingleRoles(ByVal RoleCode As String) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleRolesByCode", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim paramRoleCode As New SqlParameter("@RoleCode", SqlDbType.NVarChar, 3)
        paramRoleCode.Value = RoleCode
        myCommand.Parameters.Add(paramRoleCode)
        myConnection.Open()
        GetSingleRoles = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

End Class
End Namespace
