' Reads and writes configuration menu entries and configuration roles through stored procedures,
' as part of the ConfigDB data-access class. Each method opens its own SqlConnection and binds its
' arguments as typed parameters before running the procedure. On any exception it either passes
' the error to RaiseError or publishes it through ExceptionManager, depending on ThrowErrors, and
' then returns a failure value: False, 0, Nothing, or a DataSet holding one empty table named
' "blank". Writes stamp LastUpdated from Now(), and the add, copy and flip calls return values
' read back from output parameters. Role saving runs from SaveAllConfigRoles through
' SaveConfigRoles, which picks AddConfigRoles or UpdateConfigRoles by whether the role already has
' a positive ID and writes any new ID back into the passed object.
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
'*Config Data Access Class
Partial Public Class ConfigDB
    Inherits Base
#Region "Config Menu"

#Region "Update Methods"
    '/ <Method>
    Public Function UpdateConfigMenu(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Boolean

        ' Starts True, so the only way to get False is through the catch block. The procedure's
        ' row count is not checked, so an ID that matches no row still returns True.
        Dim returnValue As Boolean = True
        Try
            ' Each call builds its own connection from ConnectionString and keeps nothing at class
            ' level, so these methods do not depend on being called in any order.
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_UpdateConfigMenu", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)
            paramIDConfigMenu.Value = IDConfigMenu
            objCMD.Parameters.Add(paramIDConfigMenu)

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objCMD.Parameters.Add(paramConfigID)

            Dim paramPortalID As SqlParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            objCMD.Parameters.Add(paramPortalID)

            ' The declared sizes cap what is sent, because SqlClient cuts a longer string to the
            ' parameter's size. A 200-character title reaches the procedure as its first 150
            ' characters.
            Dim paramTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            ' A Nothing string leaves Value as Nothing rather than DBNull, and SQL Server then
            ' treats the parameter as not supplied, so the procedure's default or an error
            ' applies.
            paramTitle.Value = Title
            objCMD.Parameters.Add(paramTitle)

            Dim paramName As SqlParameter = New SqlParameter("@Name", SqlDbType.NVarChar, 50)
            paramName.Value = Name
            objCMD.Parameters.Add(paramName)

            Dim paramGroupName As SqlParameter = New SqlParameter("@GroupName", SqlDbType.NVarChar, 150)
            paramGroupName.Value = GroupName
            objCMD.Parameters.Add(paramGroupName)

            Dim paramimgMenu As SqlParameter = New SqlParameter("@imgMenu", SqlDbType.NVarChar, 400)
            paramimgMenu.Value = imgMenu
            objCMD.Parameters.Add(paramimgMenu)

            Dim paramurlMenu As SqlParameter = New SqlParameter("@urlMenu", SqlDbType.NVarChar, 400)
            paramurlMenu.Value = urlMenu
            objCMD.Parameters.Add(paramurlMenu)

            ' UserDataString is limited to 50 characters, far narrower than the 400 allowed for
            ' the image, URL and description.
            Dim paramUserDataString As SqlParameter = New SqlParameter("@UserDataString", SqlDbType.NVarChar, 50)
            paramUserDataString.Value = UserDataString
            objCMD.Parameters.Add(paramUserDataString)

            Dim paramDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 400)
            paramDescription.Value = Description
            objCMD.Parameters.Add(paramDescription)

            Dim paramRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            objCMD.Parameters.Add(paramRelease)

            Dim paramLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The timestamp comes from the local clock of the machine running this code, not from
            ' the database server. It is set on every update regardless of which fields changed.
            paramLastUpdated.Value = Now()
            objCMD.Parameters.Add(paramLastUpdated)

            Dim paramConfigFileID As SqlParameter = New SqlParameter("@ConfigFileID", SqlDbType.Int, 4)
            paramConfigFileID.Value = ConfigFileID
            objCMD.Parameters.Add(paramConfigFileID)

            'Open the Connection and Execute Command
            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)

        Catch exp As Exception
            ' This is the error path every method in this file uses. With ThrowErrors set, the
            ' exception goes to RaiseError; otherwise it is published through the Exception
            ' Management Application Block and not rethrown. In both cases the failure result
            ' below is set if control returns here.
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            returnValue = False
        End Try

        Return returnValue

    End Function
    '/ <Method>
    Public Function FlipConfigMenuRelease(ByVal IDConfigMenu As Integer) As Integer

        Dim retVal As Integer
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_FlipConfigMenuRelease", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)
            paramIDConfigMenu.Value = IDConfigMenu
            objCMD.Parameters.Add(paramIDConfigMenu)

            Dim paramRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            ' Release is output-only, so the procedure decides the new value; this method sends no
            ' current value for it to flip.
            paramRelease.Direction = ParameterDirection.Output
            objCMD.Parameters.Add(paramRelease)

            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)
            ' Output parameters are only filled once execution has finished. If the procedure
            ' leaves Release NULL, CInt on DBNull throws and the call ends in the catch block with
            ' 0.
            retVal = CInt(paramRelease.Value)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            ' A successful flip can also report 0, so a 0 return does not by itself show that the
            ' call failed.
            retVal = 0
        End Try

        Return retVal

    End Function
    '/ <Method>
    Public Function CopyConfigMenu(ByVal IDConfigMenu As Integer) As Integer

        Dim retVal As Integer
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_CopyConfigMenu", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)
            paramIDConfigMenu.Value = IDConfigMenu
            objCMD.Parameters.Add(paramIDConfigMenu)

            Dim param_New_IDConfigMenu As SqlParameter = New SqlParameter("@New_IDConfigMenu", SqlDbType.Int, 4)
            param_New_IDConfigMenu.Direction = ParameterDirection.Output
            objCMD.Parameters.Add(param_New_IDConfigMenu)

            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)
            ' The new row's ID comes back only through @New_IDConfigMenu. The catch block forces
            ' 0, so 0 is the only failure signal the caller gets.
            retVal = CInt(param_New_IDConfigMenu.Value)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            retVal = 0
        End Try

        Return retVal

    End Function

