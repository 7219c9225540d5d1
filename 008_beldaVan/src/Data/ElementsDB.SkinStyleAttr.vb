' Moves SkinStyles and SkinStyleAttr rows between SQL Server stored procedures and callers,
' returning new ids, flags, open readers, filled DataSets or arrays of Transport objects. Each
' method builds its own connection from ConnectionString and a stored-procedure command with typed
' parameters. It then either opens the connection and passes the command to
' ExecuteNonQueryAndClose or ExecuteReaderOrClose, or lets a SqlDataAdapter fill a DataSet.
' Object-level methods sit on top: SaveAllSkinStyleAttr loops over SaveSkinStyleAttr, which picks
' AddSkinStyleAttr or UpdateSkinStyleAttr, and the two OBJ array builders read the first table of
' the matching DataSet method. Each catch calls RaiseError when ThrowErrors is set, otherwise
' publishes through ExceptionManager, and then returns a fallback value. Option Strict Off lets
' Object column and parameter values be assigned straight to typed fields and return values.
Option Strict Off
Imports System
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data
    Partial Public Class ElementsDB
		Inherits Base

#Region " SkinStyles "

#Region " Custom Methods "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Copy a single SkinStyles
        ''' </summary>
        ''' <returns> Integer </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Wednesday, June 29, 2005	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function CopySkinStyles(ByVal IDSkinStyles As Integer) As Integer
            ' Duplicates one SkinStyles row inside the stored procedure and reports the new row's
            ' id through an output parameter. The copying itself happens on the server; this
            ' method only wires up the input id and reads back the result.
            Try
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_CopySkinStyles", conn)
                cmd.CommandType = CommandType.StoredProcedure

                ' The source id is the only input; its value is not checked here, so a missing or
                ' non-positive id is left to the procedure to handle.
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                cmd.Parameters.Add(paramIDSkinStyles)


                ' Output parameters carry no Value until the command has run, so the new id can
                ' only be read after ExecuteNonQueryAndClose returns.
                Dim paramNew_IDSkinStyles As New SqlParameter("@New_IDSkinStyles", SqlDbType.Int, 4)
                paramNew_IDSkinStyles.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramNew_IDSkinStyles)

                ' The connection must be open before the command executes; if Open throws, control
                ' goes straight to the catch and nothing is sent.
                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' With Option Strict Off the Object value is converted to Integer on return. If
                ' the procedure left the output as DBNull, that conversion throws inside the Try
                ' and the catch path runs instead.
                Return paramNew_IDSkinStyles.Value
            Catch ex As Exception
                ' If RaiseError returns rather than throwing, execution falls through to the
                ' fallback return below.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' In a function typed As Integer, Return Nothing yields 0, so callers see 0 rather
                ' than a null when the copy fails.
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select records from table
        '''   table used: SkinStyles
        ''' </summary>
        ''' <returns> SqlDataReader </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	6/21/2005	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSkinStylesSR() As SqlDataReader
            ' Returns a reader over every SkinStyles row. The connection is opened here but never
            ' closed in this method, so it stays open for as long as the reader is in use.
            Try
                '   Define and execute Command Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSkinStyles", conn)
                cmd.CommandType = CommandType.StoredProcedure
                conn.Open()
                ' The reader is handed back while the connection is still open. Reading it to the
                ' end and closing it is left to the caller.
                Return ExecuteReaderOrClose(cmd)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing is returned on failure, so callers must check for Nothing before calling
                ' Read.
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select records from table
        '''   table used: SkinStyles
        ''' </summary>
        ''' <returns> DataSet </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	6/21/2005	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSkinStylesDS() As DataSet
            ' Loads every SkinStyles row into a fresh DataSet. The adapter is given an unopened
            ' connection, which SqlDataAdapter.Fill opens and closes on its own.
            Try
                '   Define Connection Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                '   Define Data Adapter and Command Text (Stored Procedure)
                Dim da As New SqlDataAdapter("lgk_GetSkinStyles", conn)
                '   Define command type as Stored Procedure
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                '   Define Data Set
                Dim ds As New DataSet
                '   Fill Data Adapter with Stored Procedure command result
                da.Fill(ds)
                ' After Fill the connection is already back in its closed state, so this Close has
                ' nothing left to do. It is kept so the method never leaves a connection open.
                conn.Close()
                '   Return Data Set
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure the caller still gets a DataSet that holds one empty table named
                ' "blank". Code that indexes Tables(0), such as GetSkinStylesOBJ, then sees zero
                ' rows instead of an index error.
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select record from table by a unique key
        '''   table used: SkinStyles
        ''' </summary>
        ''' <param name="IDSkinStyles">Primary Key</param>
        ''' <returns> SqlDataReader </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	6/21/2005	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleSkinStyles(ByVal IDSkinStyles As Integer) As SqlDataReader
            ' Looks up one SkinStyles row by id and returns an open reader positioned before that
            ' row.
            Try
                '   Define and execute Command Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSingleSkinStyles", conn)
                cmd.CommandType = CommandType.StoredProcedure

                '   Define Parameters
                Dim paramIDSkinStyles As New SqlParameter("@IDSkinStyles", SqlDbType.Int, 4)
                paramIDSkinStyles.Value = IDSkinStyles
                cmd.Parameters.Add(paramIDSkinStyles)


                ' The connection must be open before the reader is created. It is not closed here
                ' because the returned reader still needs it.
                conn.Open()
                '   Execute Command
                Dim dr As SqlDataReader = ExecuteReaderOrClose(cmd)
                '   Return Reader
                Return dr
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Returns Nothing on any failure, including a failed Open. A successful call with
                ' an unknown id instead returns a reader whose first Read is False.
                Return Nothing
            End Try
        End Function

