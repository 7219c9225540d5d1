Imports beldaVan.Transport
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Web
Imports System.Web.Caching
Imports Microsoft.VisualBasic
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing


Namespace Data


Partial Public Class ConfigDB
    Inherits Base

#Region "lgk_GetConfigRoles"
    ''' <summary>
    ''' Retrieves the ConfigRoles objects for a specific Config object.
    ''' </summary>
    ''' <returns>The result is returned as a SqlDataReader object that contains records from the domain's Config table.</returns>
    ''' <param name="ConfigID">As an Integer type.</param>
    Public Function GetConfigRolesSR(ByVal ConfigID As Integer) As SqlDataReader
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_GetConfigRoles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            prmConfigID.Value = ConfigID
            SqlM.Parameters.Add(prmConfigID)

            SqlC.Open()
            ' Because of CloseConnection, the connection stays open after this method returns and
            ' closes only when the caller closes the returned reader. A caller that never closes
            ' the reader keeps the connection open.
            Return ExecuteReaderOrClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            ' Nothing comes back only if RaiseError returns, so callers must test for it before
            ' reading.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the ConfigRoles objects for a specific Config object.
    ''' </summary>
    ''' <returns>The result is returned as an array of ConfigRoles objects.</returns>
    ''' <param name="ConfigID">As an Integer type.</param>
    Public Function GetConfigRolesOBJ(ByVal ConfigID As Integer) As ConfigRoles()
        Try
            ' On failure GetConfigRolesDS returns a DataSet holding one empty table, so Tables(0)
            ' always exists here and the count test below returns Nothing rather than raising an
            ' index error.
            Dim DS As DataSet = GetConfigRolesDS(ConfigID)
            Dim DV As DataView = New DataView(DS.Tables(0))
            ' Zero rows gives Nothing, not a zero-length array, so callers must test for Nothing
            ' before iterating.
            If DV.Count > 0 Then
                Dim objConfigRoles(0 To DV.Count - 1) As ConfigRoles
                Dim i As Integer = 0
                Dim drw As DataRowView
                For Each drw In DV
                    ' CType throws on a DBNull column, so a NULL in any of these seven columns
                    ' sends the whole call to the handler, and the caller gets Nothing instead of
                    ' the other rows. The column names must match the result set of
                    ' lgk_GetConfigRoles exactly.
                    objConfigRoles(i) = New ConfigRoles(CType(drw("IDConfigRoles"), Integer), CType(drw("ConfigID"), Integer), CType(drw("RoleCode"), String), CType(drw("RoleName"), String), CType(drw("Description"), String), CType(drw("Release"), Integer), CType(drw("LastUpdated"), DateTime))
                    i = i + 1
                Next
                Return objConfigRoles
            Else
                Return Nothing
            End If

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            ' The handler returns Nothing, the same value as an empty result, so the two cannot be
            ' told apart.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the ConfigRoles objects for a specific Config object.
    ''' </summary>
    ''' <returns>The result is returned as a DataSet containing the records from the domain's Config table.</returns>
    ''' <param name="ConfigID">As an Integer type.</param>
    Public Function GetConfigRolesDS(ByVal ConfigID As Integer) As DataSet
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlDataAdapter("lgk_GetConfigRoles", SqlC)
            SqlM.SelectCommand.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            prmConfigID.Value = ConfigID
            SqlM.SelectCommand.Parameters.Add(prmConfigID)


            'Process and return Query
            Dim DS As New DataSet
            ' Fill opens the closed connection and closes it again itself, so on success nothing
            ' is left open for the Close that follows.
            SqlM.Fill(DS)
            SqlC.Close()
            Return DS

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' The fallback table "blank" has no columns. Callers can always index Tables(0), but
            ' any lookup by column name needs a row-count check first.
            Dim DS As New DataSet
            DS.Tables.Add(New DataTable("blank"))
            Return DS
        End Try
    End Function
#End Region

#Region "lgk_GetSingleConfigRoles"
    ''' <summary>
    ''' Retrieves a single ConfigRoles object.
    ''' </summary>
    ''' <returns>The result is returned as a SqlDataReader object that contains record from the domain's Config table.</returns>
    ''' <param name="IDConfigRoles">As an Integer type.</param>
    Public Function GetSingleConfigRoles(ByVal IDConfigRoles As Integer) As SqlDataReader
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_GetSingleConfigRoles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigRoles As New SqlParameter("@IDConfigRoles", SqlDbType.Int, 4)
            prmIDConfigRoles.Value = IDConfigRoles
            SqlM.Parameters.Add(prmIDConfigRoles)

            SqlC.Open()
            ' The returned reader owns the open connection, and closing it closes the connection
            ' too.
            Return ExecuteReaderOrClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            ' This returns Nothing when publishing instead of raising, so callers must check
            ' before calling Read.
            Return Nothing
        End Try
    End Function
