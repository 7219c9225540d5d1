' Wraps SQL Server stored procedures for portals and languages as methods of the PortalDB data
' class, using the ConnectionString inherited from Base. Each method opens a new SqlConnection and
' builds a command or data adapter for one procedure. It maps its arguments to typed parameters by
' name, runs the procedure, and returns an output parameter, a reader, a DataSet or a Language
' object. Writes and reader-based reads open the connection themselves and pass the command to
' ExecuteNonQueryAndClose or ExecuteReaderOrClose. DataSet reads leave opening the connection to
' SqlDataAdapter.Fill. Each catch block sends the exception to RaiseError when ThrowErrors is set,
' or to ExceptionManager.Publish otherwise, and most then return a failure value: False, 0,
' Nothing, or a DataSet holding one empty table named "blank".
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Imports System.Web


Namespace Data
Partial Public Class PortalDB
    Inherits Base

    ''' <summary>
    ''' Full update overload that sends 23 values to lgk_UpdatePortal, including pMajor, pMinor,
    ''' pRev and iconPortal. Visual Basic picks between this overload and the 19-argument one by
    ''' argument count, so callers that pass version parts and an icon land here. True means only
    ''' that no exception occurred; the method does not check whether any row matched IDPortal.
    ''' </summary>
    Public Function UpdatePortal(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String) As Boolean
        ' Starts as True, and only the catch block sets it to False.
        Dim success As Boolean = True

        Try
            ' A new connection is used for each call. It is opened only after every parameter has
            ' been added, so an error while building parameters never opens it.
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdatePortal", myConnection)
            ' With CommandType.StoredProcedure the command text is the procedure name, and
            ' SqlClient matches parameters to the procedure by their names.
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            parameterIDPortal.Value = IDPortal
            myCommand.Parameters.Add(parameterIDPortal)

            Dim parameterPortalAlias As New SqlParameter("@PortalAlias", SqlDbType.NVarChar, 50)
            parameterPortalAlias.Value = PortalAlias
            myCommand.Parameters.Add(parameterPortalAlias)

            Dim parameterPortalName As New SqlParameter("@PortalName", SqlDbType.NVarChar, 128)
            parameterPortalName.Value = PortalName
            myCommand.Parameters.Add(parameterPortalName)

            Dim parameterAlwaysShowEditButton As New SqlParameter("@AlwaysShowEditButton", SqlDbType.Bit, 1)
            ' Booleans become bit values through CInt and Math.Abs. CInt(True) is -1 in Visual
            ' Basic and Math.Abs turns it into 1, while False gives 0.
            parameterAlwaysShowEditButton.Value = Math.Abs(CInt(AlwaysShowEditButton))
            myCommand.Parameters.Add(parameterAlwaysShowEditButton)

            Dim parameterMainURL As New SqlParameter("@MainURL", SqlDbType.NVarChar, 400)
            parameterMainURL.Value = MainURL
            myCommand.Parameters.Add(parameterMainURL)

            Dim parameterPortalShort As New SqlParameter("@PortalShort", SqlDbType.NVarChar, 50)
            parameterPortalShort.Value = PortalShort
            myCommand.Parameters.Add(parameterPortalShort)

            Dim parameterDefaultPortal As New SqlParameter("@DefaultPortal", SqlDbType.Bit, 1)
            parameterDefaultPortal.Value = Math.Abs(CInt(DefaultPortal))
            myCommand.Parameters.Add(parameterDefaultPortal)

            Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 500)
            parameterDescription.Value = Description
            myCommand.Parameters.Add(parameterDescription)

            ' Terms is declared with a far larger size than any other text parameter here, because
            ' it carries long free text. Description, for comparison, is declared at 500.
            Dim parameterTerms As New SqlParameter("@Terms", SqlDbType.NVarChar, 1073741823)
            parameterTerms.Value = Terms
            myCommand.Parameters.Add(parameterTerms)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            ' IsProtect, and later IsSkinable and IsFacable, are sent as Int rather than Bit, so
            ' callers pass integers, not Booleans, for these flags.
            Dim parameterIsProtect As New SqlParameter("@IsProtect", SqlDbType.Int, 4)
            parameterIsProtect.Value = IsProtect
            myCommand.Parameters.Add(parameterIsProtect)


            Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
            parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
            myCommand.Parameters.Add(parameterAuthorizedViewRoles)

            Dim parameterSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
            parameterSkinsID.Value = SkinsID
            myCommand.Parameters.Add(parameterSkinsID)

            Dim parameterFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            parameterFacesID.Value = FacesID
            myCommand.Parameters.Add(parameterFacesID)

            Dim parameterIsSkinable As New SqlParameter("@IsSkinable", SqlDbType.Int, 4)
            parameterIsSkinable.Value = IsSkinable
            myCommand.Parameters.Add(parameterIsSkinable)

            Dim parameterIsFacable As New SqlParameter("@IsFacable", SqlDbType.Int, 4)
            parameterIsFacable.Value = IsFacable
            myCommand.Parameters.Add(parameterIsFacable)

            Dim parameterLanguageID As New SqlParameter("@LanguageID", SqlDbType.Int, 4)
            parameterLanguageID.Value = LanguageID
            myCommand.Parameters.Add(parameterLanguageID)

            Dim parameterFaceGroupsID As New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
            parameterFaceGroupsID.Value = FaceGroupsID
            myCommand.Parameters.Add(parameterFaceGroupsID)

            ' ptGUID travels as NVarChar(40) text rather than a uniqueidentifier, so the caller
            ' supplies it already formatted as a string.
            Dim parameterptGUID As New SqlParameter("@ptGUID", SqlDbType.NVarChar, 40)
            parameterptGUID.Value = ptGUID
            myCommand.Parameters.Add(parameterptGUID)

            ' pMajor, pMinor and pRev are sent only by this overload; AddPortal and the
            ' 19-argument UpdatePortal have no version parameters.
            Dim parameterpMajor As New SqlParameter("@pMajor", SqlDbType.Int, 4)
            parameterpMajor.Value = pMajor
            myCommand.Parameters.Add(parameterpMajor)

            Dim parameterpMinor As New SqlParameter("@pMinor", SqlDbType.Int, 4)
            parameterpMinor.Value = pMinor
            myCommand.Parameters.Add(parameterpMinor)

            Dim parameterpRev As New SqlParameter("@pRev", SqlDbType.Int, 4)
            parameterpRev.Value = pRev
            myCommand.Parameters.Add(parameterpRev)

            Dim parametericonPortal As New SqlParameter("@iconPortal", SqlDbType.NVarChar, 400)
            parametericonPortal.Value = iconPortal
            myCommand.Parameters.Add(parametericonPortal)
            ' The connection has to be open before the helper runs the command. This method does
            ' not close myConnection itself; that is left to ExecuteNonQueryAndClose.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            ' The shared error policy. The exception goes to RaiseError when ThrowErrors is set,
            ' otherwise it is published and swallowed. Whether control comes back to the next line
            ' depends on RaiseError.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Set only after the error has been reported, so a caller that gets control back sees
            ' False.
            success = False
        End Try

        Return success
    End Function