#End Region

#End Region

#Region " SkinStyleAttr "
        Public Function DeleteSkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Boolean
            ' Deletes one SkinStyleAttr row by id through the stored procedure.
            Try
                ' The result is fixed at True before anything runs. True therefore means only that
                ' execution finished without an exception; it does not say whether a row with that
                ' id existed.
                Dim returnValue As Boolean = True

                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_DeleteSkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                cmd.Parameters.Add(paramIDSkinStyleAttr)

                conn.Open()
                ' The affected-row count from the procedure is not inspected, so deleting an id
                ' that is already gone still returns True.
                ExecuteNonQueryAndClose(cmd)
                Return returnValue
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reached only after an exception, and only if RaiseError returns rather than
                ' throwing.
                Return False
            End Try
        End Function

        Public Function SaveAllSkinStyleAttr(ByRef objSkinStyleAttr() As Transport.SkinStyleAttr) As Integer
            ' A missing array returns -1. An empty array returns 0, so callers can tell "no array"
            ' apart from "nothing saved".
            If objSkinStyleAttr Is Nothing Then Return -1
            Dim intRecordsAffected As Integer = 0
            Dim obj As Transport.SkinStyleAttr
            Try
                ' Elements are saved one at a time in array order. Each successful save writes its
                ' id back onto that element, so after the call the caller's array holds the
                ' database ids.
                For Each obj In objSkinStyleAttr
                    ' Only saves that return a positive id are counted. For example, with three
                    ' elements where one is Nothing and two save cleanly, the method returns 2,
                    ' because SaveSkinStyleAttr returns 0 for Nothing.
                    If Me.SaveSkinStyleAttr(obj) > 0 Then
                        intRecordsAffected += 1
                    End If
                Next
            Catch ex As Exception
                ' An exception that escapes SaveSkinStyleAttr stops the loop. Later elements are
                ' not saved, and if RaiseError returns, the count reached so far is still
                ' returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            ' The result counts saved rows, not array length. Earlier rows stay saved even if a
            ' later one fails, because each element gets its own database call.
            Return intRecordsAffected
        End Function