#End Region

#Region "lgk_DeleteConfigStyles"
    ''' <summary>
    ''' Deletes the ConfigStyles object.
    ''' </summary>
    ''' <returns>The result is returned as a Boolean value indicating true for success and false for error.</returns>
    ''' <param name="IDConfigStyles">As an Integer type.</param>
    Public Function DeleteConfigStyles(ByVal IDConfigStyles As Integer) As Boolean
        Dim success As Boolean = True
        Try

            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_DeleteConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.Parameters.Add(prmIDConfigStyles)

            SqlC.Open()
            ' The number of rows deleted is ignored, so deleting an ID that does not exist still
            ' returns True.
            ExecuteNonQueryAndClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            ' False is reported only when an exception occurred, never for a missing row.
            success = False
        End Try

        Return success
    End Function
#End Region

#Region "lgk_SaveAllConfigStyles"
    ''' <summary>
    ''' Saves the array of ConfigStyles and repopulates the array with the IDConfigStyles values.
    ''' </summary>
    ''' <returns>The result is returned as an Integer type value indicating the total number objects affected.</returns>
    ''' <param name="objConfigStyles">As an array of ConfigStyles objects.</param>
    Public Function SaveAllConfigStyles(ByRef objConfigStyles() As Transport.ConfigStyles) As Integer
        ' -1 marks a missing array, which keeps it apart from 0, meaning no element was saved.
        If objConfigStyles Is Nothing Then Return -1
        Dim objConfigStyle As Transport.ConfigStyles
        Dim returnValue As Integer = 0
        Try
            ' An exception that reaches this handler stops the loop, so later elements stay
            ' unsaved and the count reached so far is returned.
            For Each objConfigStyle In objConfigStyles
                ' Only elements whose save returned a positive ID are counted. For example, three
                ' elements where the second update fails give 2. Nothing elements add 0 because
                ' SaveConfigStyles returns 0 for them.
                If SaveConfigStyles(objConfigStyle) > 0 Then returnValue += 1
            Next

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
        End Try
        Return returnValue
    End Function
#End Region

#Region "lgk_GetSingleConfigStyles"
    ''' <summary>
    ''' Retrieves a single ConfigStyles object.
    ''' </summary>
    ''' <returns>The result is returned as a ConfigStyles object.</returns>
    ''' <param name="IDConfigStyles">As an Integer type.</param>
    Public Function GetSingleConfigStylesOBJ(ByVal IDConfigStyles As Integer) As Transport.ConfigStyles
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_GetSingleConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.Parameters.Add(prmIDConfigStyles)

            SqlC.Open()
            Dim dr As SqlDataReader = SqlM.ExecuteReader(CommandBehavior.CloseConnection)
            Dim objConfigStyles As Transport.ConfigStyles
            Try
                ' When Read returns False because no row matches the ID, objConfigStyles stays Nothing
                ' and Nothing is returned.
                If dr IsNot Nothing Then
                    If dr.Read Then
                        objConfigStyles = New Transport.ConfigStyles()
                        objConfigStyles.IDConfigStyles = CType(dr("IDConfigStyles"), Integer)
                        objConfigStyles.ConfigID = CType(dr("ConfigID"), Integer)
                        objConfigStyles.Title = CType(dr("Title"), String)
                        objConfigStyles.Name = CType(dr("Name"), String)
                        objConfigStyles.Description = CType(dr("Description"), String)
                        objConfigStyles.Release = CType(dr("Release"), Integer)
                        objConfigStyles.LastUpdated = CType(dr("LastUpdated"), DateTime)
                    End If
                End If
            Finally
                ' Closing the reader also closes the connection, because of CloseConnection.
                If dr IsNot Nothing Then dr.Close()
            End Try
            Return objConfigStyles

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a single ConfigStyles object.
    ''' </summary>
    ''' <returns>The result is returned as a DataSet object representing the ConfigStyles objects.</returns>
    ''' <param name="IDConfigStyles">As an Integer type.</param>
    Public Function GetSingleConfigStylesDS(ByVal IDConfigStyles As Integer) As DataSet
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlDataAdapter("lgk_GetSingleConfigStyles", SqlC)
            SqlM.SelectCommand.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.SelectCommand.Parameters.Add(prmIDConfigStyles)


            'Process and return Query
            Dim DS As New DataSet
            SqlM.Fill(DS)
            SqlC.Close()
            Return DS

        Catch Ex As Exception

            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' This has the same fallback shape as the other DS methods, one empty table named
            ' "blank", so Tables(0) is always present.
            Dim DS As New DataSet
            DS.Tables.Add(New DataTable("blank"))
            Return DS
        End Try
    End Function