#End Region

#Region "Getter functions"

#Region "GetConfigMenu"
    '/ <Method>
    Public Function GetConfigMenuSR(ByVal ConfigID As Integer, Optional ByVal PortalID As Integer = -1) As SqlDataReader

        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_GetConfigMenu", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objCMD.Parameters.Add(paramConfigID)

            Dim paramPortalID As SqlParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            ' The -1 default for PortalID is passed on unchanged. Any meaning it has is up to the
            ' procedure, because this method does no filtering of its own.
            paramPortalID.Value = PortalID
            objCMD.Parameters.Add(paramPortalID)

            objCN.Open()
            ' On success this method leaves the connection open, so the caller owns the returned
            ' reader and must close it. A return of Nothing signals failure.
            Return ExecuteReaderOrClose(objCMD)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            Return (Nothing)
        End Try

    End Function
    '/ <Method>
    Public Function GetConfigMenuOBJ(ByVal ConfigID As Integer, Optional ByVal PortalID As Integer = -1) As ConfigMenu()

        Try
            ' This goes through GetConfigMenuDS, so a failed query yields that method's fallback
            ' DataSet. Its only table, "blank", has no rows, so the Else branch returns Nothing.
            Dim objDS As DataSet = GetConfigMenuDS(ConfigID, PortalID)
            Dim objDV As DataView = New DataView(objDS.Tables(0))
            If (objDV.Count > 0) Then
                ' VB array bounds are inclusive, so an upper bound of Count - 1 gives exactly
                ' Count slots; three rows produce indices 0 to 2.
                Dim returnValue(objDV.Count - 1) As ConfigMenu
                Dim i As Integer = 0
                Dim objDRV As DataRowView
                For Each objDRV In objDV
                    ' A DBNull in any column makes CStr, CType, CInt or CDate throw. The whole
                    ' call then returns Nothing from the catch block instead of a partially filled
                    ' array.
                    returnValue(i) = New ConfigMenu(CInt(objDRV("IDConfigMenu")), CInt(objDRV("ConfigID")), CInt(objDRV("PortalID")), CStr(objDRV("Title")), CStr(objDRV("Name")), CStr(objDRV("GroupName")), CType(objDRV("imgMenu"), String), CType(objDRV("urlMenu"), String), CType(objDRV("UserDataString"), String), CType(objDRV("Description"), String), CInt(objDRV("Release")), CDate(objDRV("LastUpdated")), CInt(objDRV("ConfigFileID")))
                    i += 1
                Next
                Return (returnValue)
            Else
                ' No rows gives Nothing rather than an empty array, so callers must test for
                ' Nothing before reading Length.
                Return (Nothing)
            End If

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            Return (Nothing)
        End Try

    End Function
    '/ <Method>
    Public Function GetConfigMenuDS(ByVal ConfigID As Integer, Optional ByVal PortalID As Integer = -1) As DataSet

        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            ' Runs the same procedure with the same two parameters as GetConfigMenuSR, but buffers
            ' the rows into a DataSet, so no open connection is handed to the caller.
            Dim objDA As SqlDataAdapter = New SqlDataAdapter("lgk_GetConfigMenu", objCN)
            objDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objDA.SelectCommand.Parameters.Add(paramConfigID)

            Dim paramPortalID As SqlParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            objDA.SelectCommand.Parameters.Add(paramPortalID)

            Dim objDS As DataSet = New DataSet()
            ' Fill opens the closed connection itself and closes it again when done, which is why
            ' no Open call comes before it.
            objDA.Fill(objDS)
            objCN.Close()

            Return (objDS)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If

            ' The fallback always holds one table named "blank" with no columns or rows. Callers
            ' reading Tables(0) therefore get an empty table instead of an index error.
            Dim objDS As DataSet = New DataSet()
            objDS.Tables.Add(New DataTable("blank"))
            Return objDS

        End Try

    End Function