#Region " Custom Methods "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select record from table by a unique key
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <param name="IDSkinStyleAttr">Primary Key</param>
        ''' <returns> SkinStyleAttr </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleSkinStyleAttrOBJ(ByVal IDSkinStyleAttr As Integer) As Transport.SkinStyleAttr
            ' Reads one SkinStyleAttr row and maps each column onto a Transport.SkinStyleAttr
            ' field by column name.
            Dim returnObject As Transport.SkinStyleAttr
            Try
                '   Define and execute Command Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSingleSkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure

                '   Define Parameters
                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                cmd.Parameters.Add(paramIDSkinStyleAttr)

                conn.Open()
                '   Execute Command
                Dim dr As SqlDataReader = ExecuteReaderOrClose(cmd)
                ' When the reader could not be created, the still-unassigned local is returned
                ' without reading anything.
                If dr Is Nothing Then
                    Return returnObject
                End If
                Try
                    ' Only the first row is used. If no row matches the id, Read is False and the
                    ' unassigned local is returned.
                    If dr.Read Then
                        ' The object exists before its fields are filled. If a column conversion
                        ' fails, for example on a DBNull, the catch runs and Nothing is returned
                        ' instead.
                        returnObject = New Transport.SkinStyleAttr()
                        returnObject.IDSkinStyleAttr = dr("IDSkinStyleAttr")
                        returnObject.SkinStylesID = dr("SkinStylesID")
                        returnObject.StyleType = dr("StyleType")
                        returnObject.StyleName = dr("StyleName")
                        returnObject.StyleAdjust = dr("StyleAdjust")
                        returnObject.StyleColor = dr("StyleColor")
                        returnObject.StyleFile = dr("StyleFile")
                        returnObject.StyleValue = dr("StyleValue")
                        returnObject.StyleDefinition = dr("StyleDefinition")
                        returnObject.Release = dr("Release")
                        returnObject.LastUpdated = dr("LastUpdated")

                    End If
                Finally
                    ' The Finally closes the reader whether the mapping succeeded or threw, so the
                    ' reader is never left open by this method.
                    If Not dr Is Nothing Then dr.Close()
                End Try
            Catch ex As Exception
                ' On both paths, the method returns Nothing.
                returnObject = Nothing
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' The single exit point returns whichever value the mapping left behind: a filled
            ' object on success, otherwise the unassigned or cleared local.
            Return returnObject
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select record from table by a unique key
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <param name="IDSkinStyleAttr">Primary Key</param>
        ''' <returns> DataSet </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleSkinStyleAttrDS(ByVal IDSkinStyleAttr As Integer) As DataSet
            ' Fills a DataSet with the one SkinStyleAttr row whose id matches, using the same
            ' procedure as the reader and object variants. Fill opens and closes the connection
            ' itself.
            Try
                '   Define Connection Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                '   Define Data Adapter and Command Text (Stored Procedure)
                Dim da As New SqlDataAdapter("lgk_GetSingleSkinStyleAttr", conn)
                '   Define command type as Stored Procedure
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                '   Define Parameters
                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                da.SelectCommand.Parameters.Add(paramIDSkinStyleAttr)

                '   Define Data Set
                Dim ds As New DataSet
                '   Fill Data Adapter with Stored Procedure command result
                da.Fill(ds)
                ' Fill has already returned the connection to its closed state, so this Close only
                ' keeps the method from ever leaving it open.
                conn.Close()
                '   Return Data Set
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' The fallback matches the other DataSet methods: one empty table named "blank",
                ' so Tables(0) is always present for callers.
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save a SkinStyleAttr. If the supplied IDSkinStyleAttr is invalid then to
        ''' a Add otherwise Update
        ''' </summary>
        ''' <param name="objSkinStyleAttr">SkinStyleAttr object to be saved</param>
        ''' <returns> Integer </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function SaveSkinStyleAttr(ByRef objSkinStyleAttr As Transport.SkinStyleAttr) As Integer
            ' Returns the saved row's id: the new id after an insert, the existing id after an
            ' update, or 0 when nothing was saved.
            Dim returnValue As Integer = 0
            ' A Nothing argument returns 0 at once, and SaveAllSkinStyleAttr does not count that
            ' result.
            If objSkinStyleAttr Is Nothing Then Return returnValue
            Try
                ' Any id of zero or below means the row is new. For example, an object with id 0
                ' or -1 is inserted, while one with id 12 is updated in place.
                If objSkinStyleAttr.IDSkinStyleAttr <= 0 Then
                    returnValue = Me.AddSkinStyleAttr(objSkinStyleAttr.SkinStylesID, objSkinStyleAttr.StyleType, objSkinStyleAttr.StyleName, objSkinStyleAttr.StyleAdjust, objSkinStyleAttr.StyleColor, objSkinStyleAttr.StyleFile, objSkinStyleAttr.StyleValue, objSkinStyleAttr.StyleDefinition, objSkinStyleAttr.Release)
                    ' The new id is written back to the caller's object. If the insert failed,
                    ' AddSkinStyleAttr yields 0, so the id becomes 0 and the next save tries the
                    ' insert again.
                    objSkinStyleAttr.IDSkinStyleAttr = returnValue
                Else
                    ' LastUpdated on the object is not passed on; both Add and Update stamp their
                    ' own time. The existing id becomes the result only when the update reports
                    ' True, so a failed update leaves the result at 0.
                    If Me.UpdateSkinStyleAttr(objSkinStyleAttr.IDSkinStyleAttr, objSkinStyleAttr.SkinStylesID, objSkinStyleAttr.StyleType, objSkinStyleAttr.StyleName, objSkinStyleAttr.StyleAdjust, objSkinStyleAttr.StyleColor, objSkinStyleAttr.StyleFile, objSkinStyleAttr.StyleValue, objSkinStyleAttr.StyleDefinition, objSkinStyleAttr.Release) Then
                        returnValue = objSkinStyleAttr.IDSkinStyleAttr
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception forces 0, even if an insert had already assigned an id before the
                ' failure.
                returnValue = 0
            End Try
            Return returnValue
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Insert a record into table
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <returns> int </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function AddSkinStyleAttr(ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer
            ' Inserts one SkinStyleAttr row and returns the id the stored procedure assigns. The
            ' caller supplies every column except the id and the timestamp.
            Try
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_AddSkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure

                ' The key is an output parameter: the procedure, not the caller, chooses the new
                ' id.
                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramIDSkinStyleAttr)
                Dim paramSkinStylesID As New SqlParameter("@SkinStylesID", SqlDbType.Int, 4)
                paramSkinStylesID.Value = SkinStylesID
                cmd.Parameters.Add(paramSkinStylesID)
                Dim paramStyleType As New SqlParameter("@StyleType", SqlDbType.Int, 4)
                paramStyleType.Value = StyleType
                cmd.Parameters.Add(paramStyleType)
                Dim paramStyleName As New SqlParameter("@StyleName", SqlDbType.NVarChar, 100)
                paramStyleName.Value = StyleName
                cmd.Parameters.Add(paramStyleName)
                Dim paramStyleAdjust As New SqlParameter("@StyleAdjust", SqlDbType.Int, 4)
                paramStyleAdjust.Value = StyleAdjust
                cmd.Parameters.Add(paramStyleAdjust)
                Dim paramStyleColor As New SqlParameter("@StyleColor", SqlDbType.NVarChar, 6)
                paramStyleColor.Value = StyleColor
                cmd.Parameters.Add(paramStyleColor)
                Dim paramStyleFile As New SqlParameter("@StyleFile", SqlDbType.NVarChar, 400)
                paramStyleFile.Value = StyleFile
                cmd.Parameters.Add(paramStyleFile)
                Dim paramStyleValue As New SqlParameter("@StyleValue", SqlDbType.NVarChar, 100)
                paramStyleValue.Value = StyleValue
                cmd.Parameters.Add(paramStyleValue)
                Dim paramStyleDefinition As New SqlParameter("@StyleDefinition", SqlDbType.NVarChar, 40)
                paramStyleDefinition.Value = StyleDefinition
                cmd.Parameters.Add(paramStyleDefinition)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                cmd.Parameters.Add(paramRelease)
                ' The caller never supplies LastUpdated; it is always set here.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now() is this application's local clock, not the database server's, and Add and
                ' Update both stamp their rows this way.
                paramLastUpdated.Value = Now()
                cmd.Parameters.Add(paramLastUpdated)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' The output value is converted to Integer on return. If the procedure did not set
                ' it, the DBNull conversion throws and the catch returns 0.
                Return paramIDSkinStyleAttr.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Return Nothing in an Integer function gives 0, which SaveSkinStyleAttr then
                ' writes back onto the object as its id.
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Update a record in table
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <returns> bool </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function UpdateSkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean
            ' Overwrites every editable column of one SkinStyleAttr row, chosen by its id, and
            ' stamps LastUpdated.
            Try
                ' True is fixed in advance, so it means only that no exception occurred, not that
                ' a row with this id was found and changed.
                Dim returnValue As Boolean = True

                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_UpdateSkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                cmd.Parameters.Add(paramIDSkinStyleAttr)
                Dim paramSkinStylesID As New SqlParameter("@SkinStylesID", SqlDbType.Int, 4)
                paramSkinStylesID.Value = SkinStylesID
                cmd.Parameters.Add(paramSkinStylesID)
                Dim paramStyleType As New SqlParameter("@StyleType", SqlDbType.Int, 4)
                paramStyleType.Value = StyleType
                cmd.Parameters.Add(paramStyleType)
                Dim paramStyleName As New SqlParameter("@StyleName", SqlDbType.NVarChar, 100)
                paramStyleName.Value = StyleName
                cmd.Parameters.Add(paramStyleName)
                Dim paramStyleAdjust As New SqlParameter("@StyleAdjust", SqlDbType.Int, 4)
                paramStyleAdjust.Value = StyleAdjust
                cmd.Parameters.Add(paramStyleAdjust)
                Dim paramStyleColor As New SqlParameter("@StyleColor", SqlDbType.NVarChar, 6)
                paramStyleColor.Value = StyleColor
                cmd.Parameters.Add(paramStyleColor)
                Dim paramStyleFile As New SqlParameter("@StyleFile", SqlDbType.NVarChar, 400)
                paramStyleFile.Value = StyleFile
                cmd.Parameters.Add(paramStyleFile)
                Dim paramStyleValue As New SqlParameter("@StyleValue", SqlDbType.NVarChar, 100)
                paramStyleValue.Value = StyleValue
                cmd.Parameters.Add(paramStyleValue)
                Dim paramStyleDefinition As New SqlParameter("@StyleDefinition", SqlDbType.NVarChar, 40)
                paramStyleDefinition.Value = StyleDefinition
                cmd.Parameters.Add(paramStyleDefinition)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                cmd.Parameters.Add(paramRelease)
                ' LastUpdated is refreshed on every update from the local clock, whether or not
                ' any column value actually changed.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now()
                cmd.Parameters.Add(paramLastUpdated)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' The procedure's affected-row count is not read, so an update against a missing
                ' id still returns True.
                Return returnValue
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Flip single SkinStyleAttr's Release Property
        ''' </summary>
        ''' <param name="IDSkinStyleAttr">IDSkinStyleAttr to be updated</param>
        ''' <returns> Integer </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function FlipSkinStyleAttrRelease(ByVal IDSkinStyleAttr As Integer) As Integer
            ' Asks the stored procedure to toggle the Release value of one row and returns the
            ' value the procedure reports afterward. The toggle logic lives entirely in the
            ' procedure.
            Try
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_FlipSkinStyleAttrRelease", conn)
                cmd.CommandType = CommandType.StoredProcedure
                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                cmd.Parameters.Add(paramIDSkinStyleAttr)
                ' @Release is output only, so the caller cannot choose the new value; it can only
                ' trigger the toggle.
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramRelease)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' The reported value is converted to Integer. If it comes back as DBNull, the
                ' conversion throws and the catch returns 0.
                Return paramRelease.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The fallback is 0, which callers cannot tell apart from a genuine Release value
                ' of 0.
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Copy a single SkinStyleAttr
        ''' </summary>
        ''' <returns> Integer </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function CopySkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Integer
            ' Duplicates one SkinStyleAttr row on the server and returns the new row's id from an
            ' output parameter.
            Try
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_CopySkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                cmd.Parameters.Add(paramIDSkinStyleAttr)


                ' The new id's name differs from the input's, so the source id and the copy's id
                ' can travel as separate parameters in one call.
                Dim paramNew_IDSkinStyleAttr As New SqlParameter("@New_IDSkinStyleAttr", SqlDbType.Int, 4)
                paramNew_IDSkinStyleAttr.Direction = ParameterDirection.Output
                cmd.Parameters.Add(paramNew_IDSkinStyleAttr)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)
                ' The conversion to Integer happens on return. A DBNull output makes it throw, and
                ' the catch then returns 0.
                Return paramNew_IDSkinStyleAttr.Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select records from table
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <returns> SqlDataReader </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSkinStyleAttrSR() As SqlDataReader
            ' Returns an open reader over every SkinStyleAttr row. The connection opened here is
            ' not closed by this method.
            Try
                '   Define and execute Command Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure
                conn.Open()
                ' The caller must read and close the reader; until then the connection stays open.
                Return ExecuteReaderOrClose(cmd)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Builds array of SkinStyles from a query of SkinStyles table
        ''' </summary>
        ''' <returns> SkinStyles() </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	5/28/2003	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSkinStylesOBJ() As Transport.SkinStyles()
            ' Builds an array of Transport.SkinStyles from the first table of GetSkinStylesDS, one
            ' element per row.
            Try
                Dim returnObject() As Transport.SkinStyles

                ' GetSkinStylesDS always hands back a DataSet with at least one table, so the
                ' Tables(0) access below does not fail after a load error.
                Dim ds As DataSet = GetSkinStylesDS()

                ' A DataView over the table gives the row count and the rows in the table's order.
                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    Dim counter As Integer
                    ' The array is sized to fit the rows exactly. For example, with 4 rows it gets
                    ' indexes 0 to 3, and counter, which starts at 0 by default, fills them in
                    ' order.
                    ReDim returnObject(dv.Count - 1)
                    For Each drv As DataRowView In dv
                        ' Column values are passed as Object and converted to the constructor's
                        ' parameter types because Option Strict Off. A DBNull in any column makes
                        ' this throw and sends control to the catch.
                        returnObject(counter) = New Transport.SkinStyles(drv.Item("IDSkinStyles"), drv.Item("SkinsID"), drv.Item("ConfigStylesID"), drv.Item("Title"), drv.Item("Name"), drv.Item("Release"), drv.Item("LastUpdated"))
                        counter += 1
                    Next
                    Return returnObject
                End If

                ' Zero rows, including the empty "blank" table from a failed load, return Nothing
                ' rather than an empty array, so callers must check for Nothing.
                Return Nothing
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Builds array of SkinStyleAttr from a query of SkinStyleAttr table
        ''' </summary>
        ''' <returns> SkinStyleAttr() </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	5/28/2003	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSkinStyleAttrOBJ() As Transport.SkinStyleAttr()
            ' Builds an array of Transport.SkinStyleAttr from every row of GetSkinStyleAttrDS, in
            ' the same way as GetSkinStylesOBJ.
            Try
                Dim returnObject() As Transport.SkinStyleAttr

                ' The DataSet method returns the "blank" fallback on failure, so Tables(0) always
                ' exists here.
                Dim ds As DataSet = GetSkinStyleAttrDS()

                Dim dv As New DataView(ds.Tables(0))
                ' Zero rows skip the loop and fall through to Return Nothing.
                If dv.Count > 0 Then
                    Dim counter As Integer
                    ReDim returnObject(dv.Count - 1)
                    For Each drv As DataRowView In dv
                        ' Arguments are passed in the constructor's positional order, so a change
                        ' to that constructor's signature must be matched here. Any DBNull column
                        ' throws and ends in the catch.
                        returnObject(counter) = New Transport.SkinStyleAttr(drv.Item("IDSkinStyleAttr"), drv.Item("SkinStylesID"), drv.Item("StyleType"), drv.Item("StyleName"), drv.Item("StyleAdjust"), drv.Item("StyleColor"), drv.Item("StyleFile"), drv.Item("StyleValue"), drv.Item("StyleDefinition"), drv.Item("Release"), drv.Item("LastUpdated"))
                        counter += 1
                    Next
                    Return returnObject
                End If

                ' No rows gives Nothing, not an empty array; a load failure that was published
                ' rather than raised ends up here too.
                Return Nothing
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select records from table
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <returns> DataSet </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSkinStyleAttrDS() As DataSet
            ' Loads every SkinStyleAttr row into a new DataSet; this is the source that
            ' GetSkinStyleAttrOBJ converts into objects.
            Try
                '   Define Connection Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                '   Define Data Adapter and Command Text (Stored Procedure)
                Dim da As New SqlDataAdapter("lgk_GetSkinStyleAttr", conn)
                '   Define command type as Stored Procedure
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                '   Define Data Set
                Dim ds As New DataSet
                '   Fill Data Adapter with Stored Procedure command result
                da.Fill(ds)
                conn.Close()
                '   Return Data Set
                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The one empty "blank" table keeps Tables(0) valid for GetSkinStyleAttrOBJ and
                ' other callers even after a failure.
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Select record from table by a unique key
        '''   table used: SkinStyleAttr
        ''' </summary>
        ''' <param name="IDSkinStyleAttr">Primary Key</param>
        ''' <returns> SqlDataReader </returns>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	Monday, July 05, 2004	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleSkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As SqlDataReader
            ' Looks up one SkinStyleAttr row by id and returns the open reader. This is the reader
            ' form of the lookup that GetSingleSkinStyleAttrOBJ maps into an object.
            Try
                '   Define and execute Command Object
                Dim conn As New SqlConnection(Me.ConnectionString)
                Dim cmd As New SqlCommand("lgk_GetSingleSkinStyleAttr", conn)
                cmd.CommandType = CommandType.StoredProcedure

                '   Define Parameters
                Dim paramIDSkinStyleAttr As New SqlParameter("@IDSkinStyleAttr", SqlDbType.Int, 4)
                paramIDSkinStyleAttr.Value = IDSkinStyleAttr
                cmd.Parameters.Add(paramIDSkinStyleAttr)

                ' The connection is opened here but not closed, because the returned reader still
                ' depends on it; the caller must close the reader.
                conn.Open()
                '   Execute Command
                Dim dr As SqlDataReader = ExecuteReaderOrClose(cmd)
                '   Return Reader
                Return dr
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function
#End Region

#End Region

    End Class
End Namespace