#End Region

#Region "lgk_SaveConfigStyles"
    ''' <summary>
    ''' Serves as a wrapper routine for AddConfigStyles and UpdateConfigStyles methods.
    ''' </summary>
    ''' <remarks>It is preferred to call this routine over the AddConfigStyles and UpdateConfigStyles methods directly so that future business logic can be centralized in this routine.</remarks>
    ''' <returns>Returns the IDConfigStyles value. The returned Integer type data is 0 if save failed.</returns>
    ''' <param name="objConfigStyles">The key fields must be populated for update.  Any missing fields in the back-end will be populated with default values and those values are passed back to the caller via the object members.</param>
    Public Function SaveConfigStyles(ByRef objConfigStyles As Transport.ConfigStyles) As Integer
        Dim ID As Integer = 0
        If objConfigStyles Is Nothing Then Return ID
        Try
            ' Any ID of zero or below counts as new and goes to the add. Only IDConfigStyles is
            ' written back to the object, and it is written even when the add fails. A failed add
            ' therefore leaves 0 in the object, and the next save tries another add.
            If objConfigStyles.IDConfigStyles <= 0 Then
                'No ID set, so Add...
                ID = AddConfigStyles(objConfigStyles.ConfigID, objConfigStyles.Title, objConfigStyles.Name, objConfigStyles.Description, objConfigStyles.Release)
                'Repopulate the ID for the caller
                objConfigStyles.IDConfigStyles = ID
            Else
                'ID set, so Update
                If UpdateConfigStyles(objConfigStyles.IDConfigStyles, objConfigStyles.ConfigID, objConfigStyles.Title, objConfigStyles.Name, objConfigStyles.Description, objConfigStyles.Release) Then
                    ' When the update reports failure, ID stays 0, so callers read 0 as "not
                    ' saved" for both paths.
                    ID = objConfigStyles.IDConfigStyles
                End If
            End If

        Catch Ex As Exception

            If ThrowErrors Then

                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' A failed add or update gives 0. The object's ID keeps whatever the add branch
            ' already wrote.
            ID = 0
        End Try
        Return ID
    End Function

#End Region

