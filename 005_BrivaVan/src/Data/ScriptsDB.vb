' Provides stored-procedure access for four record kinds (script blocks, script events, scripts
' and script links), and each kind gets the same family of calls: delete, save one or many, read
' one as an object, DataSet or reader, read a list, add, update, flip the release and copy. The
' constructor passes the connection string to the base class and validates a license, which is
' kept in _license until Dispose releases it. Save methods choose between Add and Update by the
' record's ID and write a new ID back into the object; SaveAll methods loop over Save; list-object
' methods map the rows of the list-DataSet methods into arrays. Each data method builds a fresh
' SqlConnection from the inherited mConnection. Most methods catch errors and route them to
' RaiseError or ExceptionManager.Publish according to ThrowErrors, then report failure with a
' fixed value; the reader methods and the list-DataSet methods have no handler, so their errors
' reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Transport
Imports System.ComponentModel
Imports Xheo.Licensing
Namespace Data


''' <summary>
''' LicenseManager.Validate in the constructor asks the provider named here whether this type may be
''' used; if the provider grants no license, Validate throws LicenseException and no instance is
''' created.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class ScriptsDB

    Inherits beldaVan.Data.Base

#Region "Declarations"

    ''' <summary>
    ''' Holds the license granted in the constructor so it can be released when the object is
    ''' disposed with disposing set to True.
    ''' </summary>
    Dim _license As License = Nothing

    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The license is released only on the managed path. The field is set to Nothing
        ' afterwards, so a second Dispose call skips the release instead of disposing the same
        ' license again.
        If disposing Then
            If Not (_license Is Nothing) Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub
#End Region

    Public Sub New(ByVal theConnection As String)

        ' The connection string goes to the base class first; every data method below builds its
        ' connection from the inherited mConnection rather than from a field of this class.
        MyBase.New(theConnection)
        ' Validation runs after the base setup, so an unlicensed caller gets an exception from New
        ' before any data method can be reached.
        _license = LicenseManager.Validate(GetType(ScriptsDB), Me)

    End Sub

