' Reads and writes portal records in SQL Server by calling named stored procedures through
' ADO.NET, and refuses construction unless a component license validates. Each data method opens
' its own SqlConnection from the inherited ConnectionString, adds typed parameters, runs the
' procedure and maps the result to a reader, a DataSet, a scalar or Portal objects. Each method in
' the Stored Procedures region catches any exception in the same way: it goes to the inherited
' RaiseError when ThrowErrors is set, or is published through the Exception Management block
' otherwise. The method then returns a fallback value. SaveAllPortal loops over SavePortal, which
' picks AddPortal or UpdatePortal from the object's IDPortal, so all writes pass through that one
' decision.
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support.DBConvertNulls

Namespace Data
    <System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
    Partial Public Class PortalDB
        Inherits Base

#Region "Class Support Prodcedures"

        ''' <summary>
        ''' License granted by LicenseManager in the constructor; it stays held for the object's
        ''' lifetime and is released only by Dispose.
        ''' </summary>
        Private _license As System.ComponentModel.License = Nothing

        ''' <summary>
        ''' Releases the held license when called with disposing True. A call with False leaves it
        ''' alone.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If (disposing) Then
                ' The check plus the reset to Nothing make a second call a no-op instead of
                ' disposing the same license twice.
                If Not _license Is Nothing Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub
#End Region

#Region "Constructors and Destructors"

        ' Default constructor
        Sub New(ByVal theConnection As String)
            ' The base constructor must run first so the connection string is in place before
            ' anything else happens.
            MyBase.new(theConnection)
            ' LicenseManager.Validate throws a LicenseException when the provider named on the
            ' class grants no valid license, so an unlicensed PortalDB is never constructed.
            _license = System.ComponentModel.LicenseManager.Validate(GetType(PortalDB), Me)
        End Sub

#End Region

#Region "Stored Procedures"

        ''' <summary>
        ''' Get the Configuration for the Portal
        ''' </summary>
        ''' <param name="ElementsID">Element within the module</param>
        ''' <param name="PortalID">Portal identifier</param>
        ''' <remarks>
        ''' Used By: Config.vb
        ''' </remarks>
        Public Function GetPortalConfigSR(ByVal ElementsID As Integer, ByVal PortalID As Integer, Optional ByVal TabID As Integer = -1) As SqlDataReader
            ' Returns an open reader, not a copy of the data. The connection stays open until the
            ' caller closes the reader.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetPortalConfig", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                myCommand.Parameters.Add(paramElementsID)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)
                ' TabID defaults to -1 when the caller omits it, and that value is sent to the
                ' procedure unchanged rather than being turned into a database null.
                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.Parameters.Add(paramTabID)
                myConnection.Open()
                ' CommandBehavior.CloseConnection ties the connection's life to the reader.
                ' Closing the reader also closes myConnection, which is never referenced again
                ' after this method returns.
                Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    ' RaiseError receives the error when ThrowErrors is on. If it returns rather
                    ' than throws, execution still falls through to the Nothing below.
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Callers of this method must test for Nothing before reading, since no reader
                ' exists on failure.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Get the Configuration for the Portal
        ''' </summary>
        ''' <param name="ElementsID">Element within the module</param>
        ''' <param name="PortalID">Portal identifier</param>
        ''' <remarks>
        ''' Used By: Config.vb
        ''' </remarks>
        Public Function GetPortalConfigDS(ByVal ElementsID As Integer, ByVal PortalID As Integer, Optional ByVal TabID As Integer = -1) As DataSet
            ' Same procedure and parameters as GetPortalConfigSR, but the rows are buffered into a
            ' DataSet so no connection remains open after return.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetPortalConfig", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                paramElementsID.Value = ElementsID
                myCommand.SelectCommand.Parameters.Add(paramElementsID)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.SelectCommand.Parameters.Add(paramPortalID)
                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.SelectCommand.Parameters.Add(paramTabID)
                Dim ds As New DataSet
                ' SqlDataAdapter.Fill opens a closed connection itself and closes it again when
                ' done, which is why myConnection.Open is never called here.
                myCommand.Fill(ds)
                ' By this point Fill has already returned the connection to the closed state, so
                ' this Close has nothing left to release.
                myConnection.Close()
                Return ds
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' On failure the caller still gets a DataSet with one empty table named "blank".
                ' Code that reads Tables(0) then sees zero rows instead of hitting a null
                ' reference or a missing-table error.
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Get the Complete Portal information
        ''' </summary>
        ''' <remarks>
        ''' Used By: Administration interface for Portal Definition
        ''' </remarks>
        Public Function GetCompletePortals() As DataSet
            ' Loads every row that lgk_GetCompletePortals returns, with no filter parameters. The
            ' adapter opens and closes the connection around Fill.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetCompletePortals", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim ds As New DataSet
                myCommand.Fill(ds)
                myConnection.Close()
                Return ds
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Same fallback as GetPortalConfigDS: one empty table named "blank", so Tables(0)
                ' is always present.
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Returns Title and URL of specified portal
        ''' </summary>
        ''' <returns>Boolean</returns>
        Public Function ReturnPortalInfo(ByVal PortalID As Integer, Optional ByRef Title As String = "", Optional ByRef URL As String = "") As Boolean
            ' Starts as True and becomes False only in the Catch. A call that runs without an
            ' exception reports success even when the portal does not exist.
            Dim bolReturn As Boolean = True
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_ReturnPortalInfo", myConnection)
                With myCommand
                    .CommandType = CommandType.StoredProcedure
                    .Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int))
                    .Parameters("@PortalID").Value = PortalID
                    ' Title and URL come back as output parameters with sizes 50 and 400. The
                    ' procedure returns no result set, so the values are read from the parameters
                    ' after execution.
                    .Parameters.Add(New SqlParameter("@Title", SqlDbType.NVarChar, 50)).Direction = ParameterDirection.Output
                    .Parameters.Add(New SqlParameter("@URL", SqlDbType.NVarChar, 400)).Direction = ParameterDirection.Output
                End With
                ' Execute the command
                myConnection.Open()
                ' The connection is opened explicitly just before this, because the inherited
                ' helper is handed a command whose connection must already be open.
                ExecuteNonQueryAndClose(myCommand)
                ' A title counts as present only when the parameter value is not Nothing and its
                ' CDBNull string form is not empty. Otherwise the fallback below is used.
                If Not myCommand.Parameters("@Title").Value Is Nothing AndAlso CDBNull(myCommand.Parameters("@Title").Value, DBDataTypes.DBString) <> "" Then
                    Title = CType(myCommand.Parameters("@Title").Value, String)
                Else
                    ' A missing or empty title becomes the literal "Unknown", so callers always
                    ' get some display text.
                    Title = "Unknown"
                End If
                ' The URL gets the same test as the title, but its fallback is an empty string
                ' rather than a placeholder.
                If Not myCommand.Parameters("@URL").Value Is Nothing AndAlso CDBNull(myCommand.Parameters("@URL").Value, DBDataTypes.DBString) <> "" Then
                    URL = CType(myCommand.Parameters("@URL").Value, String)
                Else
                    URL = ""
                End If
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' On an exception the ByRef Title and URL keep whatever values the caller passed
                ' in, because neither is assigned before the failure point.
                bolReturn = False
            End Try
            Return bolReturn
        End Function

        ''' <summary>
        ''' Get the terms and conditions for the specified portal
        ''' </summary>
        ''' <param name="PortalID">Identifer of the Portal to be checked</param>
        Public Function ReadTerms(ByVal PortalID As Integer) As String
            ' Returns the Terms column of the first row only. Any further rows are ignored.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_ReadTerms", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)
                myConnection.Open()
                ' The reader is opened with CloseConnection, so closing it in the Finally below
                ' also closes the connection.
                Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try
                    ' No row yields an empty string, the same value the error path returns.
                    ' Callers cannot tell a missing portal from a failure.
                    If dr.Read() Then
                        ' If Terms is DBNull this CType throws. The outer Catch then handles it
                        ' and the method returns an empty string.
                        Return CType(dr("Terms"), String)
                    Else
                        Return ""
                    End If
                Finally
                    ' Finally runs even after the Return statements above, so the reader and its
                    ' connection are closed on every path through the inner Try.
                    dr.Close()
                End Try
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Empty string is the failure value when ThrowErrors is off or RaiseError returns.
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Deletes the Portal
        ''' </summary>
        ''' <returns>Boolean</returns>
        ''' <remarks>
        ''' Used by: Administration to delete a Portal
        ''' </remarks>
        Public Function DeletePortal(ByVal IDPortal As Integer) As Boolean
            ' True unless an exception occurs. The number of rows deleted is not checked, so
            ' deleting an unknown IDPortal still reports True.
            Dim bolReturn As Boolean = True
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_DeletePortal", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
                paramIDPortal.Value = IDPortal
                myCommand.Parameters.Add(paramIDPortal)
                myConnection.Open()
                ' Only lgk_DeletePortal decides what else is removed along with the portal. This
                ' method passes nothing but the ID.
                ExecuteNonQueryAndClose(myCommand)
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' The only path that reports failure is an exception raised while building or
                ' running the command.
                bolReturn = False
            End Try
            Return bolReturn
        End Function

        ''' <summary>
        ''' Saves all the Portals in the object array
        ''' </summary>
        ''' <returns>Total Saved</returns>
        ''' <remarks>
        ''' Used by Administration
        ''' </remarks>
        Public Function SaveAllPortal(ByRef objPortal() As Portal) As Integer
            ' A Nothing array returns -1, which keeps it distinct from an array in which zero
            ' portals were saved.
            If objPortal Is Nothing Then Return -1
            Dim p As Portal
            Dim x As Integer = 0
            Try
                For Each p In objPortal

                    ' A portal counts as saved only when SavePortal returns a positive ID. Because
                    ' SavePortal catches its own errors when ThrowErrors is off, one failed portal
                    ' does not stop the loop. For three portals where the second fails, x ends at
                    ' 2.
                    If SavePortal(p) > 0 Then
                        x += 1
                    End If

                Next
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
            End Try
            ' The count covers only portals saved before any exception that reached this Catch.
            Return x
        End Function

        ''' <summary>
        ''' Get the Portal object for the specified PortalID
        ''' </summary>
        ''' <returns>Portal Object</returns>
        ''' <remarks>
        ''' Used By Administration
        ''' </remarks>
        Public Function GetSinglePortalOBJ(ByVal IDPortal As Integer) As Portal
            ' Left as Nothing unless a row is read, so a missing portal or a failure returns
            ' Nothing.
            Dim objReturn As Portal
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSinglePortal", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
                paramIDPortal.Value = IDPortal
                myCommand.Parameters.Add(paramIDPortal)
                myConnection.Open()
                Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try
                    ' The reader is checked for Nothing and then read only once. Only the first
                    ' row returned by lgk_GetSinglePortal becomes the Portal.
                    If Not dr Is Nothing Then
                        If dr.Read Then
                            objReturn = New Portal
                            ' DirectCast needs the column's runtime type to match exactly, so a
                            ' DBNull or a differently typed column throws here and the outer Catch
                            ' takes over.
                            objReturn.IDPortal = DirectCast(dr.Item("IDPortal"), Integer)
                            objReturn.PortalAlias = DirectCast(dr.Item("PortalAlias"), String)
                            objReturn.PortalName = DirectCast(dr.Item("PortalName"), String)
                            objReturn.AlwaysShowEditButton = DirectCast(dr.Item("AlwaysShowEditButton"), Boolean)
                            objReturn.MainURL = DirectCast(dr.Item("MainURL"), String)
                            ' PortalShort, ptGUID, pMajor, pMinor, pRev and iconPortal use CType,
                            ' which converts between compatible types. The other columns use
                            ' DirectCast and must already have the exact type.
                            objReturn.PortalShort = CType(dr.Item("PortalShort"), String)
                            objReturn.DefaultPortal = DirectCast(dr.Item("DefaultPortal"), Boolean)
                            objReturn.Description = DirectCast(dr.Item("Description"), String)
                            objReturn.Terms = DirectCast(dr.Item("Terms"), String)
                            objReturn.Release = DirectCast(dr.Item("Release"), Integer)
                            objReturn.IsProtect = DirectCast(dr.Item("IsProtect"), Integer)
                            objReturn.AuthorizedViewRoles = DirectCast(dr.Item("AuthorizedViewRoles"), String)
                            objReturn.SkinsID = DirectCast(dr.Item("SkinsID"), Integer)
                            objReturn.FacesID = DirectCast(dr.Item("FacesID"), Integer)
                            objReturn.IsSkinable = DirectCast(dr.Item("IsSkinable"), Integer)
                            objReturn.IsFacable = DirectCast(dr.Item("IsFacable"), Integer)
                            objReturn.LanguageID = DirectCast(dr.Item("LanguageID"), Integer)
                            objReturn.FaceGroupsID = DirectCast(dr.Item("FaceGroupsID"), Integer)
                            objReturn.ptGUID = CType(dr.Item("ptGUID"), String)
                            objReturn.pMajor = CType(dr.Item("pMajor"), Integer)
                            objReturn.pMinor = CType(dr.Item("pMinor"), Integer)
                            objReturn.pRev = CType(dr.Item("pRev"), Integer)
                            objReturn.iconPortal = CType(dr.Item("iconPortal"), String)
                        End If
                    End If
                Finally
                    ' Closing the reader also closes the connection because of CloseConnection.
                    ' Both happen even when mapping a column throws.
                    If Not dr Is Nothing Then dr.Close()
                End Try
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
            End Try
            ' Returns the mapped Portal, or Nothing when no row was read.
            Return objReturn
        End Function

        ''' <summary>
        ''' Does the actual Saving or Updating
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Used by Administration
        ''' </remarks>
        Public Function SavePortal(ByRef objPortal As Portal) As Integer
            ' Zero is the return value for a Nothing object, for an update that reports failure
            ' and for any exception.
            Dim intReturn As Integer = 0
            If objPortal Is Nothing Then Return intReturn
            Try
                With objPortal
                    ' IDPortal of zero or below means the portal has no database row yet, so it is
                    ' inserted. Any positive ID is treated as an existing row and updated.
                    If .IDPortal <= 0 Then
                        intReturn = AddPortal( _
                            .PortalAlias, _
                            .PortalName, _
                            .AlwaysShowEditButton, _
                            .MainURL, _
                            .PortalShort, _
                            .DefaultPortal, _
                            .Description, _
                            .Terms, _
                            .Release, _
                            .IsProtect, _
                            .AuthorizedViewRoles, _
                            .SkinsID, _
                            .FacesID, _
                            .IsSkinable, _
                            .IsFacable, _
                            .LanguageID, _
                            .FaceGroupsID, _
                            .ptGUID, _
                            .pMajor, _
                            .pMinor, _
                            .pRev, _
                            .iconPortal _
                         )
                        ' The new ID is written back onto the object. A later SavePortal call on
                        ' the same object then updates it instead of inserting again. If AddPortal
                        ' failed, the ID stays 0.
                        .IDPortal = intReturn
                    Else
                        ' UpdatePortal takes the same fields as AddPortal plus the existing
                        ' IDPortal, in the same order.
                        If UpdatePortal( _
                            .IDPortal, _
                            .PortalAlias, _
                            .PortalName, _
                            .AlwaysShowEditButton, _
                            .MainURL, _
                            .PortalShort, _
                            .DefaultPortal, _
                            .Description, _
                            .Terms, _
                            .Release, _
                            .IsProtect, _
                            .AuthorizedViewRoles, _
                            .SkinsID, _
                            .FacesID, _
                            .IsSkinable, _
                            .IsFacable, _
                            .LanguageID, _
                            .FaceGroupsID, _
                            .ptGUID, _
                            .pMajor, _
                            .pMinor, _
                            .pRev, _
                            .iconPortal _
                          ) Then
                            ' A successful update returns the existing ID, so callers get a
                            ' positive number on success from both branches. For example, updating
                            ' portal 12 returns 12.
                            intReturn = .IDPortal
                        End If
                    End If
                End With
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Reset so an exception partway through never leaves a stale positive ID as the
                ' result.
                intReturn = 0
            End Try
            Return intReturn
        End Function

        ''' <summary>
        ''' Returns the object array
        ''' </summary>
        ''' <returns>Object Array</returns>
        ''' <remarks>
        ''' Used by Administration
        ''' </remarks>
        Public Function GetPortalOBJ(Optional ByVal IncludeDefault As Boolean = True) As Portal()
            ' Builds the array from GetPortalDS rather than a reader, so the data is fully loaded
            ' before any Portal objects are created.
            Dim rowView As DataRowView
            Try
                ' IncludeDefault is passed straight to GetPortalDS, which decides whether the
                ' default portal is among the rows.
                Dim temp As DataSet = GetPortalDS(IncludeDefault)
                Dim dv As DataView = New DataView(temp.Tables(0))
                ' When there are no rows the method returns Nothing, not an empty array. Callers
                ' must test for Nothing before using Length.
                If dv.Count > 0 Then
                    ' A VB array declaration gives the upper bound, so Count - 1 yields exactly
                    ' Count slots. Three rows give indices 0 to 2.
                    Dim objReturn(dv.Count - 1) As Portal
                    Dim i As Integer = 0
                    For Each rowView In dv
                        ' Arguments are positional and must follow the Portal constructor's
                        ' parameter order. Every column is read with DirectCast, so a DBNull in
                        ' any field throws and the whole call returns Nothing.
                        objReturn(i) = New Portal( _
                        DirectCast(rowView.Item("IDPortal"), Integer), _
                        DirectCast(rowView.Item("PortalAlias"), String), _
                        DirectCast(rowView.Item("PortalName"), String), _
                        DirectCast(rowView.Item("AlwaysShowEditButton"), Boolean), _
                        DirectCast(rowView.Item("MainURL"), String), _
                        DirectCast(rowView.Item("PortalShort"), String), _
                        DirectCast(rowView.Item("DefaultPortal"), Boolean), _
                        DirectCast(rowView.Item("Description"), String), _
                        DirectCast(rowView.Item("Terms"), String), _
                        DirectCast(rowView.Item("Release"), Integer), _
                        DirectCast(rowView.Item("IsProtect"), Integer), _
                        DirectCast(rowView.Item("AuthorizedViewRoles"), String), _
                        DirectCast(rowView.Item("SkinsID"), Integer), _
                        DirectCast(rowView.Item("FacesID"), Integer), _
                        DirectCast(rowView.Item("IsSkinable"), Integer), _
                        DirectCast(rowView.Item("IsFacable"), Integer), _
                        DirectCast(rowView.Item("LanguageID"), Integer), _
                        DirectCast(rowView.Item("FaceGroupsID"), Integer), _
                        DirectCast(rowView.Item("ptGUID"), String), _
                        DirectCast(rowView.Item("pMajor"), Integer), _
                        DirectCast(rowView.Item("pMinor"), Integer), _
                        DirectCast(rowView.Item("pRev"), Integer), _
                        DirectCast(rowView.Item("iconPortal"), String) _
                        )
                        ' The index advances once per row view, keeping the array in the
                        ' DataView's row order.
                        i += 1
                    Next
                    Return objReturn
                Else
                    Return Nothing
                End If
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds a New Portal to the database
        ''' </summary>
        ''' <returns>The PortalID of the new Portal</returns>
        ''' <remarks>
        ''' Used by Administration
        ''' </remarks>
        Public Function AddPortal( _
            ByVal PortalAlias As String, _
            ByVal PortalName As String, _
            ByVal AlwaysShowEditButton As Boolean, _
            ByVal MainURL As String, _
            ByVal PortalShort As String, _
            ByVal DefaultPortal As Boolean, _
            ByVal Description As String, _
            ByVal Terms As String, _
            ByVal Release As Integer, _
            ByVal IsProtect As Integer, _
            ByVal AuthorizedViewRoles As String, _
            ByVal SkinsID As Integer, _
            ByVal FacesID As Integer, _
            ByVal IsSkinable As Integer, _
            ByVal IsFacable As Integer, _
            ByVal LanguageID As Integer, _
            ByVal FaceGroupsID As Integer, _
            ByVal ptGUID As String, _
            ByVal pMajor As Integer, _
            ByVal pMinor As Integer, _
            ByVal pRev As Integer, _
            ByVal iconPortal As String _
        ) As Integer
            ' Returns the new portal's ID from the output parameter @IDPortal, or 0 on failure.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_AddPortal", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                ' @IDPortal is output-only. The procedure fills it with the ID of the inserted
                ' row, and no input value is sent.
                Dim paramIDPortal As New SqlParameter("@IDPortal", SqlDbType.Int, 4)
                paramIDPortal.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramIDPortal)
                Dim paramPortalAlias As New SqlParameter("@PortalAlias", SqlDbType.NVarChar, 50)
                paramPortalAlias.Value = PortalAlias
                myCommand.Parameters.Add(paramPortalAlias)
                Dim paramPortalName As New SqlParameter("@PortalName", SqlDbType.NVarChar, 128)
                paramPortalName.Value = PortalName
                myCommand.Parameters.Add(paramPortalName)
                Dim paramAlwaysShowEditButton As New SqlParameter("@AlwaysShowEditButton", SqlDbType.Bit, 1)
                ' In VB, CInt(True) is -1, so Math.Abs turns True into 1 and False into 0 before
                ' the value is sent to the Bit parameter.
                paramAlwaysShowEditButton.Value = Math.Abs(CInt(AlwaysShowEditButton))
                myCommand.Parameters.Add(paramAlwaysShowEditButton)
                Dim paramMainURL As New SqlParameter("@MainURL", SqlDbType.NVarChar, 400)
                paramMainURL.Value = MainURL
                myCommand.Parameters.Add(paramMainURL)
                Dim paramPortalShort As New SqlParameter("@PortalShort", SqlDbType.NVarChar, 50)
                paramPortalShort.Value = PortalShort
                myCommand.Parameters.Add(paramPortalShort)
                Dim paramDefaultPortal As New SqlParameter("@DefaultPortal", SqlDbType.Bit, 1)
                ' Same boolean-to-bit conversion: True becomes 1 and False becomes 0.
                paramDefaultPortal.Value = Math.Abs(CInt(DefaultPortal))
                myCommand.Parameters.Add(paramDefaultPortal)
                Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 500)
                paramDescription.Value = Description
                myCommand.Parameters.Add(paramDescription)
                ' The size given for @Terms is far larger than the other string parameters, so
                ' long terms text is not held to a short fixed length as the 50 to 500 sizes
                ' elsewhere would require.
                Dim paramTerms As New SqlParameter("@Terms", SqlDbType.NVarChar, 1073741823)
                paramTerms.Value = Terms
                myCommand.Parameters.Add(paramTerms)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)
                Dim paramIsProtect As New SqlParameter("@IsProtect", SqlDbType.Int, 4)
                paramIsProtect.Value = IsProtect
                myCommand.Parameters.Add(paramIsProtect)
                Dim paramAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
                paramAuthorizedViewRoles.Value = AuthorizedViewRoles
                myCommand.Parameters.Add(paramAuthorizedViewRoles)
                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                paramSkinsID.Value = SkinsID
                myCommand.Parameters.Add(paramSkinsID)
                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                myCommand.Parameters.Add(paramFacesID)
                Dim paramIsSkinable As New SqlParameter("@IsSkinable", SqlDbType.Int, 4)
                paramIsSkinable.Value = IsSkinable
                myCommand.Parameters.Add(paramIsSkinable)
                Dim paramIsFacable As New SqlParameter("@IsFacable", SqlDbType.Int, 4)
                paramIsFacable.Value = IsFacable
                myCommand.Parameters.Add(paramIsFacable)
                Dim paramLanguageID As New SqlParameter("@LanguageID", SqlDbType.Int, 4)
                paramLanguageID.Value = LanguageID
                myCommand.Parameters.Add(paramLanguageID)
                Dim paramFaceGroupsID As New SqlParameter("@FaceGroupsID", SqlDbType.Int, 4)
                paramFaceGroupsID.Value = FaceGroupsID
                myCommand.Parameters.Add(paramFaceGroupsID)
                Dim paramptGUID As New SqlParameter("@ptGUID", SqlDbType.NVarChar, 40)
                paramptGUID.Value = ptGUID
                myCommand.Parameters.Add(paramptGUID)
                Dim parampMajor As New SqlParameter("@pMajor", SqlDbType.Int, 4)
                parampMajor.Value = pMajor
                myCommand.Parameters.Add(parampMajor)
                Dim parampMinor As New SqlParameter("@pMinor", SqlDbType.Int, 4)
                parampMinor.Value = pMinor
                myCommand.Parameters.Add(parampMinor)
                Dim parampRev As New SqlParameter("@pRev", SqlDbType.Int, 4)
                parampRev.Value = pRev
                myCommand.Parameters.Add(parampRev)
                Dim paramiconPortal As New SqlParameter("@iconPortal", SqlDbType.NVarChar, 400)
                paramiconPortal.Value = iconPortal
                myCommand.Parameters.Add(paramiconPortal)
                ' The connection is opened here, after every parameter has been added, and the
                ' command is then handed to the inherited helper.
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' The output parameter is read only after execution has finished, because that is
                ' when the procedure's value becomes available on paramIDPortal.
                Return CType(paramIDPortal.Value, Integer)
            Catch e As Exception
                ' Handle the Error
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ExceptionManager.Publish(e)
                End If
                ' Zero is the failure value. SavePortal stores it back into IDPortal, so that
                ' object will be tried as an insert again on its next save.
                Return 0
            End Try
        End Function

#End Region

    End Class
End Namespace