#End Region

#Region "GetSingleConfigMenu"
    '/ <Method>
    Public Function GetSingleConfigMenu(ByVal IDConfigMenu As Integer) As SqlDataReader

        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_GetSingleConfigMenu", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)
            paramIDConfigMenu.Value = IDConfigMenu
            objCMD.Parameters.Add(paramIDConfigMenu)

            objCN.Open()
            ' As with GetConfigMenuSR, the caller receives an open reader and must close it;
            ' Nothing signals failure.
            Return ExecuteReaderOrClose(objCMD)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            Return (Nothing)
        End Try

    End Function
#End Region

#End Region

#End Region

#Region "Config Roles"

#Region "Add/Update Methods"

    '/ <Method>
    Public Function DeleteConfigRoles(ByVal IDConfigRoles As Integer) As Boolean

        Dim returnValue As Boolean = True
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_DeleteConfigRoles", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            paramIDConfigRoles.Value = IDConfigRoles
            objCMD.Parameters.Add(paramIDConfigRoles)

            'Open the Connection and Execute Command
            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            returnValue = False
        End Try

        Return returnValue

    End Function
    '/ <Method>
    Public Function DeleteAllConfigRoles(ByVal ConfigID As Integer) As Boolean

        Dim returnValue As Boolean = True
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            ' This calls the same stored procedure as DeleteConfigRoles but binds @ConfigID
            ' instead of @IDConfigRoles. Which rows are removed depends on how that procedure
            ' handles the parameter it receives, and True only means that no exception occurred.
            Dim objCMD As SqlCommand = New SqlCommand("lgk_DeleteConfigRoles", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objCMD.Parameters.Add(paramConfigID)

            'Open the Connection and Execute Command
            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            returnValue = False
        End Try

        Return returnValue

    End Function

    '/ <Method>
    Public Function SaveAllConfigRoles(ByRef objConfigRoles() As ConfigRoles) As Integer

        ' A Nothing array returns -1. This is distinct from 0, which means an array was given but
        ' no item was saved.
        If objConfigRoles Is Nothing Then Return (-1)

        Dim objCR As ConfigRoles
        Dim i As Integer = 0
        Try
            ' Each element refers to a ConfigRoles object, so IDs that SaveConfigRoles assigns to
            ' new roles end up in the caller's array. For example, items with IDs 0, 0 and 7,
            ' where both adds and the update succeed, give a count of 3, and the first two items
            ' now carry their new IDs.
            For Each objCR In objConfigRoles
                ' Only results above 0 are counted. A Nothing element, a failed add or a failed
                ' update each return 0 and are skipped without stopping the loop.
                If (SaveConfigRoles(objCR) > 0) Then i += 1
            Next
        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
        End Try
        Return (i)

    End Function
#End Region

#Region "Getter functions"

    '/ <Method>
    Public Function GetSingleConfigRolesOBJ(ByVal IDConfigRoles As Integer) As ConfigRoles

        Dim returnValue As ConfigRoles = Nothing

        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_GetSingleConfigRoles", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            paramIDConfigRoles.Value = IDConfigRoles
            objCMD.Parameters.Add(paramIDConfigRoles)

            objCN.Open()
            ' CloseConnection ties the connection to the reader, so closing the reader in the
            ' Finally block also closes the connection.
            Dim objDR As SqlDataReader = objCMD.ExecuteReader(CommandBehavior.CloseConnection)
            Try

                ' Only the first row is read and any further rows are ignored. If there is no row,
                ' the result stays Nothing.
                If (Not (objDR) Is Nothing) AndAlso (objDR.Read()) Then
                    returnValue = New ConfigRoles()
                    returnValue.IDConfigRoles = CInt(objDR("IDConfigRoles"))
                    returnValue.ConfigID = CInt(objDR("ConfigID"))
                    returnValue.RoleCode = CStr(objDR("RoleCode"))
                    returnValue.RoleName = CStr(objDR("RoleName"))
                    ' A NULL in any column makes its cast throw, so the lookup ends in the catch
                    ' block and returns Nothing rather than a half-filled object.
                    returnValue.Description = CStr(objDR("Description"))
                    returnValue.Release = CInt(objDR("Release"))
                    returnValue.LastUpdated = CDate(objDR("LastUpdated"))
                End If

            Finally
                ' This runs even when a cast above throws, so the reader and its connection are
                ' released before the outer catch handles the error.
                If Not (objDR Is Nothing) Then objDR.Close()
            End Try

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            returnValue = Nothing
        End Try
        Return (returnValue)

    End Function
    '/ <Method>
    Public Function GetSingleConfigRolesDS(ByVal IDConfigRoles As Integer) As DataSet

        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            ' Uses the same procedure and parameter as GetSingleConfigRolesOBJ, but returns the
            ' raw rows in a DataSet instead of mapping the first one.
            Dim objDA As SqlDataAdapter = New SqlDataAdapter("lgk_GetSingleConfigRoles", objCN)
            objDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            paramIDConfigRoles.Value = IDConfigRoles
            objDA.SelectCommand.Parameters.Add(paramIDConfigRoles)

            Dim objDS As DataSet = New DataSet()
            objDA.Fill(objDS)
            objCN.Close()

            Return (objDS)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If

            ' This is the same fallback as GetConfigMenuDS: an empty table named "blank", so
            ' Tables(0) is always present.
            Dim objDS As DataSet = New DataSet()
            objDS.Tables.Add(New DataTable("blank"))
            Return objDS

        End Try

    End Function
#End Region

#End Region

#Region "Obsolete"
    '/ <Method>
    Public Function SaveConfigRoles(ByRef objConfigRoles As ConfigRoles) As Integer

        ' i is the result: the role's ID on success, or 0 for Nothing input or any failure.
        Dim i As Integer = 0
        If (objConfigRoles Is Nothing) Then Return (i)

        Try
            ' A non-positive ID marks a role that has not been stored yet. For example, ID 0 with
            ' AddConfigRoles returning 25 sets the object's ID to 25 and returns 25, and a later
            ' save of the same object takes the update branch.
            If (objConfigRoles.IDConfigRoles <= 0) Then
                i = AddConfigRoles(objConfigRoles.ConfigID, objConfigRoles.RoleCode, objConfigRoles.RoleName, objConfigRoles.Description, objConfigRoles.Release)
                ' The ID is written back even when the add fails and returns 0. The object then
                ' stays non-positive, so the next save attempts another add.
                objConfigRoles.IDConfigRoles = i
            Else
                ' UpdateConfigRoles returns True whenever no exception occurs. Success here
                ' therefore returns the existing ID without confirming that a row changed.
                If (UpdateConfigRoles(objConfigRoles.IDConfigRoles, objConfigRoles.ConfigID, objConfigRoles.RoleCode, objConfigRoles.RoleName, objConfigRoles.Description, objConfigRoles.Release)) Then
                    i = objConfigRoles.IDConfigRoles
                End If
            End If
        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            i = 0
        End Try

        Return (i)

    End Function
    '/ <Method>
    Public Function AddConfigRoles(ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Integer

        Dim retVal As Integer
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_AddConfigRoles", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            ' The new row's ID arrives only through this output parameter. It is read after
            ' execution and returned, with 0 on any error.
            paramIDConfigRoles.Direction = ParameterDirection.Output
            objCMD.Parameters.Add(paramIDConfigRoles)

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objCMD.Parameters.Add(paramConfigID)

            ' RoleCode is declared with a size of 3, so a longer code is cut to its first three
            ' characters on the way to the procedure.
            Dim paramRoleCode As SqlParameter = New SqlParameter("@RoleCode", SqlDbType.NVarChar, 3)
            paramRoleCode.Value = RoleCode
            objCMD.Parameters.Add(paramRoleCode)

            Dim paramRoleName As SqlParameter = New SqlParameter("@RoleName", SqlDbType.NVarChar, 50)
            paramRoleName.Value = RoleName
            objCMD.Parameters.Add(paramRoleName)

            Dim paramDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 512)
            paramDescription.Value = Description
            objCMD.Parameters.Add(paramDescription)

            Dim paramRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            objCMD.Parameters.Add(paramRelease)

            Dim paramLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now()
            objCMD.Parameters.Add(paramLastUpdated)

            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)
            ' If the procedure leaves the output NULL, CInt throws and the catch block returns 0,
            ' which SaveConfigRoles also treats as a failed add.
            retVal = CInt(paramIDConfigRoles.Value)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            retVal = 0
        End Try

        Return retVal

    End Function
    '/ <Method>
    Public Function UpdateConfigRoles(ByVal IDConfigRoles As Integer, ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Boolean

        ' This has the same contract as UpdateConfigMenu: False only after an exception, with no
        ' check of the rows affected.
        Dim returnValue As Boolean = True
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_UpdateConfigRoles", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            paramIDConfigRoles.Value = IDConfigRoles
            objCMD.Parameters.Add(paramIDConfigRoles)

            Dim paramConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramConfigID.Value = ConfigID
            objCMD.Parameters.Add(paramConfigID)

            Dim paramRoleCode As SqlParameter = New SqlParameter("@RoleCode", SqlDbType.NVarChar, 3)
            paramRoleCode.Value = RoleCode
            objCMD.Parameters.Add(paramRoleCode)

            Dim paramRoleName As SqlParameter = New SqlParameter("@RoleName", SqlDbType.NVarChar, 50)
            paramRoleName.Value = RoleName
            objCMD.Parameters.Add(paramRoleName)

            Dim paramDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 512)
            paramDescription.Value = Description
            objCMD.Parameters.Add(paramDescription)

            Dim paramRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            objCMD.Parameters.Add(paramRelease)

            Dim paramLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now()
            objCMD.Parameters.Add(paramLastUpdated)

            'Open the Connection and Execute Command
            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            returnValue = False
        End Try

        Return returnValue

    End Function
    '/ <Method>
    Public Function FlipConfigRolesRelease(ByVal IDConfigRoles As Integer) As Integer

        Dim retVal As Integer
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_FlipConfigRolesRelease", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            paramIDConfigRoles.Value = IDConfigRoles
            objCMD.Parameters.Add(paramIDConfigRoles)

            Dim paramRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            objCMD.Parameters.Add(paramRelease)

            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)
            ' Mirrors FlipConfigMenuRelease: the procedure computes the new Release and reports it
            ' here, and 0 comes back both from errors and from a reported 0.
            retVal = CInt(paramRelease.Value)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            retVal = 0
        End Try

        Return retVal

    End Function
    '/ <Method>
    Public Function CopyConfigRoles(ByVal IDConfigRoles As Integer) As Integer

        Dim retVal As Integer
        Try
            Dim objCN As SqlConnection = New SqlConnection(ConnectionString)
            Dim objCMD As SqlCommand = New SqlCommand("lgk_CopyConfigRoles", objCN)
            objCMD.CommandType = CommandType.StoredProcedure

            'Add the Parameters to the SPROC
            Dim paramIDConfigRoles As SqlParameter = New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            paramIDConfigRoles.Value = IDConfigRoles
            objCMD.Parameters.Add(paramIDConfigRoles)

            Dim param_New_IDConfigRoles As SqlParameter = New SqlParameter("@New_IDConfigRoles", SqlDbType.Int, 4)
            param_New_IDConfigRoles.Direction = ParameterDirection.Output
            objCMD.Parameters.Add(param_New_IDConfigRoles)

            objCN.Open()
            ExecuteNonQueryAndClose(objCMD)
            ' The copy's new ID is read from the output parameter after execution. The catch block
            ' forces 0, so a positive value is the only sign that a copy was made.
            retVal = CInt(param_New_IDConfigRoles.Value)

        Catch exp As Exception
            If ThrowErrors Then
                RaiseError(Me, exp)
            Else
                ExceptionManager.Publish(exp)
            End If
            retVal = 0
        End Try

        Return retVal

    End Function
#End Region

End Class
End Namespace