#Region "NoMobileProperty"

    'this creates a new portal
    Public Function AddPortal(ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String) As Integer
        ' AddPortal creates a portal through lgk_AddPortalShort. It sends no version or icon
        ' values, and it returns the new IDPortal that the procedure writes to its output
        ' parameter.
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddPortalShort", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            ' @IDPortal gets no input value. It is marked Output so that the procedure's value can
            ' be read from parameterIDPortal once the command has run.
            parameterIDPortal.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterIDPortal)

            Dim parameterPortalAlias As New SqlParameter("@PortalAlias", SqlDbType.NVarChar, 50)
            parameterPortalAlias.Value = PortalAlias
            myCommand.Parameters.Add(parameterPortalAlias)

            Dim parameterPortalName As New SqlParameter("@PortalName", SqlDbType.NVarChar, 128)
            parameterPortalName.Value = PortalName
            myCommand.Parameters.Add(parameterPortalName)

            Dim parameterAlwaysShowEditButton As New SqlParameter("@AlwaysShowEditButton", SqlDbType.Bit, 1)
            ' Same Boolean-to-bit mapping as in UpdatePortal: True gives 1 and False gives 0.
            parameterAlwaysShowEditButton.Value = Math.Abs(CInt(AlwaysShowEditButton))
            myCommand.Parameters.Add(parameterAlwaysShowEditButton)

            Dim parameterMainURL As New SqlParameter("@MainURL", SqlDbType.NVarChar, 400)
            parameterMainURL.Value = MainURL
            myCommand.Parameters.Add(parameterMainURL)

            Dim parameterPortalShort As New SqlParameter("@PortalShort", SqlDbType.NVarChar, 50)
            parameterPortalShort.Value = PortalShort
            myCommand.Parameters.Add(parameterPortalShort)

            Dim parameterDefaultPortal As New SqlParameter("@DefaultPortal", SqlDbType.Bit, 1)
            parameterDefaultPortal.Value = Math.Abs(CInt(DefaultPortal))
            myCommand.Parameters.Add(parameterDefaultPortal)

            Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 500)
            parameterDescription.Value = Description
            myCommand.Parameters.Add(parameterDescription)

            Dim parameterTerms As New SqlParameter("@Terms", SqlDbType.NVarChar, 1073741823)
            parameterTerms.Value = Terms
            myCommand.Parameters.Add(parameterTerms)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            Dim parameterIsProtect As New SqlParameter("@IsProtect", SqlDbType.Int, 4)
            parameterIsProtect.Value = IsProtect
            myCommand.Parameters.Add(parameterIsProtect)

            Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
            parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
            myCommand.Parameters.Add(parameterAuthorizedViewRoles)

            Dim parameterSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
            parameterSkinsID.Value = SkinsID
            myCommand.Parameters.Add(parameterSkinsID)

            Dim parameterFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            parameterFacesID.Value = FacesID
            myCommand.Parameters.Add(parameterFacesID)

            Dim parameterIsSkinable As New SqlParameter("@IsSkinable", SqlDbType.Int, 4)
            parameterIsSkinable.Value = IsSkinable
            myCommand.Parameters.Add(parameterIsSkinable)

            Dim parameterIsFacable As New SqlParameter("@IsFacable", SqlDbType.Int, 4)
            parameterIsFacable.Value = IsFacable
            myCommand.Parameters.Add(parameterIsFacable)

            Dim parameterLanguageID As New SqlParameter("@LanguageID", SqlDbType.Int, 4)
            parameterLanguageID.Value = LanguageID
            myCommand.Parameters.Add(parameterLanguageID)

            Dim parameterFaceGroupsID As New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
            parameterFaceGroupsID.Value = FaceGroupsID
            myCommand.Parameters.Add(parameterFaceGroupsID)

            Dim parameterptGUID As New SqlParameter("@ptGUID", SqlDbType.NVarChar, 40)
            parameterptGUID.Value = ptGUID
            myCommand.Parameters.Add(parameterptGUID)

            ' Opened only after all 18 input parameters and the output parameter are in place.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' The output value can be read only after execution. If the procedure leaves it NULL,
            ' the value is DBNull, CType throws, and the catch block returns 0.
            Return CType(parameterIDPortal.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Nothing in a function returning Integer yields 0, so a failed add returns 0 instead
            ' of an ID.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Short update overload with 19 arguments that calls lgk_UpdatePortalShort. It sends the same
    ''' fields as AddPortal plus IDPortal, but no version parts or icon. Like the full overload, it
    ''' returns True whenever no exception occurred.
    ''' </summary>
    Public Function UpdatePortal(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String) As Boolean
        Dim success As Boolean = True

        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            ' The procedure name differs from the full overload, which calls lgk_UpdatePortal; the
            ' parameter definitions up to @ptGUID are the same in both.
            Dim myCommand As New SqlCommand("lgk_UpdatePortalShort", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            parameterIDPortal.Value = IDPortal
            myCommand.Parameters.Add(parameterIDPortal)

            Dim parameterPortalAlias As New SqlParameter("@PortalAlias", SqlDbType.NVarChar, 50)
            parameterPortalAlias.Value = PortalAlias
            myCommand.Parameters.Add(parameterPortalAlias)

            Dim parameterPortalName As New SqlParameter("@PortalName", SqlDbType.NVarChar, 128)
            parameterPortalName.Value = PortalName
            myCommand.Parameters.Add(parameterPortalName)

            Dim parameterAlwaysShowEditButton As New SqlParameter("@AlwaysShowEditButton", SqlDbType.Bit, 1)
            parameterAlwaysShowEditButton.Value = Math.Abs(CInt(AlwaysShowEditButton))
            myCommand.Parameters.Add(parameterAlwaysShowEditButton)

            Dim parameterMainURL As New SqlParameter("@MainURL", SqlDbType.NVarChar, 400)
            parameterMainURL.Value = MainURL
            myCommand.Parameters.Add(parameterMainURL)

            Dim parameterPortalShort As New SqlParameter("@PortalShort", SqlDbType.NVarChar, 50)
            parameterPortalShort.Value = PortalShort
            myCommand.Parameters.Add(parameterPortalShort)

            Dim parameterDefaultPortal As New SqlParameter("@DefaultPortal", SqlDbType.Bit, 1)
            parameterDefaultPortal.Value = Math.Abs(CInt(DefaultPortal))
            myCommand.Parameters.Add(parameterDefaultPortal)

            Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 500)
            parameterDescription.Value = Description
            myCommand.Parameters.Add(parameterDescription)

            Dim parameterTerms As New SqlParameter("@Terms", SqlDbType.NVarChar, 1073741823)
            parameterTerms.Value = Terms
            myCommand.Parameters.Add(parameterTerms)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            Dim parameterIsProtect As New SqlParameter("@IsProtect", SqlDbType.Int, 4)
            parameterIsProtect.Value = IsProtect
            myCommand.Parameters.Add(parameterIsProtect)

            Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
            parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
            myCommand.Parameters.Add(parameterAuthorizedViewRoles)

            Dim parameterSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
            parameterSkinsID.Value = SkinsID
            myCommand.Parameters.Add(parameterSkinsID)

            Dim parameterFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            parameterFacesID.Value = FacesID
            myCommand.Parameters.Add(parameterFacesID)

            Dim parameterIsSkinable As New SqlParameter("@IsSkinable", SqlDbType.Int, 4)
            parameterIsSkinable.Value = IsSkinable
            myCommand.Parameters.Add(parameterIsSkinable)

            Dim parameterIsFacable As New SqlParameter("@IsFacable", SqlDbType.Int, 4)
            parameterIsFacable.Value = IsFacable
            myCommand.Parameters.Add(parameterIsFacable)

            Dim parameterLanguageID As New SqlParameter("@LanguageID", SqlDbType.Int, 4)
            parameterLanguageID.Value = LanguageID
            myCommand.Parameters.Add(parameterLanguageID)

            Dim parameterFaceGroupsID As New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
            parameterFaceGroupsID.Value = FaceGroupsID
            myCommand.Parameters.Add(parameterFaceGroupsID)

            Dim parameterptGUID As New SqlParameter("@ptGUID", SqlDbType.NVarChar, 40)
            parameterptGUID.Value = ptGUID
            myCommand.Parameters.Add(parameterptGUID)

            ' Same open-then-execute order as the other write methods.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Reached only after the error has been reported.
            success = False
        End Try

        Return success
    End Function
#End Region

    Public Function FlipPortalRelease(ByVal IDPortal As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipPortalRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            parameterIDPortal.Value = IDPortal
            myCommand.Parameters.Add(parameterIDPortal)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' Output only: the method sets no input value, and the result is read after execution.
            parameterRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterRelease)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' A NULL output comes back as DBNull, which makes CType throw, so the caller receives
            ' 0 from the catch block.
            Return CType(parameterRelease.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

    Public Function CopyPortal(ByVal IDPortal As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyPortal", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            parameterIDPortal.Value = IDPortal
            myCommand.Parameters.Add(parameterIDPortal)

            ' A separate output parameter, so the source ID in @IDPortal stays an input-only
            ' value.
            Dim parameterNewIDPortal As New SqlParameter("@New_IDPortal", SqlDbType.Int, 4)
            parameterNewIDPortal.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterNewIDPortal)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' Read only after execution. A NULL output throws here and ends up as 0.
            Return CType(parameterNewIDPortal.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function
    ''this will return the rows of the Portals table
    Public Function GetPortalSR(Optional ByVal IncludeDefault As Boolean = True) As SqlDataReader
        ' Returns a live SqlDataReader over the rows from lgk_GetPortal, or Nothing after an
        ' error. The caller must check for Nothing and must close the reader it receives.
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetPortal", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIncludeDefault As New SqlParameter("@IncludeDefault", SqlDbType.Bit, 1)
            ' IncludeDefault defaults to True, which is sent as bit 1; passing False sends 0.
            parameterIncludeDefault.Value = Math.Abs(CInt(IncludeDefault))
            myCommand.Parameters.Add(parameterIncludeDefault)

            ' The reader needs an open connection. This method does not close it, so the
            ' connection stays with the reader that is returned.
            myConnection.Open()

            ' Hands the command to ExecuteReaderOrClose and returns whatever reader that helper
            ' yields.
            Return ExecuteReaderOrClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Runs the same lgk_GetPortal query as GetPortalSR, but fills a disconnected DataSet, so the
    ''' caller has nothing to close.
    ''' </summary>
    Public Function GetPortalDS(Optional ByVal IncludeDefault As Boolean = True) As DataSet
        Dim result As DataSet = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            ' The adapter builds its SelectCommand from the procedure name and the connection. No
            ' Open call is needed because Fill opens a closed connection and closes it again.
            Dim da As New SqlDataAdapter("lgk_GetPortal", myConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIncludeDefault As New SqlParameter("@IncludeDefault", SqlDbType.Bit, 1)
            parameterIncludeDefault.Value = Math.Abs(CInt(IncludeDefault))
            da.SelectCommand.Parameters.Add(parameterIncludeDefault)

            result = New DataSet
            ' Fill adds one table for each result set the procedure returns, named Table, Table1
            ' and so on.
            da.Fill(result)
            myConnection.Close()

            Return result
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' On failure the method still returns a DataSet. Its single table is named "blank" and
            ' has no columns and no rows, so code that reads Tables(0).Rows finds zero rows
            ' instead of failing on a missing table.
            result = New DataSet
            result.Tables.Add(New DataTable("blank"))
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Reader counterpart of GetSinglePortalDS: it returns an open reader over the
    ''' lgk_GetSinglePortal result for one IDPortal, or Nothing after an error. The caller must
    ''' close the reader.
    ''' </summary>
    Public Function GetSinglePortal(ByVal IDPortal As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSinglePortal", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            parameterIDPortal.Value = IDPortal
            myCommand.Parameters.Add(parameterIDPortal)

            ' Opened here and not closed here, because the returned reader still needs the
            ' connection.
            myConnection.Open()

            Return ExecuteReaderOrClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet counterpart of GetSinglePortal. Fill manages the connection, and after an error the
    ''' method returns the same one-table "blank" DataSet as GetPortalDS.
    ''' </summary>
    Public Function GetSinglePortalDS(ByVal IDPortal As Integer) As DataSet
        Dim result As DataSet = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSinglePortal", myConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
            parameterIDPortal.Value = IDPortal
            da.SelectCommand.Parameters.Add(parameterIDPortal)

            result = New DataSet
            da.Fill(result)
            myConnection.Close()

            Return result
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' The failure shape matches GetPortalDS, so callers of both methods can handle errors
            ' in the same way.
            result = New DataSet
            result.Tables.Add(New DataTable("blank"))
            Return result
        End Try
    End Function

    'this will delete the Language with the corresponding IDLanguage
    Public Function DeleteLanguage(ByVal IDLanguage As Integer) As Boolean
        ' Starts as True and becomes False only in the catch block. A delete that matches no row
        ' still returns True.
        Dim success As Boolean = True

        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteLanguage", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDLanguage As New SqlParameter("@IDLanguage", SqlDbType.Int, 4)
            parameterIDLanguage.Value = IDLanguage
            myCommand.Parameters.Add(parameterIDLanguage)

            myConnection.Open()
            ' Executed through the same helper as the other write methods, after the connection
            ' has been opened.
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            success = False
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Saves each Language in the array through SaveLanguage and counts those for which it returned
    ''' a value greater than 0. For example, returns of 5, 0 and 7 give 2. A Nothing array gives -1
    ''' and an empty array gives 0.
    ''' </summary>
    Public Function SaveAllLanguage(ByRef objLanguage() As Language) As Integer
        ' The -1 lets callers tell a missing array apart from an array in which nothing was saved,
        ' which gives 0.
        If objLanguage Is Nothing Then Return -1
        Dim obj As Language
        Dim Result As Integer

        Result = 0
        ' The Try wraps the whole loop, so an exception stops all later saves. The count of
        ' elements already saved is still returned.
        Try
            For Each obj In objLanguage
                ' Elements are passed to SaveLanguage in array order, exactly as they are,
                ' including any element that is Nothing.
                If SaveLanguage(obj) > 0 Then Result += 1
            Next obj
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Reads the first row of lgk_GetSingleLanguage into a new Language object. It returns Nothing
    ''' when there is no row, when no reader comes back, or when an error occurs.
    ''' </summary>
    Public Function GetSingleLanguageOBJ(ByVal IDLanguage As Integer) As beldaVan.Transport.Language
        ' Not initialized. As a reference type it starts as Nothing, and that is what is returned
        ' when no row is read.
        Dim result As beldaVan.Transport.Language
        Dim reader As SqlDataReader = Nothing

        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleLanguage", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            'Add the parameter for IDLanguage to the SqlCommand object
            Dim parameterIDLanguage As New SqlParameter("@IDLanguage", SqlDbType.Int, 4)
            parameterIDLanguage.Value = IDLanguage
            myCommand.Parameters.Add(parameterIDLanguage)

            'Execute the command
            myConnection.Open()
            ' Unlike GetSinglePortal, this method keeps the reader and closes it itself before
            ' returning.
            reader = ExecuteReaderOrClose(myCommand)

            ' Only the first row is read; any further rows are ignored. The Nothing check covers a
            ' helper that returns no reader.
            If Not reader Is Nothing AndAlso reader.Read Then
                result = New beldaVan.Transport.Language
                ' Columns are read by name and converted implicitly into the property types. A
                ' DBNull value or a type mismatch throws, and the catch block then returns
                ' Nothing.
                result.IDLanguage = reader("IDLanguage")
                result.PortalID = reader("PortalID")
                result.Title = reader("Title")
                result.CharSet = reader("CharSet")
                result.ContentType = reader("ContentType")
                result.ContentCode = reader("ContentCode")
                result.fontDefault = reader("fontDefault")
                result.fontAdd = reader("fontAdd")
                result.Release = reader("Release")
                result.LastUpdated = reader("LastUpdated")
            End If
            ' Closed on the success path as well, so no reader is left open whether or not a row
            ' was found.
            If Not reader Is Nothing Then reader.Close()
        Catch ex As Exception
            ' The reader is closed before the error is reported, so it is released even when
            ' RaiseError does not return.
            If Not reader Is Nothing Then reader.Close()
            ' Clears any partly filled Language, so a caller never receives an object with only
            ' some fields set.
            result = Nothing
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try

        Return result
    End Function
    ''' <summary>
    ''' DataSet form of GetSingleLanguageOBJ. It returns the raw lgk_GetSingleLanguage rows, and
    ''' after an error it returns the one-table "blank" DataSet.
    ''' </summary>
    Public Function GetSingleLanguageDS(ByVal IDLanguage As Integer) As DataSet
        Dim result As DataSet = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSingleLanguage", myConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDLanguage As New SqlParameter("@IDLanguage", SqlDbType.Int, 4)
            parameterIDLanguage.Value = IDLanguage
            da.SelectCommand.Parameters.Add(parameterIDLanguage)

            result = New DataSet
            ' Fill opens and closes the connection itself, because myConnection was never opened
            ' in this method.
            da.Fill(result)
            myConnection.Close()

            Return result
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Same failure shape as the other DataSet methods: one empty table named "blank".
            result = New DataSet
            result.Tables.Add(New DataTable("blank"))
            Return result
        End Try
    End Function

End Class
End Namespace