#Region "lgk_AddConfigStyles"
    ''' <summary>
    ''' Adds a ConfigStyles object to the domain's Config table.
    ''' </summary>
    ''' <remarks>The result is returned as an Integer type value containing the new IDConfigStyles.</remarks>
    ''' <returns>Returns the IDConfigStyles value.</returns>
    '''<param name="ConfigID">As an Integer type.</param>
    '''<param name="Title">As a String type.</param>
    '''<param name="Name">As a String type.</param>
    '''<param name="Description">As a String type.</param>
    '''<param name="Release">As an Integer type.</param>
    Public Function AddConfigStyles(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Integer

        Dim RV As Integer

        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_AddConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            ' This is output-only with no value sent. The procedure writes the new key here, and
            ' it is read only after ExecuteNonQuery.
            prmIDConfigStyles.Direction = ParameterDirection.Output
            SqlM.Parameters.Add(prmIDConfigStyles)

            Dim prmConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            prmConfigID.Value = ConfigID
            SqlM.Parameters.Add(prmConfigID)

            ' SqlClient trims input strings longer than the given Size (150, 100 and 2000
            ' characters) instead of raising an error.
            Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            ' A Nothing string leaves Value unset, so SqlClient sends no value for the parameter
            ' rather than a SQL NULL. The procedure's default then applies, or the call fails.
            prmTitle.Value = Title
            SqlM.Parameters.Add(prmTitle)

            Dim prmName As New SqlParameter("@Name", SqlDbType.NVarChar, 100)
            prmName.Value = Name
            SqlM.Parameters.Add(prmName)

            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
            prmDescription.Value = Description
            SqlM.Parameters.Add(prmDescription)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            SqlM.Parameters.Add(prmRelease)

            Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The timestamp comes from the local clock of the machine running this code, not from
            ' the database server.
            prmLastUpdated.Value = Now
            SqlM.Parameters.Add(prmLastUpdated)

            SqlC.Open()
            ExecuteNonQueryAndClose(SqlM)

            ' If the procedure leaves the output NULL, CInt throws and the handler sets 0, so 0
            ' means no new ID was obtained.
            RV = CInt(prmIDConfigStyles.Value)

        Catch Ex As Exception

            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' 0 means no row was added, because valid identity IDs from the procedure are expected
            ' to be positive.
            RV = 0
        End Try

        Return RV
    End Function
#End Region

#Region "lgk_UpdateConfigStyles"
    ''' <summary>
    ''' Updates a ConfigStyles object.
    ''' </summary>
    ''' <returns>The result is returned as a Boolean value indicating true for success and false for error.</returns>
    '''<param name="IDConfigStyles">As an Integer type.</param>
    '''<param name="ConfigID">As an Integer type.</param>
    '''<param name="Title">As a String type.</param>
    '''<param name="Name">As a String type.</param>
    '''<param name="Description">As a String type.</param>
    '''<param name="Release">As an Integer type.</param>
    Public Function UpdateConfigStyles(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Boolean
        Dim success As Boolean = True
        Try

            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_UpdateConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.Parameters.Add(prmIDConfigStyles)

            Dim prmConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            prmConfigID.Value = ConfigID
            SqlM.Parameters.Add(prmConfigID)

            ' Strings longer than the Size given here are trimmed before sending. A Nothing value
            ' leaves the parameter unset rather than NULL.
            Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            prmTitle.Value = Title
            SqlM.Parameters.Add(prmTitle)

            Dim prmName As New SqlParameter("@Name", SqlDbType.NVarChar, 100)
            prmName.Value = Name
            SqlM.Parameters.Add(prmName)

            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
            prmDescription.Value = Description
            SqlM.Parameters.Add(prmDescription)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            SqlM.Parameters.Add(prmRelease)

            Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is stamped with the local clock of the calling machine on every update.
            prmLastUpdated.Value = Now
            SqlM.Parameters.Add(prmLastUpdated)

            SqlC.Open()
            ' The affected-row count is ignored, so an ID with no matching row still returns True.
            ExecuteNonQueryAndClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            success = False
        End Try

        Return success
    End Function
#End Region

#Region "lgk_FlipConfigStylesRelease"
    ''' <summary>
    ''' Flips the Release of a ConfigStyles object.
    ''' </summary>
    ''' <remarks>The result is returned as an Integer type value containing the new Release value, or 0 if an error occurred.</remarks>
    ''' <returns>The result is returned as an Integer type.</returns>
    ''' <param name="IDConfigStyles">As an Integer type.</param>
    Public Function FlipConfigStylesRelease(ByVal IDConfigStyles As Integer) As Integer

        Dim RV As Integer

        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_FlipConfigStylesRelease", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.Parameters.Add(prmIDConfigStyles)

            ' This is output-only. The procedure sets it to the Release value after flipping.
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Direction = ParameterDirection.Output
            SqlM.Parameters.Add(prmRelease)

            SqlC.Open()
            ExecuteNonQueryAndClose(SqlM)

            ' 0 is returned both on error and when the procedure reports a Release of 0, so the
            ' return value alone cannot tell the two apart.
            RV = CInt(prmRelease.Value)

        Catch Ex As Exception

            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' An error returns 0, the same as a Release value of 0.
            RV = 0
        End Try

        Return RV
    End Function
#End Region

#Region "lgk_CopyConfigStyles"
    ''' <summary>
    ''' Duplicates a ConfigStyles object. Returns the new ID of the new ConfigStyles object.
    ''' </summary>
    ''' <remarks>The result is returned as an Integer type value containing the new IDConfigStyles.</remarks>
    ''' <returns>Returns the new ConfigStyles ID created by the copy.</returns>
    ''' <param name="IDConfigStyles">As an Integer type.</param>
    Public Function CopyConfigStyles(ByVal IDConfigStyles As Integer) As Integer

        Dim RV As Integer

        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_CopyConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.Parameters.Add(prmIDConfigStyles)

            Dim prmNew_IDConfigStyles As New SqlParameter("@New_IDConfigStyles", SqlDbType.Int, 4)
            prmNew_IDConfigStyles.Direction = ParameterDirection.Output
            SqlM.Parameters.Add(prmNew_IDConfigStyles)

            SqlC.Open()
            ExecuteNonQueryAndClose(SqlM)

            ' A NULL output makes CInt throw, and the method then returns 0. The new ID is
            ' readable only after ExecuteNonQuery has finished.
            RV = CInt(prmNew_IDConfigStyles.Value)

        Catch Ex As Exception

            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' 0 from a failed copy reads the same as a copy whose output was 0.
            RV = 0
        End Try

        Return RV
    End Function
#End Region

#Region "lgk_GetConfigStyles"
    ''' <summary>
    ''' Retrieves the ConfigStyles objects for a specific Config object.
    ''' </summary>
    ''' <returns>The result is returned as a SqlDataReader object that contains records from the domain's Config table.</returns>
    ''' <param name="ConfigID">As an Integer type.</param>
    Public Function GetConfigStylesSR(ByVal ConfigID As Integer) As SqlDataReader
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_GetConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            prmConfigID.Value = ConfigID
            SqlM.Parameters.Add(prmConfigID)

            SqlC.Open()
            ' The caller owns the returned reader, and closing it is the only thing that closes
            ' this connection.
            Return ExecuteReaderOrClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            ' Callers get Nothing here when the error was published rather than raised.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the ConfigStyles objects for a specific Config object.
    ''' </summary>
    ''' <returns>The result is returned as an array of ConfigStyles objects.</returns>
    ''' <param name="ConfigID">As an Integer type.</param>
    Public Function GetConfigStylesOBJ(ByVal ConfigID As Integer) As ConfigStyles()
        Try
            ' GetConfigStylesDS always returns at least one table, even on error, so Tables(0)
            ' exists here.
            Dim DS As DataSet = GetConfigStylesDS(ConfigID)
            Dim DV As DataView = New DataView(DS.Tables(0))
            ' An empty result returns Nothing rather than an empty array.
            If DV.Count > 0 Then
                Dim objConfigStyles(0 To DV.Count - 1) As ConfigStyles
                Dim i As Integer = 0
                Dim drw As DataRowView
                For Each drw In DV
                    ' A NULL in any of these columns makes CType throw, so the whole array is
                    ' dropped and Nothing is returned. The column names must match the result set
                    ' of lgk_GetConfigStyles.
                    objConfigStyles(i) = New ConfigStyles(CType(drw("IDConfigStyles"), Integer), CType(drw("ConfigID"), Integer), CType(drw("Title"), String), CType(drw("Name"), String), CType(drw("Description"), String), CType(drw("Release"), Integer), CType(drw("LastUpdated"), DateTime))
                    i = i + 1
                Next
                Return objConfigStyles
            Else
                Return Nothing
            End If

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the ConfigStyles objects for a specific Config object.
    ''' </summary>
    ''' <returns>The result is returned as a DataSet containing the records from the domain's Config table.</returns>
    ''' <param name="ConfigID">As an Integer type.</param>
    Public Function GetConfigStylesDS(ByVal ConfigID As Integer) As DataSet
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlDataAdapter("lgk_GetConfigStyles", SqlC)
            SqlM.SelectCommand.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            prmConfigID.Value = ConfigID
            SqlM.SelectCommand.Parameters.Add(prmConfigID)


            'Process and return Query
            Dim DS As New DataSet
            ' Fill manages the connection itself, opening and closing it around the query.
            SqlM.Fill(DS)
            SqlC.Close()
            Return DS

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If

            ' The empty "blank" table keeps Tables(0) valid for GetConfigStylesOBJ after an error.
            Dim DS As New DataSet
            DS.Tables.Add(New DataTable("blank"))
            Return DS
        End Try
    End Function
#End Region

#Region "lgk_GetSingleConfigStyles"
    ''' <summary>
    ''' Retrieves a single ConfigStyles object.
    ''' </summary>
    ''' <returns>The result is returned as a SqlDataReader object that contains record from the domain's Config table.</returns>
    ''' <param name="IDConfigStyles">As an Integer type.</param>
    Public Function GetSingleConfigStyles(ByVal IDConfigStyles As Integer) As SqlDataReader
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_GetSingleConfigStyles", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyles As New SqlParameter("@IDConfigStyles", SqlDbType.Int, 4)
            prmIDConfigStyles.Value = IDConfigStyles
            SqlM.Parameters.Add(prmIDConfigStyles)

            SqlC.Open()
            ' The connection stays open until the caller closes this reader, because of
            ' CloseConnection.
            Return ExecuteReaderOrClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            Return Nothing
        End Try
    End Function
#End Region

#Region "lgk_DeleteConfigStyleLink"
    ''' <summary>
    ''' Deletes the ConfigStyleLink object.
    ''' </summary>
    ''' <returns>The result is returned as a Boolean value indicating true for success and false for error.</returns>
    ''' <param name="IDConfigStyleLink">As an Integer type.</param>
    Public Function DeleteConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Boolean
        Dim success As Boolean = True
        Try

            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_DeleteConfigStyleLink", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyleLink As New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            prmIDConfigStyleLink.Value = IDConfigStyleLink
            SqlM.Parameters.Add(prmIDConfigStyleLink)

            SqlC.Open()
            ' An ID with no matching row still reports success, because the affected-row count is
            ' not checked.
            ExecuteNonQueryAndClose(SqlM)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            success = False
        End Try

        Return success
    End Function
#End Region

#Region "lgk_SaveAllConfigStyleLink"
    ''' <summary>
    ''' Saves the array of ConfigStyleLink and repopulates the array with the IDConfigStyleLink values.
    ''' </summary>
    ''' <returns>The result is returned as an Integer type value indicating the total number objects affected.</returns>
    ''' <param name="objConfigStyleLink">As an array of ConfigStyleLink objects.</param>
    Public Function SaveAllConfigStyleLink(ByRef objConfigStyleLink() As Transport.ConfigStyleLink) As Integer
        ' -1 is returned only for a missing array, while 0 means no element saved successfully.
        If objConfigStyleLink Is Nothing Then Return -1
        Dim objConfigStyleLinks As Transport.ConfigStyleLink
        Dim returnValue As Integer = 0
        Try
            For Each objConfigStyleLinks In objConfigStyleLink
                ' This counts elements whose SaveConfigStyleLink result is positive. If the
                ' handler is reached, the remaining elements are skipped and the partial count is
                ' returned.
                If SaveConfigStyleLink(objConfigStyleLinks) > 0 Then returnValue += 1
            Next

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
        End Try
        Return returnValue
    End Function
#End Region

#Region "lgk_GetSingleConfigStyleLink"
    ''' <summary>
    ''' Retrieves a single ConfigStyleLink object.
    ''' </summary>
    ''' <returns>The result is returned as a ConfigStyleLink object.</returns>
    ''' <param name="IDConfigStyleLink">As an Integer type.</param>
    Public Function GetSingleConfigStyleLinkOBJ(ByVal IDConfigStyleLink As Integer) As Transport.ConfigStyleLink
        Try
            Dim SqlC As New SqlConnection(ConnectionString)
            Dim SqlM As New SqlCommand("lgk_GetSingleConfigStyleLink", SqlC)
            SqlM.CommandType = CommandType.StoredProcedure

            'Populate Parameters
            Dim prmIDConfigStyleLink As New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            prmIDConfigStyleLink.Value = IDConfigStyleLink
            SqlM.Parameters.Add(prmIDConfigStyleLink)

            SqlC.Open()
            Dim dr As SqlDataReader = SqlM.ExecuteReader(CommandBehavior.CloseConnection)
            Dim objConfigStyleLink As Transport.ConfigStyleLink
            Try
                If dr IsNot Nothing Then
                    ' No matching row leaves objConfigStyleLink as Nothing, and that is what the
                    ' caller receives.
                    If dr.Read Then
                        objConfigStyleLink = New Transport.ConfigStyleLink()
                        objConfigStyleLink.IDConfigStyleLink = CType(dr("IDConfigStyleLink"), Integer)
                        objConfigStyleLink.ConfigStylesID = CType(dr("ConfigStylesID"), Integer)
                        objConfigStyleLink.ModuleDefID = CType(dr("ModuleDefID"), Integer)
                        objConfigStyleLink.Release = CType(dr("Release"), Integer)
                        objConfigStyleLink.LastUpdated = CType(dr("LastUpdated"), DateTime)
                    End If
                End If
            Finally
                ' Closing the reader here also releases the connection, through CloseConnection.
                If dr IsNot Nothing Then dr.Close()
            End Try
            Return objConfigStyleLink

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
        End Try
    End Function
#End Region

End Class
End Namespace