#Region "ScriptBlocks"

    ' <summary>
    ' Deletes ScriptBlocks
    ' </summary>
    ' <returns>True Succedded</returns>
    ' <remarks>Requires SP: lgk_DeleteScriptBlocks</remarks>
    Public Function DeleteScriptBlocks(ByVal IDScriptBlocks As Integer) As Boolean
        ' The result starts True and only the catch clears it. True therefore means the procedure
        ' ran without raising an exception; it does not show that a row with this ID existed,
        ' because the value returned by the execute helper is discarded.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_DeleteScriptBlocks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramIDScriptBlocks.Value = IDScriptBlocks
            sqlComm.Parameters.Add(paramIDScriptBlocks)

            ' A SqlCommand can only execute on an open connection, so Open must come before the
            ' inherited helper runs the command; moving it after the helper call would make every
            ' delete fail into the catch.
            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            ' ThrowErrors picks how the error is reported: it goes to the inherited RaiseError
            ' when the flag is set, otherwise it is published through the Exception Management
            ' block. Whenever control comes back to this handler, the method reports failure.
            ' Every other handler in the class follows this same pattern.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Save or add all ScriptBlocks to the list
    ' </summary>
    ' <returns>Integer [Count of valid saved objects]</returns>
    ' <remarks>Provides Error Handling on the ScriptBlocks Level</remarks>
    Public Function SaveAllScriptBlocks(ByRef objScriptBlocks As ScriptBlocks()) As Integer
        ' A Nothing array returns -1, which a caller can tell apart from an empty array: that
        ' returns 0 because the loop body never runs.
        If objScriptBlocks Is Nothing Then
            Return -1
        End If
        Dim ix As Integer = 0
        Dim objScriptBlock As ScriptBlocks
        Try
            ' Each element goes through SaveScriptBlocks, which has its own handler and returns 0
            ' on failure, so a failed element is usually just not counted while the loop goes on.
            ' Example: three blocks where the second update fails return 2. A Nothing element also
            ' returns 0 and is skipped. Since the elements are objects, an ID assigned by an add
            ' is written into the instance held in the caller's array.
            For Each objScriptBlock In objScriptBlocks
                If Me.SaveScriptBlocks(objScriptBlock) > 0 Then
                    ix += 1
                End If
            Next
        Catch ex As Exception
            ' Only an exception that escapes SaveScriptBlocks lands here; the loop stops at that
            ' element and the count gathered so far is returned.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return ix
    End Function

    ' <summary>
    ' Gets a singleScriptBlocks Object
    ' </summary>
    Public Function GetSingleScriptBlocksOBJ(ByVal IDScriptBlocks As Integer) As ScriptBlocks
        ' Stays Nothing unless a row is read, so an unknown ID, a Nothing reader and a failed
        ' query all give the caller Nothing.
        Dim objScriptBlocks As ScriptBlocks
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_GetSingleScriptBlocks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramIDScriptBlocks.Value = IDScriptBlocks
            sqlComm.Parameters.Add(paramIDScriptBlocks)

            sqlconn.Open()

            Dim dr As SqlDataReader = ExecuteReaderOrClose(sqlComm)
            Try
            If Not dr Is Nothing Then
                ' Read is called once, so only the first row is mapped even if the procedure
                ' returns several rows for this ID.
                If dr.Read() Then
                    objScriptBlocks = New ScriptBlocks

                    ' CType cannot convert DBNull, so every column read here must be non-NULL. On
                    ' a NULL the catch runs, and Nothing is returned instead of the partly filled
                    ' object.
                    objScriptBlocks.IDScriptBlocks = CType(dr("IDScriptBlocks"), Integer)
                    objScriptBlocks.ScriptsID = CType(dr("ScriptsID"), Integer)
                    objScriptBlocks.Title = CType(dr("Title"), String)
                    objScriptBlocks.ScriptType = CType(dr("ScriptType"), Integer)
                    objScriptBlocks.ScriptBody = CType(dr("ScriptBody"), String)

                    objScriptBlocks.Release = CType(dr("Release"), Integer)
                    objScriptBlocks.LastUpdated = CType(dr("LastUpdated"), Date)

                End If
            End If
            Finally
            ' The Finally closes the reader both after a normal mapping and when a cast throws,
            ' and it runs before the outer catch handles that exception.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objScriptBlocks = Nothing
        End Try
        Return objScriptBlocks
    End Function

    ' <summary>
    ' Gets a single ScriptBlocksDataset
    ' </summary>
    Public Function GetSingleScriptBlocksDS(ByVal IDScriptBlocks As Integer) As DataSet
        ' There is no explicit Open. SqlDataAdapter.Fill opens a closed connection and closes it
        ' again itself, so by the time the Close below runs the connection is already closed.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlCommDA As New SqlDataAdapter("lgk_GetSingleScriptBlocks", sqlconn)
            sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramaIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramaIDScriptBlocks.Value = IDScriptBlocks
            sqlCommDA.SelectCommand.Parameters.Add(paramaIDScriptBlocks)

            Dim dsScriptBlocks As New DataSet

            ' Fill adds one DataTable for each result set the procedure returns; when no row
            ' matches, the table is still created but holds no rows.
            sqlCommDA.Fill(dsScriptBlocks)
            sqlconn.Close()

            Return dsScriptBlocks
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure the method returns a DataSet holding one empty table named blank.
            ' Tables(0) therefore exists in both the failure case and the no-match case, and in
            ' both cases it has no rows.
            Dim dsScriptBlocks As New DataSet
            dsScriptBlocks.Tables.Add(New DataTable("blank"))
            Return dsScriptBlocks
        End Try
    End Function

    ' <summary>
    ' Saves a Save or Add ScriptBlocks
    ' </summary>
    ' <returns>New ScriptBlocks ID or Existing or 0 Failed</returns>
    Public Function SaveScriptBlocks(ByRef objScriptBlocks As ScriptBlocks) As Integer
        ' Results: the new ID after an add, the existing ID after a successful update, and 0 when
        ' the object is Nothing or any step fails.
        Dim RetVal As Integer = 0
        If objScriptBlocks Is Nothing Then
            Return RetVal
        End If

        Try
            ' An ID of zero or below marks a record that is not stored yet. Example: a block with
            ' ID 0 goes to AddScriptBlocks. If the procedure returns 57, the object's ID becomes
            ' 57 and 57 is returned, so a later Save on the same object updates it instead of
            ' adding it again.
            If objScriptBlocks.IDScriptBlocks <= 0 Then
                RetVal = AddScriptBlocks(objScriptBlocks.ScriptsID, objScriptBlocks.Title, objScriptBlocks.ScriptType, objScriptBlocks.ScriptBody, objScriptBlocks.Release)
                ' The ID is written back even when AddScriptBlocks returned 0, so a failed add
                ' leaves the object marked as new and a retry adds it again.
                objScriptBlocks.IDScriptBlocks = RetVal
            Else
                ' LastUpdated is not taken from the object; the add and update methods stamp it
                ' themselves. An update that raises no exception counts as success, and then the
                ' object's own ID is the result.
                If UpdateScriptBlocks(objScriptBlocks.IDScriptBlocks, objScriptBlocks.ScriptsID, objScriptBlocks.Title, objScriptBlocks.ScriptType, objScriptBlocks.ScriptBody, objScriptBlocks.Release) Then
                    RetVal = objScriptBlocks.IDScriptBlocks
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            RetVal = 0
        End Try

        Return RetVal
    End Function

    ' <summary>
    ' Gets the array of ScriptBlocksArray
    ' </summary>
    Public Function GetScriptBlocksOBJ(Optional ByVal ScriptsID As Integer = -1) As ScriptBlocks()

        ' GetScriptBlocksDS has no handler of its own, so a database error raised inside it is
        ' caught here and becomes Nothing. ScriptsID is passed on unchanged, including the default
        ' -1.
        Try
            Dim dsScriptBlocks As DataSet = GetScriptBlocksDS(ScriptsID)

            ' Only the first table is read. The DataView has no sort or filter set, so it lists
            ' the rows in the order the table holds them.
            Dim dv As DataView = New DataView(dsScriptBlocks.Tables(0))

            ' Zero rows return Nothing rather than an empty array, so callers must test for
            ' Nothing before using Length or For Each on the result.
            If dv.Count > 0 Then
                ' VB array bounds are upper indexes: for 4 rows, New ScriptBlocks(3) {} has slots
                ' 0 to 3, and i fills them in view order.
                Dim objScriptBlocks As ScriptBlocks() = New ScriptBlocks(dv.Count - 1) {}
                Dim i As Integer = 0
                Dim drv As DataRowView
                For Each drv In dv
                    ' Every column is cast with CType, so a DBNull in any row throws. The whole
                    ' call then returns Nothing instead of an array with some slots filled.
                    objScriptBlocks(i) = New ScriptBlocks(CType(drv("IDScriptBlocks"), Integer), CType(drv("ScriptsID"), Integer), CType(drv("Title"), String), CType(drv("ScriptType"), Integer), CType(drv("ScriptBody"), String), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
                    i += 1
                Next
                Return objScriptBlocks
            End If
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

    ' <summary>
    ' Adds a new ScriptBlocks
    ' </summary>
    ' <returns>New ScriptBlocks ID or 0 Failed</returns>
    Public Function AddScriptBlocks(ByVal ScriptsID As Integer, ByVal Title As String, ByVal ScriptType As Integer, ByVal ScriptBody As String, ByVal Release As Integer) As Integer
        ' @IDScriptBlocks is an output parameter. It holds no value until the procedure has run,
        ' which is why it is read only after the command executes.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_AddScriptBlocks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramIDScriptBlocks.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramIDScriptBlocks)

            Dim paramScriptsID As New SqlParameter("@ScriptsID", SqlDbType.Int, 4)
            paramScriptsID.Value = ScriptsID
            sqlComm.Parameters.Add(paramScriptsID)
            ' Declared sizes limit what is sent: Title is NVarChar(150) and ScriptBody is
            ' NVarChar(4000), and SqlClient sends no more than Size characters of a longer input
            ' string.
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            ' If Title is Nothing, the parameter Value is Nothing rather than DBNull. SqlClient
            ' then treats the parameter as not supplied, so the procedure's default applies, or
            ' the call fails into the catch if the parameter has no default.
            paramTitle.Value = Title
            sqlComm.Parameters.Add(paramTitle)
            Dim paramScriptType As New SqlParameter("@ScriptType", SqlDbType.Int, 4)
            paramScriptType.Value = ScriptType
            sqlComm.Parameters.Add(paramScriptType)
            Dim paramScriptBody As New SqlParameter("@ScriptBody", SqlDbType.NVarChar, 4000)
            paramScriptBody.Value = ScriptBody
            sqlComm.Parameters.Add(paramScriptBody)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The stamp is the local date and time at the moment of the call, taken from Now(),
            ' and never a value supplied by the caller.
            paramLastUpdated.Value = Now()
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            ' If the procedure left the output NULL, CType cannot convert DBNull to Integer and
            ' throws, and the catch turns that into the 0 result.
            Return CType(paramIDScriptBlocks.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Updates a ScriptBlocks
    ' </summary>
    ' <returns>True Succedded</returns>
    Public Function UpdateScriptBlocks(ByVal IDScriptBlocks As Integer, ByVal ScriptsID As Integer, ByVal Title As String, ByVal ScriptType As Integer, ByVal ScriptBody As String, ByVal Release As Integer) As Boolean
        ' Takes the same parameters as the add, but @IDScriptBlocks is an input that names the row
        ' to change, and LastUpdated is again stamped from Now(). As with the delete, success only
        ' means that no exception occurred.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_UpdateScriptBlocks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramIDScriptBlocks.Value = IDScriptBlocks
            sqlComm.Parameters.Add(paramIDScriptBlocks)

            Dim paramScriptsID As New SqlParameter("@ScriptsID", SqlDbType.Int, 4)
            paramScriptsID.Value = ScriptsID
            sqlComm.Parameters.Add(paramScriptsID)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            sqlComm.Parameters.Add(paramTitle)
            Dim paramScriptType As New SqlParameter("@ScriptType", SqlDbType.Int, 4)
            paramScriptType.Value = ScriptType
            sqlComm.Parameters.Add(paramScriptType)
            Dim paramScriptBody As New SqlParameter("@ScriptBody", SqlDbType.NVarChar, 4000)
            paramScriptBody.Value = ScriptBody
            sqlComm.Parameters.Add(paramScriptBody)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now()
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Flips ScriptBlocks Release Number
    ' </summary>
    ' <returns>New Release Number Failed 0</returns>
    ' <remarks>Requires SP: lgk_FlipScriptBlocksRelease</remarks>
    Public Function FlipScriptBlocksRelease(ByVal IDScriptBlocks As Integer) As Integer
        ' The procedure works out the new release and returns it through the @Release output
        ' parameter; this method sends only the ID. Any error, including a NULL output that CType
        ' cannot convert, yields 0.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_FlipScriptBlocksRelease", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramIDScriptBlocks.Value = IDScriptBlocks
            sqlComm.Parameters.Add(paramIDScriptBlocks)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramRelease)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramRelease.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ' <summary>
    ' Copies ScriptBlocks to a new copy
    ' </summary>
    ' <returns>New ScriptBlocks ID or Existing or 0 Failed</returns>
    ' <remarks>Requires SP: lgk_CopyScriptBlocks</remarks>
    Public Function CopyScriptBlocks(ByVal IDScriptBlocks As Integer) As Integer
        ' The source ID goes in and the copy's ID comes back through @New_IDScriptBlocks. Only the
        ' database is touched, so an in-memory ScriptBlocks object that holds the source ID is
        ' unchanged.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_CopyScriptBlocks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
            paramIDScriptBlocks.Value = IDScriptBlocks
            sqlComm.Parameters.Add(paramIDScriptBlocks)

            Dim paramNew_IDScriptBlocks As New SqlParameter("@New_IDScriptBlocks", SqlDbType.Int, 4)
            paramNew_IDScriptBlocks.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramNew_IDScriptBlocks)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramNew_IDScriptBlocks.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Gets an array of ScriptBlocksSr
    ' </summary>
    Public Function GetScriptBlocksSR(Optional ByVal ScriptsID As Integer = -1) As SqlDataReader
        ' Errors reach the caller directly; if no reader is made, the connection is closed first.
        ' The reader it returns owns an open connection through CloseConnection. The caller must
        ' close the reader, or the connection stays open.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetScriptBlocks", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramScriptsID As New SqlParameter("@ScriptsID", SqlDbType.Int, 4)
        paramScriptsID.Value = ScriptsID
        sqlComm.Parameters.Add(paramScriptsID)

        sqlconn.Open()
        Return ExecuteReaderOrClose(sqlComm)
    End Function


    ' <summary>
    ' Gets an array of ScriptBlocksDs
    ' </summary>
    Public Function GetScriptBlocksDS(Optional ByVal ScriptsID As Integer = -1) As DataSet
        ' There is no Try here, so an exception from Fill reaches the caller; for
        ' GetScriptBlocksOBJ, that caller's handler turns it into Nothing. Fill opens and closes
        ' the connection on its own.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlCommDA As New SqlDataAdapter("lgk_GetScriptBlocks", sqlconn)
        sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim paramScriptsID As New SqlParameter("@ScriptsID", SqlDbType.Int, 4)
        paramScriptsID.Value = ScriptsID
        sqlCommDA.SelectCommand.Parameters.Add(paramScriptsID)

        Dim dsScriptBlocks As New DataSet

        sqlCommDA.Fill(dsScriptBlocks)
        sqlconn.Close()

        Return dsScriptBlocks
    End Function


    ' <summary>
    ' Gets a single ScriptBlocks Sr
    ' </summary>
    Public Function GetSingleScriptBlocks(ByVal IDScriptBlocks As Integer) As SqlDataReader
        ' Runs the same procedure as GetSingleScriptBlocksOBJ but hands back the open reader, so
        ' the caller maps the columns and must close the reader. With no handler, errors go
        ' straight to the caller.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetSingleScriptBlocks", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramIDScriptBlocks As New SqlParameter("@IDScriptBlocks", SqlDbType.Int, 4)
        paramIDScriptBlocks.Value = IDScriptBlocks
        sqlComm.Parameters.Add(paramIDScriptBlocks)

        sqlconn.Open()

        Return ExecuteReaderOrClose(sqlComm)
    End Function

