' Gives the ElementsDB data class its database access for skins and for the skin styles that
' belong to them. Each public method wraps one lgk_ stored procedure in a SqlCommand or
' SqlDataAdapter on a new connection built from ConnectionString. Reads come back as an open
' SqlDataReader, a filled DataSet, or objects built from those results, and GetSkinsOBJ reads
' through GetSkinsDS. Writes pass their values as typed parameters and read generated IDs or
' release values back from output parameters. SaveAllSkinStyles loops over SaveSkinStyles, which
' picks AddSkinStyles or UpdateSkinStyles from the object's ID.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.cssBELDANIA.Security.Cryptography
Imports beldaVan.Transport
Imports Xheo.Licensing
Imports PriteLix.cssBELDANIA
Imports PriteLix.cssBELDANIA.Mailing

Namespace Data

	Partial Public Class ElementsDB
		Inherits Base

#Region "   Class Member Declarations"
#End Region

#Region "   Public Methods"

#Region "Skins"


        ''' <summary>
        ''' Builds one Skins element per row that GetSkinsDS returns, passing PortalID and ShowAll
        ''' through unchanged. The result is Nothing both when the procedure returns no rows and
        ''' when an error is caught, so a caller cannot tell an empty list from a failure by the
        ''' return value alone.
        ''' </summary>
        Public Function GetSkinsOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As Skins()
            Try
                ' GetSkinsDS has no handler of its own, so a connection or procedure failure there
                ' is caught by this method's Catch.
                Dim ds As DataSet = GetSkinsDS(PortalID, ShowAll)
                Dim dv As New DataView(ds.Tables(0))
                Dim row As DataRowView
                If dv.Count > 0 Then
                    ' The upper bound is Count - 1 because VB array declarations give the last
                    ' index, so three rows give indexes 0 to 2.
                    Dim objSkins(dv.Count - 1) As Skins
                    Dim index As Integer = 0
                    For Each row In dv
                        ' The sixteen column values are passed by position, so their order here
                        ' must match the parameter order of Fill, and each column name must exist
                        ' in the lgk_GetSkins result or the row lookup throws.
                        objSkins(index).Fill(row("IDSkins"), row("CreatedByUsersID"), row("CreatedDate"), row("Title"), row("Description"), row("BackgroundColor"), row("PortalID"), row("CssPath"), row("Release"), row("LastUpdated"), row("TextColor"), row("NeutralColor"), row("ShadeColor"), row("BorderColor"), row("SelectColor"), row("imgFile"))
                        index += 1
                    Next
                    Return objSkins
                End If
                Return Nothing
            Catch ex As Exception
                ' The ThrowErrors flag decides how the error is handled: when set, the exception
                ' goes to RaiseError; otherwise the Exception Management Application Block
                ' publishes it. If control comes back here, the method returns its failure value.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Inserts a skin through lgk_AddSkins and returns the new IDSkins. LastUpdated is not
        ''' taken from the caller; it is stamped here.
        ''' </summary>
        Public Function AddSkins(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Integer
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_AddSkins", conn)
                comm.CommandType = CommandType.StoredProcedure
                ' The new row's ID comes back in this output parameter, so it is added without a
                ' value and read only after the command has run.
                Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
                paramIDSkins.Direction = ParameterDirection.Output
                comm.Parameters.Add(paramIDSkins)
                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                comm.Parameters.Add(paramCreatedByUsersID)
                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                comm.Parameters.Add(paramCreatedDate)
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                comm.Parameters.Add(paramTitle)
                Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                paramDescription.Value = Description
                comm.Parameters.Add(paramDescription)
                ' The six colour parameters are declared as NVarChar of size 6, so each colour
                ' value is expected to fit in six characters.
                Dim paramBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
                paramBackgroundColor.Value = BackgroundColor
                comm.Parameters.Add(paramBackgroundColor)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                comm.Parameters.Add(paramPortalID)
                Dim paramCssPath As New SqlParameter("@CssPath", SqlDbType.NVarChar, 250)
                paramCssPath.Value = CssPath
                comm.Parameters.Add(paramCssPath)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                comm.Parameters.Add(paramRelease)
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' DateTime.Today carries only the date with a midnight time. The skin-style
                ' methods below use Now() instead, so the two tables record LastUpdated at
                ' different precision.
                paramLastUpdated.Value = System.DateTime.Today
                comm.Parameters.Add(paramLastUpdated)
                Dim paramTextColor As New SqlParameter("@TextColor", SqlDbType.NVarChar, 6)
                paramTextColor.Value = TextColor
                comm.Parameters.Add(paramTextColor)
                Dim paramNeutralColor As New SqlParameter("@NeutralColor", SqlDbType.NVarChar, 6)
                paramNeutralColor.Value = NeutralColor
                comm.Parameters.Add(paramNeutralColor)
                Dim paramShadeColor As New SqlParameter("@ShadeColor", SqlDbType.NVarChar, 6)
                paramShadeColor.Value = ShadeColor
                comm.Parameters.Add(paramShadeColor)
                Dim paramBorderColor As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                paramBorderColor.Value = BorderColor
                comm.Parameters.Add(paramBorderColor)
                Dim paramSelectColor As New SqlParameter("@SelectColor", SqlDbType.NVarChar, 6)
                paramSelectColor.Value = SelectColor
                comm.Parameters.Add(paramSelectColor)
                Dim paramimgFile As New SqlParameter("@imgFile", SqlDbType.NVarChar, 400)
                paramimgFile.Value = imgFile
                comm.Parameters.Add(paramimgFile)
                ' The connection is opened here, and ExecuteNonQueryAndClose receives the command
                ' with it already open.
                conn.Open()
                ExecuteNonQueryAndClose(comm)
                ' The output value is an Object and is converted to Integer on return. If the
                ' procedure leaves it null, that conversion throws inside the Try and the Catch
                ' path is taken.
                Return paramIDSkins.Value
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Nothing converted to the Integer return type is 0, so callers see 0 rather than
                ' a real ID after a caught error.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Rewrites every column of the skin with ID IDSkins through lgk_UpdateSkins. LastUpdated
        ''' is again set to today's date rather than taken from the caller.
        ''' </summary>
        Public Function UpdateSkins(ByVal IDSkins As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Boolean
            ' Starts as True and becomes False only in the Catch. The number of rows affected is
            ' never read, so an ID that matches no row still returns True unless the procedure
            ' raises an error.
            Dim blnUpdateSkins As Boolean = True
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_UpdateSkins", conn)
                comm.CommandType = CommandType.StoredProcedure
                Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
                paramIDSkins.Value = IDSkins
                comm.Parameters.Add(paramIDSkins)
                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                comm.Parameters.Add(paramCreatedByUsersID)
                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                comm.Parameters.Add(paramCreatedDate)
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                comm.Parameters.Add(paramTitle)
                Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                paramDescription.Value = Description
                comm.Parameters.Add(paramDescription)
                Dim paramBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
                paramBackgroundColor.Value = BackgroundColor
                comm.Parameters.Add(paramBackgroundColor)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                comm.Parameters.Add(paramPortalID)
                Dim paramCssPath As New SqlParameter("@CssPath", SqlDbType.NVarChar, 250)
                paramCssPath.Value = CssPath
                comm.Parameters.Add(paramCssPath)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                comm.Parameters.Add(paramRelease)
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = System.DateTime.Today
                comm.Parameters.Add(paramLastUpdated)
                Dim paramTextColor As New SqlParameter("@TextColor", SqlDbType.NVarChar, 6)
                paramTextColor.Value = TextColor
                comm.Parameters.Add(paramTextColor)
                Dim paramNeutralColor As New SqlParameter("@NeutralColor", SqlDbType.NVarChar, 6)
                paramNeutralColor.Value = NeutralColor
                comm.Parameters.Add(paramNeutralColor)
                Dim paramShadeColor As New SqlParameter("@ShadeColor", SqlDbType.NVarChar, 6)
                paramShadeColor.Value = ShadeColor
                comm.Parameters.Add(paramShadeColor)
                Dim paramBorderColor As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                paramBorderColor.Value = BorderColor
                comm.Parameters.Add(paramBorderColor)
                Dim paramSelectColor As New SqlParameter("@SelectColor", SqlDbType.NVarChar, 6)
                paramSelectColor.Value = SelectColor
                comm.Parameters.Add(paramSelectColor)
                Dim paramimgFile As New SqlParameter("@imgFile", SqlDbType.NVarChar, 400)
                paramimgFile.Value = imgFile
                comm.Parameters.Add(paramimgFile)
                conn.Open()
                ExecuteNonQueryAndClose(comm)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                blnUpdateSkins = False
            End Try
            Return blnUpdateSkins
        End Function

        ''' <summary>
        ''' Catches no error, so database errors always reach the caller regardless of ThrowErrors.
        ''' Returns the release value that the stored procedure writes to its output parameter.
        ''' </summary>
        Public Function FlipSkinsRelease(ByVal IDSkins As Integer) As Integer
            ' Nothing here closes the connection if Open or the execute throws; the exception goes
            ' straight to the caller.
            Dim conn As New SqlConnection(ConnectionString)
            Dim comm As New SqlCommand("lgk_FlipSkinsRelease", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
            paramIDSkins.Value = IDSkins
            comm.Parameters.Add(paramIDSkins)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            comm.Parameters.Add(paramRelease)
            conn.Open()
            ExecuteNonQueryAndClose(comm)
            Return paramRelease.Value
        End Function

        Public Function CopySkins(ByVal IDSkins As Integer) As Integer
            Dim conn As New SqlConnection(ConnectionString)
            Dim comm As New SqlCommand("lgk_CopySkins", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
            paramIDSkins.Value = IDSkins
            comm.Parameters.Add(paramIDSkins)
            Dim paramNEW_IDSkins As New SqlParameter("@New_IDSkins", SqlDbType.Int, 4)
            paramNEW_IDSkins.Direction = ParameterDirection.Output
            comm.Parameters.Add(paramNEW_IDSkins)
            conn.Open()
            ExecuteNonQueryAndClose(comm)
            Return paramNEW_IDSkins.Value
        End Function

        ''' <summary>
        ''' Runs the same lgk_GetSkins query as GetSkinsDS but returns a forward-only reader over an
        ''' open connection. The caller must read and close it, and it has no error handling of its
        ''' own.
        ''' </summary>
        Public Function GetSkinsSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
            Dim conn As New SqlConnection(ConnectionString)
            Dim comm As New SqlCommand("lgk_GetSkins", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            comm.Parameters.Add(paramPortalID)
            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' CInt(True) is -1 in VB, so Math.Abs turns True into 1 and leaves False as 0, which
            ' are the values the Bit parameter takes.
            paramShowAll.Value = Math.Abs(CInt(ShowAll))
            comm.Parameters.Add(paramShowAll)
            conn.Open()
            ' The connection is not closed here because the returned reader still needs it.
            Return ExecuteReaderOrClose(comm)
        End Function

        ''' <summary>
        ''' Loads the full lgk_GetSkins result into a new DataSet. Its first table is what
        ''' GetSkinsOBJ reads as Tables(0).
        ''' </summary>
        Public Function GetSkinsDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
            Dim conn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSkins", conn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            da.SelectCommand.Parameters.Add(paramPortalID)
            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            paramShowAll.Value = Math.Abs(CInt(ShowAll))
            da.SelectCommand.Parameters.Add(paramShowAll)
            Dim ds As New DataSet
            ' SqlDataAdapter.Fill opens a closed connection itself and closes it again afterwards,
            ' which is why no Open call comes before it.
            da.Fill(ds)
            conn.Close()
            Return ds
        End Function

        ''' <summary>
        ''' Returns an open reader over the single skin row for IDSkins, and the caller owns closing
        ''' it. A missing ID gives a reader with no rows rather than Nothing from this method.
        ''' </summary>
        Public Function GetSingleSkins(ByVal IDSkins As Integer) As SqlDataReader
            Dim conn As New SqlConnection(ConnectionString)
            Dim comm As New SqlCommand("lgk_GetSingleSkins", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
            paramIDSkins.Value = IDSkins
            comm.Parameters.Add(paramIDSkins)
            conn.Open()
            Return ExecuteReaderOrClose(comm)
        End Function
#End Region

#Region "Skin Styles"
        ''' <summary>
        ''' Deletes one skin style through lgk_DeleteSkinStyles. It returns True unless an exception
        ''' is caught, whether or not a row with that ID existed.
        ''' </summary>
        Public Function DeleteSkinStyles(ByVal IDSkinStyles As Integer) As Boolean
            Dim blnDeleteSkinStyles As Boolean = True
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_DeleteSkinStyles", conn)
                comm.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                comm.Parameters.Add(paramIDSkinStyles)
                conn.Open()
                ExecuteNonQueryAndClose(comm)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                blnDeleteSkinStyles = False
            End Try
            Return blnDeleteSkinStyles
        End Function

        ''' <summary>
        ''' Saves every element through SaveSkinStyles and returns how many of them came back with a
        ''' positive ID. SkinStyles is a reference type, since it is tested with Is Nothing, so a
        ''' new ID assigned during the save shows up on the caller's array objects.
        ''' </summary>
        Public Function SaveAllSkinStyles(ByRef objSkinStyles() As SkinStyles) As Integer
            ' -1 marks a missing array, as distinct from 0, which means an array was given but no
            ' element saved.
            If objSkinStyles Is Nothing Then Return -1
            Dim objSave As SkinStyles
            Dim intCounter As Integer = 0
            Try
                For Each objSave In objSkinStyles
                    ' A Nothing element or a failed save returns 0 and is simply not counted. For
                    ' example, with three elements where the second update fails, the result is 2.
                    If SaveSkinStyles(objSave) > 0 Then intCounter += 1
                Next
            Catch ex As Exception
                ' An exception that escapes SaveSkinStyles ends the loop early. The elements after
                ' it are not tried, and the count so far is returned.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try
            Return intCounter
        End Function

        ''' <summary>
        ''' Returns the skin style with ID IDSkinStyles, or Nothing when no row matches or any step
        ''' fails. It reads only the first row the procedure returns.
        ''' </summary>
        Public Function GetSingleSkinStylesOBJ(ByVal IDSkinStyles As Integer) As SkinStyles
            Dim objSkinStyles As SkinStyles = Nothing
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_GetSingleSkinStyles", conn)
                comm.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                comm.Parameters.Add(paramIDSkinStyles)
                conn.Open()
                Dim dr As SqlDataReader
                ' The reader is tested for Nothing before use, because this method works with
                ' whatever ExecuteReaderOrClose hands back.
                dr = ExecuteReaderOrClose(comm)
                Try
                    If Not dr Is Nothing Then
                        If dr.Read Then
                            objSkinStyles = New SkinStyles
                            objSkinStyles.IDSkinStyles = dr("IDSkinStyles")
                            objSkinStyles.SkinsID = dr("SkinsID")
                            objSkinStyles.ConfigStylesID = dr("ConfigStylesID")
                            objSkinStyles.Title = dr("Title")
                            objSkinStyles.Name = dr("Name")
                            objSkinStyles.Release = dr("Release")
                            ' Each value is converted implicitly to the property's type, so a null
                            ' column throws here and leads to the Catch, where the result becomes
                            ' Nothing.
                            objSkinStyles.LastUpdated = dr("LastUpdated")
                        End If
                    End If
                Finally
                    ' Closing in Finally releases the reader even when a property assignment above
                    ' throws.
                    If Not dr Is Nothing Then dr.Close()
                End Try
            Catch ex As Exception
                ' Reset so that a partly filled object is never returned after an error.
                objSkinStyles = Nothing
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try
            Return objSkinStyles
        End Function

        ''' <summary>
        ''' Loads the single skin-style row into a DataSet. On success the procedure's result is its
        ''' first table.
        ''' </summary>
        Public Function GetSingleSkinStylesDS(ByVal IDSkinStyles As Integer) As DataSet
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim da As New SqlDataAdapter("lgk_GetSingleSkinStyles", conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                da.SelectCommand.Parameters.Add(paramIDSkinStyles)
                Dim ds As New DataSet
                da.Fill(ds)
                conn.Close()
                Return ds
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Dim dsError As New DataSet
                ' On error the returned DataSet still holds one empty table named "blank", so a
                ' caller that reads Tables(0) gets no rows instead of an index error.
                dsError.Tables.Add(New DataTable("blank"))
                Return dsError
            End Try
        End Function
        ''' <summary>
        ''' Inserts or updates one skin style and returns its ID, or 0 when nothing was saved. For
        ''' example, an object with ID 0 is added and takes the ID the database returns, while an
        ''' object with ID 12 is updated and gives 12 back on success or 0 on failure.
        ''' </summary>
        Public Function SaveSkinStyles(ByRef objSkinStyles As SkinStyles) As Integer
            Dim intSave As Integer = 0
            If objSkinStyles Is Nothing Then Return intSave
            Try
                ' Any ID of zero or less is treated as a row that is not yet stored.
                If objSkinStyles.IDSkinStyles <= 0 Then
                    intSave = AddSkinStyles(objSkinStyles.SkinsID, objSkinStyles.ConfigStylesID, objSkinStyles.Title, objSkinStyles.Name, objSkinStyles.Release)
                    ' The ID is written back even when AddSkinStyles fails, so the object then
                    ' holds 0 and the next save tries the insert again.
                    objSkinStyles.IDSkinStyles = intSave
                Else
                    ' UpdateSkinStyles reports only True or False, so the object's own ID is used
                    ' as the success result.
                    If UpdateSkinStyles(objSkinStyles.IDSkinStyles, objSkinStyles.SkinsID, objSkinStyles.ConfigStylesID, objSkinStyles.Title, objSkinStyles.Name, objSkinStyles.Release) Then intSave = objSkinStyles.IDSkinStyles
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                intSave = 0
            End Try
            Return intSave
        End Function

        ''' <summary>
        ''' Inserts a skin style through lgk_AddSkinStyles and returns the generated IDSkinStyles
        ''' from the output parameter. It returns 0 after a caught error, which SaveSkinStyles reads
        ''' as "not saved".
        ''' </summary>
        Public Function AddSkinStyles(ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Integer
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_AddSkinStyles", conn)
                comm.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Direction = ParameterDirection.Output
                comm.Parameters.Add(paramIDSkinStyles)
                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                paramSkinsID.Value = SkinsID
                comm.Parameters.Add(paramSkinsID)
                Dim paramConfigStylesID As New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
                paramConfigStylesID.Value = ConfigStylesID
                comm.Parameters.Add(paramConfigStylesID)
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                comm.Parameters.Add(paramTitle)
                Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 100)
                paramName.Value = Name
                comm.Parameters.Add(paramName)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                comm.Parameters.Add(paramRelease)
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now() stamps both date and time, unlike the date-only value used for skins.
                paramLastUpdated.Value = Now()
                comm.Parameters.Add(paramLastUpdated)
                conn.Open()
                ExecuteNonQueryAndClose(comm)
                Return paramIDSkinStyles.Value
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Rewrites the skin style's columns and sets LastUpdated to the current time. It returns
        ''' False only when an exception is caught, not when the ID matches no row.
        ''' </summary>
        Public Function UpdateSkinStyles(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Boolean
            Dim blnUpdateSkinStyles As Boolean = True
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_UpdateSkinStyles", conn)
                comm.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                comm.Parameters.Add(paramIDSkinStyles)
                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                paramSkinsID.Value = SkinsID
                comm.Parameters.Add(paramSkinsID)
                Dim paramConfigStylesID As New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
                paramConfigStylesID.Value = ConfigStylesID
                comm.Parameters.Add(paramConfigStylesID)
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                comm.Parameters.Add(paramTitle)
                Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 100)
                paramName.Value = Name
                comm.Parameters.Add(paramName)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                comm.Parameters.Add(paramRelease)
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now()
                comm.Parameters.Add(paramLastUpdated)
                conn.Open()
                ExecuteNonQueryAndClose(comm)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                blnUpdateSkinStyles = False
            End Try
            Return blnUpdateSkinStyles
        End Function

        ''' <summary>
        ''' Runs lgk_FlipSkinStylesRelease and returns the release value from its output parameter.
        ''' Unlike FlipSkinsRelease, it catches errors.
        ''' </summary>
        Public Function FlipSkinStylesRelease(ByVal IDSkinStyles As Integer) As Integer
            Try
                Dim conn As New SqlConnection(ConnectionString)
                Dim comm As New SqlCommand("lgk_FlipSkinStylesRelease", conn)
                comm.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                comm.Parameters.Add(paramIDSkinStyles)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                comm.Parameters.Add(paramRelease)
                conn.Open()
                ExecuteNonQueryAndClose(comm)
                Return paramRelease.Value
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' As an Integer result, Nothing becomes 0, so after a caught error the caller
                ' cannot tell it from a release value of 0.
                Return Nothing
            End Try
        End Function
#End Region
#End Region

#Region "    Public Properties"
#End Region

#Region "    Private Methods"
#End Region

#Region "    Overrides"
#End Region

#Region "    Class Event Handlers"
#End Region

    End Class

End Namespace
