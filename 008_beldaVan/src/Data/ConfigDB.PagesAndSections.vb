' Wraps stored procedures for configuration pages and sections in a partial data-access class.
' Each method opens its own SqlConnection from ConnectionString and calls one procedure by name.
' Pages can be updated, copied and read as a reader, a DataSet or an array of
' Transport.ConfigPages, and the array builder reads through the DataSet method. Sections can be
' checked for uniqueness, deleted, read singly and saved. SaveAllConfigSections loops over
' SaveConfigSections, which chooses insert or update from the object's ID. Most methods share one
' failure pattern: the exception goes to RaiseError when ThrowErrors is set and is otherwise
' published through ExceptionManager, then a fallback value such as False, 0 or Nothing is
' returned.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
    Partial Public Class ConfigDB
        Inherits Base


        ''' <summary>
        ''' Returns True when the procedure ran without an exception and False otherwise. It does
        ''' not check how many rows were affected. IsValid is sent as an Int, not a Boolean.
        ''' </summary>
        Public Function UpdateConfigPagesShort(ByVal IDConfigPages As Integer, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal IsValid As Integer) As Boolean
            ' Assigning to the function name sets the result for the normal path, which falls off
            ' the end after End Using.
            UpdateConfigPagesShort = True
            Try
                Using objConnection As New SqlConnection(ConnectionString)
                    Dim objCommand As New SqlCommand("lgk_UpdateConfigPagesShort", objConnection)
                    objCommand.CommandType = CommandType.StoredProcedure
                    With objCommand.Parameters
                        .Add(New SqlParameter("@IDConfigPages", SqlDbType.Int, 4)).Value = IDConfigPages
                        .Add(New SqlParameter("@tabIndex", SqlDbType.Int, 4)).Value = tabIndex
                        .Add(New SqlParameter("@tabid", SqlDbType.Int, 4)).Value = tabid
                        .Add(New SqlParameter("@elid", SqlDbType.Int, 4)).Value = elid
                        ' @LastUpdated is stamped with the application's local clock through Now
                        ' rather than taken from the caller.
                        .Add(New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)).Value = Now
                        .Add(New SqlParameter("@IsValid", SqlDbType.Int, 4)).Value = IsValid

                    End With
                    objConnection.Open()
                    objCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                ' When ThrowErrors is set the exception goes to RaiseError; otherwise it is
                ' published. If control comes back here, the method reports failure by returning
                ' False.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        Public Function FlipConfigPagesRelease(ByVal IDConfigPages As Integer) As Integer
            Try
                Using objConnection As New SqlConnection(ConnectionString)
                    Dim objCommand As New SqlCommand("lgk_FlipConfigPagesRelease", objConnection)
                    objCommand.CommandType = CommandType.StoredProcedure
                    objCommand.Parameters.Add(New SqlParameter("@IDConfigPages", SqlDbType.Int, 4)).Value = IDConfigPages
                    Dim FlipProp As SqlParameter = objCommand.Parameters.Add(New SqlParameter("@Release", SqlDbType.Int, 4))
                    FlipProp.Direction = ParameterDirection.Output
                    objConnection.Open()
                    objCommand.ExecuteNonQuery()
                    ' FlipProp.Value is an Object and is converted to Integer implicitly, so a
                    ' DBNull output fails that conversion and lands in the Catch block. Returning
                    ' inside Using still disposes the connection.
                    Return FlipProp.Value
                End Using
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function
        Public Function CopyConfigPages(ByVal IDConfigPages As Integer) As Integer
            Try
                Using objConnection As New SqlConnection(ConnectionString)
                    Dim objCommand As New SqlCommand("lgk_CopyConfigPages", objConnection)
                    objCommand.CommandType = CommandType.StoredProcedure
                    objCommand.Parameters.Add(New SqlParameter("@IDConfigPages", SqlDbType.Int, 4)).Value = IDConfigPages
                    Dim FlipProp As SqlParameter = objCommand.Parameters.Add(New SqlParameter("@New_IDConfigPages", SqlDbType.Int, 4))
                    FlipProp.Direction = ParameterDirection.Output
                    objConnection.Open()
                    objCommand.ExecuteNonQuery()
                    Return FlipProp.Value
                End Using
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function
        ''' <summary>
        ''' Unlike most of its neighbours, this method has no Try block, so connection and execution
        ''' errors reach the caller directly. The connection is opened here and not closed here, so
        ''' the returned reader depends on it staying open.
        ''' </summary>
        Public Function GetConfigPagesSR(ByVal ConfigID As Integer) As SqlDataReader
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetConfigPages", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            objCommand.Parameters.Add(New SqlParameter("@ConfigID", SqlDbType.Int, 4)).Value = ConfigID
            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

        ''' <summary>
        ''' Builds one Transport.ConfigPages per row returned by GetConfigPagesDS. It returns
        ''' Nothing for zero rows, not an empty array, so callers must test for Nothing before
        ''' looping.
        ''' </summary>
        Public Function GetConfigPagesOBJ(ByVal ConfigID As Integer) As Transport.ConfigPages()
            Try
                Dim drv As DataRowView

                Dim ds As DataSet = GetConfigPagesDS(ConfigID)
                ' Only the first table of the DataSet is used, and each DataRowView gives access
                ' to its columns by name.
                Dim dv As DataView = New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' VB array bounds are upper indexes, so dv.Count - 1 gives exactly dv.Count
                    ' slots. For 3 rows, i fills indexes 0, 1 and 2.
                    Dim objConfigPages(dv.Count - 1) As Transport.ConfigPages

                    Dim i As Integer = 0
                    For Each drv In dv
                        ' Columns are passed positionally in the order the constructor takes them.
                        ' A missing column name throws an exception, which is handled below and
                        ' leads to a Nothing result.
                        objConfigPages(i) = New Transport.ConfigPages(drv("IDConfigPages"), drv("ConfigID"), drv("Title"), drv("Name"), drv("Description"), drv("tabIndex"), drv("tabid"), drv("elid"), drv("ModuleDefID"), drv("Release"), drv("LastUpdated"), drv("IsValid"))
                        i += 1
                    Next
                    Return objConfigPages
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
        ''' There is no Try block, so exceptions from Fill propagate, and this is how
        ''' GetConfigPagesOBJ's handler receives them. Fill opens the closed connection itself and
        ''' closes it again afterwards, so the explicit Close only restates that state.
        ''' </summary>
        Public Function GetConfigPagesDS(ByVal ConfigID As Integer) As DataSet
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objDataAdapter As New SqlDataAdapter("lgk_GetConfigPages", objConnection)
            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            objDataAdapter.SelectCommand.Parameters.Add(New SqlParameter("@ConfigID", SqlDbType.Int, 4)).Value = ConfigID
            Dim ds As New DataSet
            objDataAdapter.Fill(ds)
            objConnection.Close()
            Return ds
        End Function

        ''' <summary>
        ''' Works like GetConfigPagesSR but for a single page ID, and uses the shared handler, so a
        ''' failure returns Nothing instead of a reader.
        ''' </summary>
        Public Function GetSingleConfigPages(ByVal IDConfigPages As Integer) As SqlDataReader
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleConfigPages", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Parameters.Add(New SqlParameter("@IDConfigPages", SqlDbType.Int, 4)).Value = IDConfigPages
                objConnection.Open()
                Return ExecuteReaderOrClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function
        Public Function IsConfigSectionsUnique(ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal IDConfigSections As Integer) As Integer
            Using objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_IsConfigSectionsUnique", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Parameters.Add(New SqlParameter("@Name", SqlDbType.NVarChar, 50)).Value = Name
                objCommand.Parameters.Add(New SqlParameter("@Code", SqlDbType.NVarChar, 50)).Value = Code
                objCommand.Parameters.Add(New SqlParameter("@EnumValue", SqlDbType.Int, 4)).Value = EnumValue
                objCommand.Parameters.Add(New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)).Value = IDConfigSections
                Dim IsUnique As SqlParameter = objCommand.Parameters.Add(New SqlParameter("@IsUnique", SqlDbType.Int, 4))
                IsUnique.Direction = ParameterDirection.Output
                objConnection.Open()
                objCommand.ExecuteNonQuery()
                Return IsUnique.Value
            End Using
        End Function

        ''' <summary>
        ''' Returns True when the call completes and False when an exception was handled. An ID that
        ''' matches no row still returns True, because affected rows are not checked.
        ''' </summary>
        Public Function DeleteConfigSections(ByVal IDConfigSections As Integer) As Boolean
            DeleteConfigSections = True
            Try
                Using objConnection As New SqlConnection(ConnectionString)
                    Dim objCommand As New SqlCommand("lgk_DeleteConfigSections", objConnection)
                    objCommand.CommandType = CommandType.StoredProcedure
                    objCommand.Parameters.Add(New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)).Value = IDConfigSections
                    objConnection.Open()
                    objCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Returns -1 for a Nothing array. Otherwise it returns the number of elements for which
        ''' SaveConfigSections gave a positive ID. Example: three elements where only the second
        ''' update fails give 2.
        ''' </summary>
        Public Function SaveAllConfigSections(ByRef objConfigSections() As Transport.ConfigSections) As Integer
            If objConfigSections Is Nothing Then Return -1
            Dim objConfigSections_single As Transport.ConfigSections
            Dim updateCount As Integer = 0
            Try
                ' SaveConfigSections handles its own errors, so the Catch below only sees
                ' exceptions that escape that handler. In that case the remaining elements are
                ' skipped and the count so far is returned.
                For Each objConfigSections_single In objConfigSections
                    If Me.SaveConfigSections(objConfigSections_single) > 0 Then updateCount += 1
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return updateCount
        End Function

        ''' <summary>
        ''' Returns a populated ConfigSections built from the first row. It returns Nothing when no
        ''' row matches or when a failure is handled, because both the local and the function result
        ''' default to Nothing.
        ''' </summary>
        Public Function GetSingleConfigSectionsOBJ(ByVal IDConfigSections As Integer) As Transport.ConfigSections
            Try
                Using objConnection As New SqlConnection(ConnectionString)
                    Dim objCommand As New SqlCommand("lgk_GetSingleConfigSections", objConnection)
                    objCommand.CommandType = CommandType.StoredProcedure
                    objCommand.Parameters.Add(New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)).Value = IDConfigSections
                    objConnection.Open()
                    ' Disposing the reader at End Using also closes the connection, because of
                    ' CommandBehavior.CloseConnection.
                    Using dr As SqlDataReader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                        Dim objConfigSections As Transport.ConfigSections
                        ' The object is only created when the reader exists and yields a row;
                        ' otherwise objConfigSections stays Nothing.
                        If dr Is Nothing = False Then
                            ' Only the first row is read, and any further rows are ignored.
                            If dr.Read Then
                                objConfigSections = New Transport.ConfigSections
                                ' Each column is assigned straight to a property. A DBNull in a
                                ' column whose property type cannot hold it raises an exception,
                                ' which the outer Catch handles.
                                objConfigSections.IDConfigSections = dr("IDConfigSections")
                                objConfigSections.ConfigID = dr("ConfigID")
                                objConfigSections.Title = dr("Title")
                                objConfigSections.Name = dr("Name")
                                objConfigSections.Code = dr("Code")
                                objConfigSections.EnumValue = dr("EnumValue")
                                objConfigSections.ConfigLink = dr("ConfigLink")
                                objConfigSections.TitleField = dr("TitleField")
                                objConfigSections.SearchField = dr("SearchField")
                                objConfigSections.DescField = dr("DescField")
                                objConfigSections.FromField = dr("FromField")
                                objConfigSections.OrderBy = dr("OrderBy")
                                objConfigSections.PortalField = dr("PortalField")
                                objConfigSections.IDField = dr("IDField")
                                objConfigSections.Release = dr("Release")
                                objConfigSections.LastUpdated = dr("LastUpdated")
                                objConfigSections.UseCTabIndex = dr("UseCTabIndex")
                                objConfigSections.UseCTabID = dr("UseCTabID")
                                objConfigSections.UseStartDir = dr("UseStartDir")
                                objConfigSections.DefaultIcon = dr("DefaultIcon")
                                objConfigSections.Description = dr("Description")
                                objConfigSections.GlobalType = dr("GlobalType")
                                objConfigSections.RecordStats = dr("RecordStats")
                                objConfigSections.TreeField = dr("TreeField")
                                objConfigSections.ListField = dr("ListField")
                                objConfigSections.DateField = dr("DateField")
                                objConfigSections.ImageField = dr("ImageField")
                                objConfigSections.CacheData = dr("CacheData")
                                objConfigSections.AuthField = dr("AuthField")
                                objConfigSections.PrintSrc = dr("PrintSrc")
                                objConfigSections.ConfigTablesID = dr("ConfigTablesID")
                                objConfigSections.PanelSrc = dr("PanelSrc")
                                objConfigSections.XMLSrc = dr("XMLSrc")
                                objConfigSections.ReleaseVal = dr("ReleaseVal")
                                objConfigSections.EditLink = dr("EditLink")
                            End If
                        End If
                        ' Returning from inside the nested Using blocks still disposes both the
                        ' reader and the connection.
                        Return objConfigSections
                    End Using
                End Using
            Catch ex As Exception
                ' This Catch has no Return, so once it finishes the function ends and yields
                ' Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

            End Try
        End Function

        ''' <summary>
        ''' On success this returns the filled DataSet. On failure it returns a DataSet with one
        ''' empty table named "blank", so callers that index Tables(0) still find a table.
        ''' </summary>
        Public Function GetSingleConfigSectionsDS(ByVal IDConfigSections As Integer) As DataSet
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objDataAdapter As New SqlDataAdapter("lgk_GetSingleConfigSections", objConnection)
                objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                objDataAdapter.SelectCommand.Parameters.Add(New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)).Value = IDConfigSections
                Dim ds As New DataSet
                objDataAdapter.Fill(ds)
                objConnection.Close()
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try

        End Function


        ''' <summary>
        ''' Inserts when IDConfigSections is zero or negative and updates otherwise. Returns the
        ''' row's ID on success, and 0 for a Nothing argument, a failed update or a handled
        ''' exception.
        ''' </summary>
        Public Function SaveConfigSections(ByRef objConfigSections As Transport.ConfigSections) As Integer
            Dim ConfigSectionsID As Integer = 0
            If objConfigSections Is Nothing Then Return ConfigSectionsID
            Try
                If objConfigSections.IDConfigSections <= 0 Then
                    ' Every value is passed positionally, so this argument order must match
                    ' AddConfigSections's parameter list exactly.
                    ConfigSectionsID = Me.AddConfigSections(objConfigSections.ConfigID, objConfigSections.Title, objConfigSections.Name, objConfigSections.Code, objConfigSections.EnumValue, objConfigSections.ConfigLink, objConfigSections.TitleField, objConfigSections.SearchField, objConfigSections.DescField, objConfigSections.FromField, objConfigSections.OrderBy, objConfigSections.PortalField, objConfigSections.IDField, objConfigSections.Release, objConfigSections.UseCTabIndex, objConfigSections.UseCTabID, objConfigSections.UseStartDir, objConfigSections.DefaultIcon, objConfigSections.Description, objConfigSections.GlobalType, objConfigSections.RecordStats, objConfigSections.TreeField, objConfigSections.ListField, objConfigSections.DateField, objConfigSections.ImageField, objConfigSections.CacheData, objConfigSections.AuthField, objConfigSections.PrintSrc, objConfigSections.ConfigTablesID, objConfigSections.PanelSrc, objConfigSections.XMLSrc, objConfigSections.ReleaseVal, objConfigSections.EditLink)
                    ' The new ID is written back into the object received, so saving it again
                    ' takes the update branch. Example: an object with ID 0 gets 57 from the
                    ' insert, and the next save calls UpdateConfigSections with 57. If the insert
                    ' returns 0, the object keeps 0 and would be inserted again.
                    objConfigSections.IDConfigSections = ConfigSectionsID
                Else
                    ' A False result leaves ConfigSectionsID at 0, which is how a failed update
                    ' shows up in SaveAllConfigSections' count.
                    If Me.UpdateConfigSections(objConfigSections.IDConfigSections, objConfigSections.ConfigID, objConfigSections.Title, objConfigSections.Name, objConfigSections.Code, objConfigSections.EnumValue, objConfigSections.ConfigLink, objConfigSections.TitleField, objConfigSections.SearchField, objConfigSections.DescField, objConfigSections.FromField, objConfigSections.OrderBy, objConfigSections.PortalField, objConfigSections.IDField, objConfigSections.Release, objConfigSections.UseCTabIndex, objConfigSections.UseCTabID, objConfigSections.UseStartDir, objConfigSections.DefaultIcon, objConfigSections.Description, objConfigSections.GlobalType, objConfigSections.RecordStats, objConfigSections.TreeField, objConfigSections.ListField, objConfigSections.DateField, objConfigSections.ImageField, objConfigSections.CacheData, objConfigSections.AuthField, objConfigSections.PrintSrc, objConfigSections.ConfigTablesID, objConfigSections.PanelSrc, objConfigSections.XMLSrc, objConfigSections.ReleaseVal, objConfigSections.EditLink) Then
                        ConfigSectionsID = objConfigSections.IDConfigSections
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

            Return ConfigSectionsID
        End Function
    End Class
End Namespace