#End Region
#Region "ScriptEvents"

    ' <summary>
    ' Deletes ScriptEvents
    ' </summary>
    ' <returns>True Succedded</returns>
    ' <remarks>Requires SP: lgk_DeleteScriptEvents</remarks>
    Public Function DeleteScriptEvents(ByVal IDScriptEvents As Integer) As Boolean
        ' Follows DeleteScriptBlocks: True unless the procedure or the connection raised an
        ' exception.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_DeleteScriptEvents", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramIDScriptEvents.Value = IDScriptEvents
            sqlComm.Parameters.Add(paramIDScriptEvents)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Save or add all ScriptEvents to the list
    ' </summary>
    ' <returns>Integer [Count of valid saved objects]</returns>
    ' <remarks>Provides Error Handling on the ScriptEvents Level</remarks>
    Public Function SaveAllScriptEvents(ByRef objScriptEvents As ScriptEvents()) As Integer
        ' Returns -1 for a Nothing array; otherwise returns the number of events for which
        ' SaveScriptEvents gave a positive ID. Example: five events with two failures give 3.
        If objScriptEvents Is Nothing Then
            Return -1
        End If
        Dim ix As Integer = 0
        Dim objScriptEvent As ScriptEvents
        Try
            For Each objScriptEvent In objScriptEvents
                ' New IDs from adds are written into the event objects inside the caller's array,
                ' because SaveScriptEvents sets the ID on the instance it receives.
                If Me.SaveScriptEvents(objScriptEvent) > 0 Then
                    ix += 1
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return ix
    End Function

    ' <summary>
    ' Gets a singleScriptEvents Object
    ' </summary>
    Public Function GetSingleScriptEventsOBJ(ByVal IDScriptEvents As Integer) As ScriptEvents
        ' Returns Nothing for a missing ID or any error; otherwise returns an object built from
        ' the first row only.
        Dim objScriptEvents As ScriptEvents
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_GetSingleScriptEvents", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramIDScriptEvents.Value = IDScriptEvents
            sqlComm.Parameters.Add(paramIDScriptEvents)

            sqlconn.Open()

            Dim dr As SqlDataReader = ExecuteReaderOrClose(sqlComm)
            Try
            If Not dr Is Nothing Then
                If dr.Read() Then
                    ' CreatedDate and CreatedByUsersID are read back from the row, so the object
                    ' carries whatever the stored record holds, not values set at creation in
                    ' memory.
                    objScriptEvents = New ScriptEvents

                    ' All ten columns must be non-NULL. A NULL makes CType throw, and Nothing is
                    ' returned instead of the partly filled object.
                    objScriptEvents.IDScriptEvents = CType(dr("IDScriptEvents"), Integer)
                    objScriptEvents.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                    objScriptEvents.CreatedDate = CType(dr("CreatedDate"), Date)
                    objScriptEvents.Title = CType(dr("Title"), String)
                    objScriptEvents.ScriptName = CType(dr("ScriptName"), String)
                    objScriptEvents.ScriptFunction = CType(dr("ScriptFunction"), String)
                    objScriptEvents.ScriptType = CType(dr("ScriptType"), Integer)
                    objScriptEvents.PortalID = CType(dr("PortalID"), Integer)
                    objScriptEvents.Release = CType(dr("Release"), Integer)
                    objScriptEvents.LastUpdated = CType(dr("LastUpdated"), Date)

                End If
            End If
            Finally
            ' The reader is closed here even when one of the ten casts throws.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objScriptEvents = Nothing
        End Try
        Return objScriptEvents
    End Function

    ' <summary>
    ' Gets a single ScriptEventsDataset
    ' </summary>
    Public Function GetSingleScriptEventsDS(ByVal IDScriptEvents As Integer) As DataSet
        ' Fill manages the connection itself, opening and closing it, so no Open is needed before
        ' it.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlCommDA As New SqlDataAdapter("lgk_GetSingleScriptEvents", sqlconn)
            sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramaIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramaIDScriptEvents.Value = IDScriptEvents
            sqlCommDA.SelectCommand.Parameters.Add(paramaIDScriptEvents)

            Dim dsScriptEvents As New DataSet

            sqlCommDA.Fill(dsScriptEvents)
            sqlconn.Close()

            Return dsScriptEvents
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A DataSet with a single empty blank table is the failure result, so the caller can
            ' still index Tables(0).
            Dim dsScriptEvents As New DataSet
            dsScriptEvents.Tables.Add(New DataTable("blank"))
            Return dsScriptEvents
        End Try
    End Function

    ' <summary>
    ' Saves a Save or Add ScriptEvents
    ' </summary>
    ' <returns>New ScriptEvents ID or Existing or 0 Failed</returns>
    Public Function SaveScriptEvents(ByRef objScriptEvents As ScriptEvents) As Integer
        ' Nothing returns 0 without touching the database.
        Dim RetVal As Integer = 0
        If objScriptEvents Is Nothing Then
            Return RetVal
        End If

        Try
            ' Unlike the script-block save, CreatedByUsersID and CreatedDate come from the object
            ' and are sent on update as well, so an update rewrites them with whatever the object
            ' holds. Example: an event with ID 0 is added and receives its new ID; an event with
            ' ID 9 is updated and 9 is returned on success.
            If objScriptEvents.IDScriptEvents <= 0 Then
                RetVal = AddScriptEvents(objScriptEvents.CreatedByUsersID, objScriptEvents.CreatedDate, objScriptEvents.Title, objScriptEvents.ScriptName, objScriptEvents.ScriptFunction, objScriptEvents.ScriptType, objScriptEvents.PortalID, objScriptEvents.Release)
                ' A failed add stores 0 here, so the object stays marked as new.
                objScriptEvents.IDScriptEvents = RetVal
            Else
                If UpdateScriptEvents(objScriptEvents.IDScriptEvents, objScriptEvents.CreatedByUsersID, objScriptEvents.CreatedDate, objScriptEvents.Title, objScriptEvents.ScriptName, objScriptEvents.ScriptFunction, objScriptEvents.ScriptType, objScriptEvents.PortalID, objScriptEvents.Release) Then
                    RetVal = objScriptEvents.IDScriptEvents
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            RetVal = 0
        End Try

        Return RetVal
    End Function

    ' <summary>
    ' Gets the array of ScriptEventsArray
    ' </summary>
    Public Function GetScriptEventsOBJ(Optional ByVal PortalID As Integer = -1) As ScriptEvents()

        Try
            ' The list is filtered by PortalID, which defaults to -1 and is passed through
            ' unchanged. Errors from GetScriptEventsDS are caught by this method's handler.
            Dim dsScriptEvents As DataSet = GetScriptEventsDS(PortalID)

            Dim dv As DataView = New DataView(dsScriptEvents.Tables(0))

            ' No rows means Nothing, not an empty array.
            If dv.Count > 0 Then
                Dim objScriptEvents As ScriptEvents() = New ScriptEvents(dv.Count - 1) {}
                Dim i As Integer = 0
                Dim drv As DataRowView
                For Each drv In dv
                    ' The constructor arguments follow the column order shown; a DBNull in any of
                    ' the ten columns makes CType throw, and the call returns Nothing.
                    objScriptEvents(i) = New ScriptEvents(CType(drv("IDScriptEvents"), Integer), CType(drv("CreatedByUsersID"), Integer), CType(drv("CreatedDate"), Date), CType(drv("Title"), String), CType(drv("ScriptName"), String), CType(drv("ScriptFunction"), String), CType(drv("ScriptType"), Integer), CType(drv("PortalID"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
                    i += 1
                Next
                Return objScriptEvents
            End If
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

    ' <summary>
    ' Adds a new ScriptEvents
    ' </summary>
    ' <returns>New ScriptEvents ID or 0 Failed</returns>
    Public Function AddScriptEvents(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptName As String, ByVal ScriptFunction As String, ByVal ScriptType As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_AddScriptEvents", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            ' The new event ID is produced by the procedure through this output parameter and read
            ' after execution.
            Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramIDScriptEvents.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramIDScriptEvents)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            sqlComm.Parameters.Add(paramCreatedByUsersID)
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            sqlComm.Parameters.Add(paramCreatedDate)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            sqlComm.Parameters.Add(paramTitle)
            ' ScriptName and ScriptFunction are each NVarChar(50), so only their first 50
            ' characters are sent; Title allows 150.
            Dim paramScriptName As New SqlParameter("@ScriptName", SqlDbType.NVarChar, 50)
            paramScriptName.Value = ScriptName
            sqlComm.Parameters.Add(paramScriptName)
            Dim paramScriptFunction As New SqlParameter("@ScriptFunction", SqlDbType.NVarChar, 50)
            paramScriptFunction.Value = ScriptFunction
            sqlComm.Parameters.Add(paramScriptFunction)
            Dim paramScriptType As New SqlParameter("@ScriptType", SqlDbType.Int, 4)
            paramScriptType.Value = ScriptType
            sqlComm.Parameters.Add(paramScriptType)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            sqlComm.Parameters.Add(paramPortalID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' DateTime.Today carries midnight as its time of day, so LastUpdated here records the
            ' date only, while the script-block and script-link methods stamp the full time from
            ' Now().
            paramLastUpdated.Value = DateTime.Today
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
            ' A NULL output makes this cast throw, and the caller then receives 0.
            Return CType(paramIDScriptEvents.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Updates a ScriptEvents
    ' </summary>
    ' <returns>True Succedded</returns>
    Public Function UpdateScriptEvents(ByVal IDScriptEvents As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptName As String, ByVal ScriptFunction As String, ByVal ScriptType As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
        ' Sends every field, including the creation fields, with LastUpdated stamped from
        ' DateTime.Today. The result is True whenever no exception occurs.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_UpdateScriptEvents", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramIDScriptEvents.Value = IDScriptEvents
            sqlComm.Parameters.Add(paramIDScriptEvents)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            sqlComm.Parameters.Add(paramCreatedByUsersID)
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            sqlComm.Parameters.Add(paramCreatedDate)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            sqlComm.Parameters.Add(paramTitle)
            Dim paramScriptName As New SqlParameter("@ScriptName", SqlDbType.NVarChar, 50)
            paramScriptName.Value = ScriptName
            sqlComm.Parameters.Add(paramScriptName)
            Dim paramScriptFunction As New SqlParameter("@ScriptFunction", SqlDbType.NVarChar, 50)
            paramScriptFunction.Value = ScriptFunction
            sqlComm.Parameters.Add(paramScriptFunction)
            Dim paramScriptType As New SqlParameter("@ScriptType", SqlDbType.Int, 4)
            paramScriptType.Value = ScriptType
            sqlComm.Parameters.Add(paramScriptType)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            sqlComm.Parameters.Add(paramPortalID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = DateTime.Today
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Flips ScriptEvents Release Number
    ' </summary>
    ' <returns>New Release Number Failed 0</returns>
    ' <remarks>Requires SP: lgk_FlipScriptEventsRelease</remarks>
    Public Function FlipScriptEventsRelease(ByVal IDScriptEvents As Integer) As Integer
        ' The release value is decided by the procedure and returned through @Release; the method
        ' returns 0 when anything fails.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_FlipScriptEventsRelease", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramIDScriptEvents.Value = IDScriptEvents
            sqlComm.Parameters.Add(paramIDScriptEvents)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramRelease)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramRelease.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ' <summary>
    ' Copies ScriptEvents to a new copy
    ' </summary>
    ' <returns>New ScriptEvents ID or Existing or 0 Failed</returns>
    ' <remarks>Requires SP: lgk_CopyScriptEvents</remarks>
    Public Function CopyScriptEvents(ByVal IDScriptEvents As Integer) As Integer
        ' Returns the ID the procedure assigns to the copy, read from @New_IDScriptEvents, or 0 on
        ' error.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_CopyScriptEvents", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
            paramIDScriptEvents.Value = IDScriptEvents
            sqlComm.Parameters.Add(paramIDScriptEvents)

            Dim paramNew_IDScriptEvents As New SqlParameter("@New_IDScriptEvents", SqlDbType.Int, 4)
            paramNew_IDScriptEvents.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramNew_IDScriptEvents)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramNew_IDScriptEvents.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Gets an array of ScriptEventsSr
    ' </summary>
    Public Function GetScriptEventsSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        ' Returns an open reader for the PortalID filter; as with the other SR methods, the caller
        ' closes it, and exceptions are not caught here.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetScriptEvents", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        sqlComm.Parameters.Add(paramPortalID)

        sqlconn.Open()
        Return ExecuteReaderOrClose(sqlComm)
    End Function


    ' <summary>
    ' Gets an array of ScriptEventsDs
    ' </summary>
    Public Function GetScriptEventsDS(Optional ByVal PortalID As Integer = -1) As DataSet
        ' Feeds GetScriptEventsOBJ. Errors are not handled here, and Fill opens and closes the
        ' connection itself.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlCommDA As New SqlDataAdapter("lgk_GetScriptEvents", sqlconn)
        sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        sqlCommDA.SelectCommand.Parameters.Add(paramPortalID)

        Dim dsScriptEvents As New DataSet

        sqlCommDA.Fill(dsScriptEvents)
        sqlconn.Close()

        Return dsScriptEvents
    End Function


    ' <summary>
    ' Gets a single ScriptEvents Sr
    ' </summary>
    Public Function GetSingleScriptEvents(ByVal IDScriptEvents As Integer) As SqlDataReader
        ' Hands the caller an open single-row reader; the caller must close it.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetSingleScriptEvents", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramIDScriptEvents As New SqlParameter("@IDScriptEvents", SqlDbType.Int, 4)
        paramIDScriptEvents.Value = IDScriptEvents
        sqlComm.Parameters.Add(paramIDScriptEvents)

        sqlconn.Open()

        Return ExecuteReaderOrClose(sqlComm)
    End Function

#End Region
#Region "Scripts"

    ' <summary>
    ' Deletes Scripts
    ' </summary>
    ' <returns>True Succedded</returns>
    ' <remarks>Requires SP: lgk_DeleteScripts</remarks>
    Public Function DeleteScripts(ByVal IDScripts As Integer) As Boolean
        ' The result is True unless an exception was raised; it does not check whether a script
        ' row existed.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_DeleteScripts", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramIDScripts.Value = IDScripts
            sqlComm.Parameters.Add(paramIDScripts)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Save or add all Scripts to the list
    ' </summary>
    ' <returns>Integer [Count of valid saved objects]</returns>
    ' <remarks>Provides Error Handling on the Scripts Level</remarks>
    Public Function SaveAllScripts(ByRef objScripts As Scripts()) As Integer
        ' Counts only the scripts whose SaveScripts result is positive; a Nothing array gives -1
        ' and an empty one gives 0.
        If objScripts Is Nothing Then
            Return -1
        End If
        Dim ix As Integer = 0
        Dim objScript As Scripts
        Try
            For Each objScript In objScripts
                If Me.SaveScripts(objScript) > 0 Then
                    ix += 1
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return ix
    End Function

    ' <summary>
    ' Gets a singleScripts Object
    ' </summary>
    Public Function GetSingleScriptsOBJ(ByVal IDScripts As Integer) As Scripts
        ' Returns Nothing when no row is found or an error occurs.
        Dim objScripts As Scripts
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_GetSingleScripts", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramIDScripts.Value = IDScripts
            sqlComm.Parameters.Add(paramIDScripts)

            sqlconn.Open()

            Dim dr As SqlDataReader = ExecuteReaderOrClose(sqlComm)
            Try
            If Not dr Is Nothing Then
                If dr.Read() Then
                    objScripts = New Scripts

                    ' Every column must be non-NULL. A NULL sends control to the catch, and
                    ' Nothing is returned instead of the partly filled object.
                    objScripts.IDScripts = CType(dr("IDScripts"), Integer)
                    objScripts.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                    objScripts.CreatedDate = CType(dr("CreatedDate"), Date)
                    objScripts.Title = CType(dr("Title"), String)
                    objScripts.ScriptLang = CType(dr("ScriptLang"), String)
                    objScripts.ScriptSrc = CType(dr("ScriptSrc"), String)
                    objScripts.ScriptType = CType(dr("ScriptType"), String)
                    objScripts.PortalID = CType(dr("PortalID"), Integer)
                    objScripts.Release = CType(dr("Release"), Integer)
                    objScripts.LastUpdated = CType(dr("LastUpdated"), Date)

                End If
            End If
            Finally
            ' Closing in Finally means the reader never outlives this method, whatever the mapping
            ' does.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objScripts = Nothing
        End Try
        Return objScripts
    End Function

    ' <summary>
    ' Gets a single ScriptsDataset
    ' </summary>
    Public Function GetSingleScriptsDS(ByVal IDScripts As Integer) As DataSet
        ' On error this returns the one-table blank DataSet; on success it returns whatever tables
        ' Fill produced.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlCommDA As New SqlDataAdapter("lgk_GetSingleScripts", sqlconn)
            sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramaIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramaIDScripts.Value = IDScripts
            sqlCommDA.SelectCommand.Parameters.Add(paramaIDScripts)

            Dim dsScripts As New DataSet

            sqlCommDA.Fill(dsScripts)
            sqlconn.Close()

            Return dsScripts
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim dsScripts As New DataSet
            dsScripts.Tables.Add(New DataTable("blank"))
            Return dsScripts
        End Try
    End Function

    ' <summary>
    ' Saves a Save or Add Scripts
    ' </summary>
    ' <returns>New Scripts ID or Existing or 0 Failed</returns>
    Public Function SaveScripts(ByRef objScripts As Scripts) As Integer
        Dim RetVal As Integer = 0
        If objScripts Is Nothing Then
            Return RetVal
        End If

        Try
            ' An ID of zero or below means add, and the new ID is copied into the object;
            ' otherwise the object is updated and its ID is returned on success. Example: ID -1
            ' goes to AddScripts, and a returned 12 becomes the object's ID.
            If objScripts.IDScripts <= 0 Then
                RetVal = AddScripts(objScripts.CreatedByUsersID, objScripts.CreatedDate, objScripts.Title, objScripts.ScriptLang, objScripts.ScriptSrc, objScripts.ScriptType, objScripts.PortalID, objScripts.Release)
                objScripts.IDScripts = RetVal
            Else
                If UpdateScripts(objScripts.IDScripts, objScripts.CreatedByUsersID, objScripts.CreatedDate, objScripts.Title, objScripts.ScriptLang, objScripts.ScriptSrc, objScripts.ScriptType, objScripts.PortalID, objScripts.Release) Then
                    RetVal = objScripts.IDScripts
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            RetVal = 0
        End Try

        Return RetVal
    End Function

    ' <summary>
    ' Gets the array of ScriptsArray
    ' </summary>
    Public Function GetScriptsOBJ(Optional ByVal PortalID As Integer = -1) As Scripts()

        Try
            ' Reads the scripts for one PortalID through GetScriptsDS and maps every row; any
            ' exception, including a DBNull cast, results in Nothing.
            Dim dsScripts As DataSet = GetScriptsDS(PortalID)

            Dim dv As DataView = New DataView(dsScripts.Tables(0))

            If dv.Count > 0 Then
                ' The array is sized from the view count, so the number of elements always equals
                ' the number of rows read.
                Dim objScripts As Scripts() = New Scripts(dv.Count - 1) {}
                Dim i As Integer = 0
                Dim drv As DataRowView
                For Each drv In dv
                    objScripts(i) = New Scripts(CType(drv("IDScripts"), Integer), CType(drv("CreatedByUsersID"), Integer), CType(drv("CreatedDate"), Date), CType(drv("Title"), String), CType(drv("ScriptLang"), String), CType(drv("ScriptSrc"), String), CType(drv("ScriptType"), String), CType(drv("PortalID"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
                    i += 1
                Next
                Return objScripts
            End If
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

    ' <summary>
    ' Adds a new Scripts
    ' </summary>
    ' <returns>New Scripts ID or 0 Failed</returns>
    Public Function AddScripts(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptLang As String, ByVal ScriptSrc As String, ByVal ScriptType As String, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_AddScripts", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            ' The procedure returns the new script ID through this output; it is read only after
            ' execution.
            Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramIDScripts.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramIDScripts)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            sqlComm.Parameters.Add(paramCreatedByUsersID)
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            sqlComm.Parameters.Add(paramCreatedDate)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            sqlComm.Parameters.Add(paramTitle)
            Dim paramScriptLang As New SqlParameter("@ScriptLang", SqlDbType.NVarChar, 50)
            paramScriptLang.Value = ScriptLang
            sqlComm.Parameters.Add(paramScriptLang)
            ' ScriptSrc allows 200 characters, while ScriptLang and ScriptType allow 50 each;
            ' longer strings are cut to those sizes when sent.
            Dim paramScriptSrc As New SqlParameter("@ScriptSrc", SqlDbType.NVarChar, 200)
            paramScriptSrc.Value = ScriptSrc
            sqlComm.Parameters.Add(paramScriptSrc)
            Dim paramScriptType As New SqlParameter("@ScriptType", SqlDbType.NVarChar, 50)
            paramScriptType.Value = ScriptType
            sqlComm.Parameters.Add(paramScriptType)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            sqlComm.Parameters.Add(paramPortalID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The stamp is the current date with a midnight time, taken from DateTime.Today.
            paramLastUpdated.Value = DateTime.Today
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
            ' A NULL output throws in CType, so the caller receives 0.
            Return CType(paramIDScripts.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Updates a Scripts
    ' </summary>
    ' <returns>True Succedded</returns>
    Public Function UpdateScripts(ByVal IDScripts As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal ScriptLang As String, ByVal ScriptSrc As String, ByVal ScriptType As String, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
        ' Rewrites every column of the row named by IDScripts, including CreatedByUsersID and
        ' CreatedDate, and stamps LastUpdated from DateTime.Today.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_UpdateScripts", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramIDScripts.Value = IDScripts
            sqlComm.Parameters.Add(paramIDScripts)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            sqlComm.Parameters.Add(paramCreatedByUsersID)
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            sqlComm.Parameters.Add(paramCreatedDate)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            sqlComm.Parameters.Add(paramTitle)
            Dim paramScriptLang As New SqlParameter("@ScriptLang", SqlDbType.NVarChar, 50)
            paramScriptLang.Value = ScriptLang
            sqlComm.Parameters.Add(paramScriptLang)
            Dim paramScriptSrc As New SqlParameter("@ScriptSrc", SqlDbType.NVarChar, 200)
            paramScriptSrc.Value = ScriptSrc
            sqlComm.Parameters.Add(paramScriptSrc)
            Dim paramScriptType As New SqlParameter("@ScriptType", SqlDbType.NVarChar, 50)
            paramScriptType.Value = ScriptType
            sqlComm.Parameters.Add(paramScriptType)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            sqlComm.Parameters.Add(paramPortalID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = DateTime.Today
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Flips Scripts Release Number
    ' </summary>
    ' <returns>New Release Number Failed 0</returns>
    ' <remarks>Requires SP: lgk_FlipScriptsRelease</remarks>
    Public Function FlipScriptsRelease(ByVal IDScripts As Integer) As Integer
        ' Only the ID is sent; the procedure returns the resulting release through @Release, and
        ' the method returns 0 on failure.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_FlipScriptsRelease", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramIDScripts.Value = IDScripts
            sqlComm.Parameters.Add(paramIDScripts)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramRelease)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramRelease.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ' <summary>
    ' Copies Scripts to a new copy
    ' </summary>
    ' <returns>New Scripts ID or Existing or 0 Failed</returns>
    ' <remarks>Requires SP: lgk_CopyScripts</remarks>
    Public Function CopyScripts(ByVal IDScripts As Integer) As Integer
        ' Returns the copy's ID from @New_IDScripts, or 0 when the procedure or the cast fails.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_CopyScripts", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
            paramIDScripts.Value = IDScripts
            sqlComm.Parameters.Add(paramIDScripts)

            Dim paramNew_IDScripts As New SqlParameter("@New_IDScripts", SqlDbType.Int, 4)
            paramNew_IDScripts.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramNew_IDScripts)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramNew_IDScripts.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Gets an array of ScriptsSr
    ' </summary>
    Public Function GetScriptsSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        ' The caller must close the returned reader; exceptions from Open or execution are not
        ' caught here.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetScripts", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        sqlComm.Parameters.Add(paramPortalID)

        sqlconn.Open()
        Return ExecuteReaderOrClose(sqlComm)
    End Function


    ' <summary>
    ' Gets an array of ScriptsDs
    ' </summary>
    Public Function GetScriptsDS(Optional ByVal PortalID As Integer = -1) As DataSet
        ' There is no handler; GetScriptsOBJ relies on its own catch for errors raised here.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlCommDA As New SqlDataAdapter("lgk_GetScripts", sqlconn)
        sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        sqlCommDA.SelectCommand.Parameters.Add(paramPortalID)

        Dim dsScripts As New DataSet

        sqlCommDA.Fill(dsScripts)
        sqlconn.Close()

        Return dsScripts
    End Function


    ' <summary>
    ' Gets a single Scripts Sr
    ' </summary>
    Public Function GetSingleScripts(ByVal IDScripts As Integer) As SqlDataReader
        ' Returns an open reader for one script ID, which the caller reads and closes.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetSingleScripts", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramIDScripts As New SqlParameter("@IDScripts", SqlDbType.Int, 4)
        paramIDScripts.Value = IDScripts
        sqlComm.Parameters.Add(paramIDScripts)

        sqlconn.Open()

        Return ExecuteReaderOrClose(sqlComm)
    End Function
#End Region
#Region "ScriptLinks"

    ' <summary>
    ' Deletes ScriptLinks
    ' </summary>
    ' <returns>True Succedded</returns>
    ' <remarks>Requires SP: lgk_DeleteScriptLinks</remarks>
    Public Function DeleteScriptLinks(ByVal IDScriptLinks As Integer) As Boolean
        ' True unless an exception was raised, whether or not a link row was removed.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_DeleteScriptLinks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramIDScriptLinks.Value = IDScriptLinks
            sqlComm.Parameters.Add(paramIDScriptLinks)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Save or add all ScriptLinks to the list
    ' </summary>
    ' <returns>Integer [Count of valid saved objects]</returns>
    ' <remarks>Provides Error Handling on the ScriptLinks Level</remarks>
    Public Function SaveAllScriptLinks(ByRef objScriptLinks As ScriptLinks()) As Integer
        ' A Nothing array returns -1. Each link passes through SaveScriptLinks, and only positive
        ' results are counted, so an array of four links with one failure returns 3.
        If objScriptLinks Is Nothing Then
            Return -1
        End If
        Dim ix As Integer = 0
        Dim objScriptLink As ScriptLinks
        Try
            For Each objScriptLink In objScriptLinks
                If Me.SaveScriptLinks(objScriptLink) > 0 Then
                    ix += 1
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return ix
    End Function

    ' <summary>
    ' Gets a singleScriptLinks Object
    ' </summary>
    Public Function GetSingleScriptLinksOBJ(ByVal IDScriptLinks As Integer) As ScriptLinks
        ' The result stays Nothing when there is no row or the read fails.
        Dim objScriptLinks As ScriptLinks
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_GetSingleScriptLinks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramIDScriptLinks.Value = IDScriptLinks
            sqlComm.Parameters.Add(paramIDScriptLinks)

            sqlconn.Open()

            Dim dr As SqlDataReader = ExecuteReaderOrClose(sqlComm)
            Try
            If Not dr Is Nothing Then
                If dr.Read() Then
                    objScriptLinks = New ScriptLinks

                    ' All five columns must be non-NULL. A NULL throws after the object is
                    ' created, and Nothing is returned instead of the partly filled object.
                    objScriptLinks.IDScriptLinks = CType(dr("IDScriptLinks"), Integer)
                    objScriptLinks.ScriptLinksID = CType(dr("ScriptLinksID"), Integer)
                    objScriptLinks.ElementsID = CType(dr("ElementsID"), Integer)
                    objScriptLinks.Release = CType(dr("Release"), Integer)
                    objScriptLinks.LastUpdated = CType(dr("LastUpdated"), Date)

                End If
            End If
            Finally
            ' The reader is closed in every case before the outer handler runs.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objScriptLinks = Nothing
        End Try
        Return objScriptLinks
    End Function

    ' <summary>
    ' Gets a single ScriptLinksDataset
    ' </summary>
    Public Function GetSingleScriptLinksDS(ByVal IDScriptLinks As Integer) As DataSet
        ' If filling fails, the caller receives a DataSet that holds only an empty blank table.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlCommDA As New SqlDataAdapter("lgk_GetSingleScriptLinks", sqlconn)
            sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramaIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramaIDScriptLinks.Value = IDScriptLinks
            sqlCommDA.SelectCommand.Parameters.Add(paramaIDScriptLinks)

            Dim dsScriptLinks As New DataSet

            sqlCommDA.Fill(dsScriptLinks)
            sqlconn.Close()

            Return dsScriptLinks
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim dsScriptLinks As New DataSet
            dsScriptLinks.Tables.Add(New DataTable("blank"))
            Return dsScriptLinks
        End Try
    End Function

    ' <summary>
    ' Saves a Save or Add ScriptLinks
    ' </summary>
    ' <returns>New ScriptLinks ID or Existing or 0 Failed</returns>
    Public Function SaveScriptLinks(ByRef objScriptLinks As ScriptLinks) As Integer
        Dim RetVal As Integer = 0
        If objScriptLinks Is Nothing Then
            Return RetVal
        End If

        Try
            ' Adds when the ID is zero or below and writes the new ID back; otherwise updates.
            ' Only ScriptLinksID, ElementsID and Release come from the object, since the add and
            ' update methods stamp LastUpdated themselves.
            If objScriptLinks.IDScriptLinks <= 0 Then
                RetVal = AddScriptLinks(objScriptLinks.ScriptLinksID, objScriptLinks.ElementsID, objScriptLinks.Release)
                objScriptLinks.IDScriptLinks = RetVal
            Else
                If UpdateScriptLinks(objScriptLinks.IDScriptLinks, objScriptLinks.ScriptLinksID, objScriptLinks.ElementsID, objScriptLinks.Release) Then
                    RetVal = objScriptLinks.IDScriptLinks
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            RetVal = 0
        End Try

        Return RetVal
    End Function

    ' <summary>
    ' Gets the array of ScriptLinksArray
    ' </summary>
    Public Function GetScriptLinksOBJ(ByVal ElementsID As Integer, _
   Optional ByVal ShowAll As Boolean = False) As ScriptLinks()

        Try
            ' ElementsID has no default and must always be given; ShowAll defaults to False. Both
            ' are passed unchanged to GetScriptLinksDS, whose errors are caught here.
            Dim dsScriptLinks As DataSet = GetScriptLinksDS(ElementsID, ShowAll)

            Dim dv As DataView = New DataView(dsScriptLinks.Tables(0))

            ' Zero matching links return Nothing instead of an empty array.
            If dv.Count > 0 Then
                Dim objScriptLinks As ScriptLinks() = New ScriptLinks(dv.Count - 1) {}
                Dim i As Integer = 0
                Dim drv As DataRowView
                For Each drv In dv
                    ' Five columns are mapped per row; a DBNull in any of them makes the whole
                    ' call return Nothing.
                    objScriptLinks(i) = New ScriptLinks(CType(drv("IDScriptLinks"), Integer), CType(drv("ScriptLinksID"), Integer), CType(drv("ElementsID"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date))
                    i += 1
                Next
                Return objScriptLinks
            End If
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

    ' <summary>
    ' Adds a new ScriptLinks
    ' </summary>
    ' <returns>New ScriptLinks ID or 0 Failed</returns>
    Public Function AddScriptLinks(ByVal ScriptLinksID As Integer, ByVal ElementsID As Integer, ByVal Release As Integer) As Integer
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_AddScriptLinks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            ' The new link ID comes back through this output parameter after execution.
            Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramIDScriptLinks.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramIDScriptLinks)

            Dim paramScriptLinksID As New SqlParameter("@ScriptLinksID", SqlDbType.Int, 4)
            paramScriptLinksID.Value = ScriptLinksID
            sqlComm.Parameters.Add(paramScriptLinksID)
            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            sqlComm.Parameters.Add(paramElementsID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The stamp uses Now(), so it carries the time of day, as the script-block methods do.
            paramLastUpdated.Value = Now()
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            ' A NULL output makes this cast throw, and the catch returns 0.
            Return CType(paramIDScriptLinks.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Updates a ScriptLinks
    ' </summary>
    ' <returns>True Succedded</returns>
    Public Function UpdateScriptLinks(ByVal IDScriptLinks As Integer, ByVal ScriptLinksID As Integer, ByVal ElementsID As Integer, ByVal Release As Integer) As Boolean
        ' Updates the three link fields and stamps LastUpdated from Now(). The result is True
        ' whenever no exception occurs.
        Dim bSuccess As Boolean = True
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_UpdateScriptLinks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramIDScriptLinks.Value = IDScriptLinks
            sqlComm.Parameters.Add(paramIDScriptLinks)

            Dim paramScriptLinksID As New SqlParameter("@ScriptLinksID", SqlDbType.Int, 4)
            paramScriptLinksID.Value = ScriptLinksID
            sqlComm.Parameters.Add(paramScriptLinksID)
            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            sqlComm.Parameters.Add(paramElementsID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            sqlComm.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now()
            sqlComm.Parameters.Add(paramLastUpdated)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ' <summary>
    ' Flips ScriptLinks Release Number
    ' </summary>
    ' <returns>New Release Number Failed 0</returns>
    ' <remarks>Requires SP: lgk_FlipScriptLinksRelease</remarks>
    Public Function FlipScriptLinksRelease(ByVal IDScriptLinks As Integer) As Integer
        ' The procedure sets the new release and returns it through @Release; 0 is the failure
        ' result.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_FlipScriptLinksRelease", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramIDScriptLinks.Value = IDScriptLinks
            sqlComm.Parameters.Add(paramIDScriptLinks)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramRelease)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramRelease.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ' <summary>
    ' Copies ScriptLinks to a new copy
    ' </summary>
    ' <returns>New ScriptLinks ID or Existing or 0 Failed</returns>
    ' <remarks>Requires SP: lgk_CopyScriptLinks</remarks>
    Public Function CopyScriptLinks(ByVal IDScriptLinks As Integer) As Integer
        ' Returns the ID of the copied link from @New_IDScriptLinks, or 0 when the copy fails.
        Try
            Dim sqlconn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("lgk_CopyScriptLinks", sqlconn)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
            paramIDScriptLinks.Value = IDScriptLinks
            sqlComm.Parameters.Add(paramIDScriptLinks)

            Dim paramNew_IDScriptLinks As New SqlParameter("@New_IDScriptLinks", SqlDbType.Int, 4)
            paramNew_IDScriptLinks.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(paramNew_IDScriptLinks)

            sqlconn.Open()
            ExecuteNonQueryAndClose(sqlComm)

            Return CType(paramNew_IDScriptLinks.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try

    End Function

    ' <summary>
    ' Gets an array of ScriptLinksSr
    ' </summary>
    Public Function GetScriptLinksSR(ByVal ElementsID As Integer, _
Optional ByVal ShowAll As Boolean = False) As SqlDataReader
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetScriptLinks", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
        paramElementsID.Value = ElementsID
        sqlComm.Parameters.Add(paramElementsID)
        Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
        ' In VB, CType(True, Integer) is -1, and Math.Abs turns it into 1, while False stays 0.
        ' The Bit parameter therefore receives 1 for True and 0 for False.
        paramShowAll.Value = System.Math.Abs(CType(ShowAll, Integer))
        sqlComm.Parameters.Add(paramShowAll)

        sqlconn.Open()
        ' Returns an open reader that the caller must close; errors are not caught here.
        Return ExecuteReaderOrClose(sqlComm)
    End Function


    ' <summary>
    ' Gets an array of ScriptLinksDs
    ' </summary>
    Public Function GetScriptLinksDS(ByVal ElementsID As Integer, _
Optional ByVal ShowAll As Boolean = False) As DataSet
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlCommDA As New SqlDataAdapter("lgk_GetScriptLinks", sqlconn)
        sqlCommDA.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
        paramElementsID.Value = ElementsID
        sqlCommDA.SelectCommand.Parameters.Add(paramElementsID)
        Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
        ' The Boolean is converted the same way here: True becomes -1, then 1 after Abs, and False
        ' becomes 0.
        paramShowAll.Value = System.Math.Abs(CType(ShowAll, Integer))
        sqlCommDA.SelectCommand.Parameters.Add(paramShowAll)

        Dim dsScriptLinks As New DataSet

        ' Fill opens and closes the connection itself, and any exception goes to the caller,
        ' normally GetScriptLinksOBJ.
        sqlCommDA.Fill(dsScriptLinks)
        sqlconn.Close()

        Return dsScriptLinks
    End Function


    ' <summary>
    ' Gets a single ScriptLinks Sr
    ' </summary>
    Public Function GetSingleScriptLinks(ByVal IDScriptLinks As Integer) As SqlDataReader
        ' Runs the single-link query and returns the open reader, which the caller closes after
        ' reading.
        Dim sqlconn As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("lgk_GetSingleScriptLinks", sqlconn)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim paramIDScriptLinks As New SqlParameter("@IDScriptLinks", SqlDbType.Int, 4)
        paramIDScriptLinks.Value = IDScriptLinks
        sqlComm.Parameters.Add(paramIDScriptLinks)

        sqlconn.Open()

        Return ExecuteReaderOrClose(sqlComm)
    End Function
#End Region


End Class
End Namespace
