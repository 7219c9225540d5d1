' WorkFlowDB gives four record kinds (WorkFlow, WorkUser, WorkStep and WorkList) the same set of
' stored-procedure calls: delete, add, update, flip Release, copy, fetch one, and fetch all as a
' reader, a DataSet or an array of Transport objects. The object readers sit on top of the DataSet
' readers: GetXOBJ calls GetXDS and turns each row of its first table into a new Transport object.
' On the write side, SaveAllX walks an array and passes each dirty item to SaveX, which calls AddX
' when the ID is zero or below and UpdateX otherwise, writing a new ID back into the object. Each
' call builds its own SqlConnection from the base class's ConnectionString, and no connection or
' command is kept between calls. Every data method catches its own exceptions, hands them to
' RaiseError or publishes them depending on ThrowErrors, and then returns a fallback such as 0,
' False, Nothing or a DataSet holding one empty table named blank.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Namespace Data
''' <summary>
''' Carries the licence-provider attribute that LicenseManager.Validate in the constructor consults
''' to pick its provider. Inheriting beldaVan.Data.Base supplies ConnectionString, ThrowErrors,
''' RaiseError and the ExecuteNonQueryAndClose and ExecuteReaderOrClose helpers that the data
''' methods below call.
''' </summary>
<ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Public Class WorkFlowDB
	Inherits beldaVan.Data.Base

    'Define the area for object validation here:
    Private _license As ComponentModel.License = Nothing

#Region " IDisposable Support "

    ''' <summary>
    ''' Releases the licence obtained in the constructor, but only when disposing is True; a call
    ''' with False leaves _license untouched. Setting the field to Nothing after disposing it means
    ''' a second call with True finds nothing to release, instead of disposing the same licence
    ''' twice.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not _license Is Nothing Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Hands the connection string to the base class first, then asks LicenseManager to validate
    ''' this type. Validate throws a LicenseException when no valid licence is granted, so a failed
    ''' check means no instance reaches the caller. No database connection is opened here; each
    ''' method below builds its own from the stored string.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        _license = ComponentModel.LicenseManager.Validate(GetType(WorkFlowDB), Me) 'Validate object here
    End Sub

    ''' <summary>
    ''' Runs the delete procedure for one WorkFlow ID and returns True unless an exception was
    ''' caught. The number of rows removed is never examined, so an ID that matches nothing still
    ''' returns True as long as the procedure raises no error.
    ''' </summary>
    Public Function DeleteWorkFlow(ByVal IDWorkFlow As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdDelete As SqlCommand = New SqlCommand("nortatra_DeleteWorkFlow", objConnection)

            'Set CommandType to StoredProcedure
            cmdDelete.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            ' The Int parameter of size 4 carries a full 32-bit Integer, so any IDWorkFlow,
            ' including 0 or a negative number, is passed to the procedure unchanged.
            parameterIDWorkFlow.Value = IDWorkFlow
            cmdDelete.Parameters.Add(parameterIDWorkFlow)

            'Execute DELETE SProc
            objConnection.Open()
            ' The connection is opened just before this call, and nothing in this method closes
            ' it, so closing is left to ExecuteNonQueryAndClose.
            ExecuteNonQueryAndClose(cmdDelete)
        Catch ex As Exception
            ' This is the error policy repeated in every data method. With ThrowErrors set, the
            ' exception goes to RaiseError. Otherwise it is published through the Exception
            ' Management block's ExceptionManager and swallowed. If RaiseError returns rather than
            ' throwing, control still reaches the fallback value below.
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' False is the only failure signal callers get when errors are published instead of
            ' raised.
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    ''' <summary>
    ''' Saves every dirty WorkFlow in the array through SaveWorkFlow and counts those that came back
    ''' with an ID above 0. Example: five items, three of them dirty, one of which fails its insert
    ''' and returns 0, give a count of 2. Items that are not dirty cause no database call.
    ''' </summary>
    Public Function SaveAllWorkFlow(ByRef objWorkFlow() As beldaVan.Transport.WorkFlow) As Integer
        ' A Nothing array returns -1. Callers can tell this apart from 0, which means no dirty
        ' item was saved.
        If objWorkFlow Is Nothing Then Return -1 'no records to save
        Dim objWorkFlowRow As beldaVan.Transport.WorkFlow
        Dim RowCount As Integer = 0
        Try
            ' Items are visited in array order. An exception here, such as a Nothing element whose
            ' IsDirty cannot be read, ends the loop; later items are not saved and the count
            ' reached so far is returned. Failures inside SaveWorkFlow are caught there and show
            ' up only as a 0 result.
            For Each objWorkFlowRow In objWorkFlow
                If objWorkFlowRow.IsDirty Then
                    ' SaveWorkFlow also writes the ID returned by AddWorkFlow back into the item,
                    ' so after this loop inserted elements carry their new IDs.
                    If SaveWorkFlow(objWorkFlowRow) > 0 Then
                        RowCount += 1
                    End If
                End If
            Next
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return RowCount
    End Function

    ''' <summary>
    ''' Fetches one WorkFlow row through a data reader and copies its ten columns into a new
    ''' Transport.WorkFlow. It returns Nothing in two cases: the procedure returned no row, or any
    ''' step threw. A thrown step includes casting a DBNull column, because CType cannot turn DBNull
    ''' into Integer, Date or String.
    ''' </summary>
    Public Function GetSingleWorkFlowOBJ(ByVal IDWorkFlow As Integer) As beldaVan.Transport.WorkFlow
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkFlow", objConnection)
            ' Stays Nothing until a row is read, and that Nothing is what the method returns when
            ' Read finds no row.
            Dim objWorkFlow As beldaVan.Transport.WorkFlow

            'Set CommandType to StoredProcedure
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            parameterIDWorkFlow.Value = IDWorkFlow
            cmdGet.Parameters.Add(parameterIDWorkFlow)
            ' The connection is opened explicitly here because ExecuteReader needs an open
            ' connection, unlike a data adapter's Fill.
            objConnection.Open()
            Dim drResults As SqlDataReader
            Try
                ' CloseConnection ties the connection to the reader, so closing the reader in the
                ' Finally below also closes the connection. SingleRow tells the provider that only
                ' the first row is wanted.
                drResults = cmdGet.ExecuteReader(CommandBehavior.CloseConnection Or CommandBehavior.SingleRow)
            Catch
                ' If ExecuteReader itself throws, no reader exists to close the connection, so it
                ' is closed here before the exception is rethrown to the outer handler.
                objConnection.Close()
                Throw
            End Try

            'Read Single Row and load Current Details
            If Not drResults Is Nothing Then
                Try
                    ' Only the first row is used. When the procedure returns none, Read is False
                    ' and the object stays Nothing.
                    If drResults.Read() Then

                        'Create new instance of WorkFlow Object
                        objWorkFlow = New beldaVan.Transport.WorkFlow()

                        'Read the Data Into Object
                        objWorkFlow.IDWorkFlow = CType(drResults("IDWorkFlow"), Integer)
                        ' Columns are read by name, so the procedure's result must contain each of
                        ' these names. A missing name makes the reader throw
                        ' IndexOutOfRangeException, and the method returns Nothing.
                        objWorkFlow.CreatedByUsersID = CType(drResults("CreatedByUsersID"), Integer)
                        objWorkFlow.CreatedDate = CType(drResults("CreatedDate"), Date)
                        objWorkFlow.CompanyID = CType(drResults("CompanyID"), Integer)
                        objWorkFlow.WorkType = CType(drResults("WorkType"), Integer)
                        objWorkFlow.WorkOrder = CType(drResults("WorkOrder"), Integer)
                        objWorkFlow.DisableCompleted = CType(drResults("DisableCompleted"), Integer)
                        objWorkFlow.Title = CType(drResults("Title"), String)
                        objWorkFlow.Release = CType(drResults("Release"), Integer)
                        ' LastUpdated is loaded from the row here, but AddWorkFlow and
                        ' UpdateWorkFlow never take it from the object; they always send the
                        ' current date instead.
                        objWorkFlow.LastUpdated = CType(drResults("LastUpdated"), Date)

                    End If
                Finally
                    ' Runs whether or not the copy succeeded. A cast failure therefore still
                    ' closes the reader, and through CloseConnection the connection, before the
                    ' outer Catch runs.
                    drResults.Close()
                End Try
            End If


            'Return Object to calling code
            Return objWorkFlow
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the same single-row result as GetSingleWorkFlowOBJ, but as an untyped DataSet, so
    ''' DBNull columns come through instead of breaking a cast. The adapter puts each result set
    ''' returned by the procedure in its own table, the first being Tables(0).
    ''' </summary>
    Public Function GetSingleWorkFlowDS(ByVal IDWorkFlow As Integer) As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetSingleWorkFlow", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            parameterIDWorkFlow.Value = IDWorkFlow
            daGet.SelectCommand.Parameters.Add(parameterIDWorkFlow)

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet()
            ' The connection was never opened, so Fill opens it for the call and closes it again
            ' afterwards. The Close call below then finds a connection that is already closed.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()

            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure the caller gets a DataSet with one empty table named blank instead of
            ' Nothing. Code that reads Tables(0) therefore sees zero rows rather than an
            ' exception.
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Chooses insert or update from the object's ID: zero or below means the record is new.
    ''' Example: an object with IDWorkFlow 0 goes to AddWorkFlow. If that returns 57, the object's
    ''' IDWorkFlow becomes 57 and 57 is returned, and a second save of the same object goes to
    ''' UpdateWorkFlow.
    ''' </summary>
    Public Function SaveWorkFlow(ByRef objWorkFlow As beldaVan.Transport.WorkFlow) As Integer
        Dim IDWorkFlow As Integer = 0
        ' A Nothing object returns 0, the same value that a failed save returns.
        If objWorkFlow Is Nothing Then Return IDWorkFlow 'no object to save
        Try
            If objWorkFlow.IDWorkFlow <= 0 Then
                ' LastUpdated is not passed here; AddWorkFlow supplies the date itself.
                IDWorkFlow = AddWorkFlow(objWorkFlow.CreatedByUsersID, objWorkFlow.CreatedDate, objWorkFlow.CompanyID, objWorkFlow.WorkType, objWorkFlow.WorkOrder, objWorkFlow.DisableCompleted, objWorkFlow.Title, objWorkFlow.Release)
                ' The ID is written back even when AddWorkFlow failed and returned 0, so the
                ' object still counts as new on the next save.
                objWorkFlow.IDWorkFlow = IDWorkFlow
            Else
                ' UpdateWorkFlow reports only whether an exception occurred. On False the result
                ' stays 0, while the object keeps its existing ID.
                If UpdateWorkFlow(objWorkFlow.IDWorkFlow, objWorkFlow.CreatedByUsersID, objWorkFlow.CreatedDate, objWorkFlow.CompanyID, objWorkFlow.WorkType, objWorkFlow.WorkOrder, objWorkFlow.DisableCompleted, objWorkFlow.Title, objWorkFlow.Release) Then 'object updated successfully
                    IDWorkFlow = objWorkFlow.IDWorkFlow
                End If
            End If
            'Return the ID of saved object to calling code
            Return IDWorkFlow
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds an array of WorkFlow objects from every row GetWorkFlowDS returns, in the order of
    ''' its first table. An empty result gives Nothing, not a zero-length array, so callers must
    ''' test for Nothing before looping; passing that Nothing to SaveAllWorkFlow returns -1.
    ''' </summary>
    Public Function GetWorkFlowOBJ() As beldaVan.Transport.WorkFlow()
        Try

            'Get current data
            Dim dsWorkFlowList As DataSet = GetWorkFlowDS()

            'Create new dataview and load current data
            Dim dvWorkFlowList As DataView = New DataView(dsWorkFlowList.Tables(0))
            ' When GetWorkFlowDS has failed, Tables(0) is its empty blank table. The view's count
            ' is then 0 and this method returns Nothing without raising a second error.
            Dim drvLiWorkFlow As DataRowView
            Dim objWorkFlow() As beldaVan.Transport.WorkFlow

            'Loop through records and create new WorkFlow Object
            If dvWorkFlowList.Count > 0 Then
                ' The array starts as Nothing, so Preserve has nothing to keep and the statement
                ' only sizes the array to the row count. Example: three rows give indices 0 to 2,
                ' filled in order through iLoop.
                ReDim Preserve objWorkFlow(0 To dvWorkFlowList.Count - 1) : Dim iLoop As Integer = 0
                For Each drvLiWorkFlow In dvWorkFlowList
                    ' Uses the ten-argument WorkFlow constructor, so the arguments must stay in
                    ' this order. A DBNull in any column makes its CType throw, and the whole call
                    ' then returns Nothing rather than a partial array.
                    objWorkFlow(iLoop) = New beldaVan.Transport.WorkFlow(CType(drvLiWorkFlow("IDWorkFlow"), Integer), CType(drvLiWorkFlow("CreatedByUsersID"), Integer), CType(drvLiWorkFlow("CreatedDate"), Date), CType(drvLiWorkFlow("CompanyID"), Integer), CType(drvLiWorkFlow("WorkType"), Integer), CType(drvLiWorkFlow("WorkOrder"), Integer), CType(drvLiWorkFlow("DisableCompleted"), Integer), CType(drvLiWorkFlow("Title"), String), CType(drvLiWorkFlow("Release"), Integer), CType(drvLiWorkFlow("LastUpdated"), Date))
                    iLoop += 1
                Next
                Return objWorkFlow
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    Public Function AddWorkFlow(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal CompanyID As Integer, ByVal WorkType As Integer, ByVal WorkOrder As Integer, ByVal DisableCompleted As Integer, ByVal Title As String, ByVal Release As Integer) As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_AddWorkFlow", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            ' Declared as output and given no value. The procedure fills it, and its Value is read
            ' only after execution.
            parameterIDWorkFlow.Direction = ParameterDirection.Output
            cmdInsert.Parameters.Add(parameterIDWorkFlow)

            Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            parameterCreatedByUsersID.Value = CreatedByUsersID
            cmdInsert.Parameters.Add(parameterCreatedByUsersID)

            Dim parameterCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            parameterCreatedDate.Value = CreatedDate
            cmdInsert.Parameters.Add(parameterCreatedDate)

            Dim parameterCompanyID As New SqlParameter("@CompanyID", SqlDbType.Int, 4)
            parameterCompanyID.Value = CompanyID
            cmdInsert.Parameters.Add(parameterCompanyID)

            Dim parameterWorkType As New SqlParameter("@WorkType", SqlDbType.Int, 4)
            parameterWorkType.Value = WorkType
            cmdInsert.Parameters.Add(parameterWorkType)

            Dim parameterWorkOrder As New SqlParameter("@WorkOrder", SqlDbType.Int, 4)
            parameterWorkOrder.Value = WorkOrder
            cmdInsert.Parameters.Add(parameterWorkOrder)

            Dim parameterDisableCompleted As New SqlParameter("@DisableCompleted", SqlDbType.Int, 4)
            parameterDisableCompleted.Value = DisableCompleted
            cmdInsert.Parameters.Add(parameterDisableCompleted)

            ' With NVarChar and Size 200, SqlClient sends at most 200 characters of a longer Title
            ' and cuts the rest instead of failing.
            Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            parameterTitle.Value = Title
            cmdInsert.Parameters.Add(parameterTitle)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Date.Today is the current local date at midnight, so LastUpdated has day precision
            ' only; a save at 15:42 stores that day at 00:00. Callers have no way to set this
            ' value.
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            'Execute INSERT SProc
            objConnection.Open()
            ' The output value can only be read after this call; before execution the parameter
            ' holds nothing from the procedure.
            ExecuteNonQueryAndClose(cmdInsert)

            'Return ID of newly created object
            Return CType(parameterIDWorkFlow.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sends every WorkFlow field, keyed by IDWorkFlow, to the update procedure and returns True
    ''' unless an exception was caught. Rows affected are not examined, so True does not show that a
    ''' row with that ID existed. As in AddWorkFlow, LastUpdated is replaced with today's date on
    ''' every update.
    ''' </summary>
    Public Function UpdateWorkFlow(ByVal IDWorkFlow As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal CompanyID As Integer, ByVal WorkType As Integer, ByVal WorkOrder As Integer, ByVal DisableCompleted As Integer, ByVal Title As String, ByVal Release As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_UpdateWorkFlow", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            ' Here @IDWorkFlow is an input that selects the row, whereas in AddWorkFlow the same
            ' name is an output.
            parameterIDWorkFlow.Value = IDWorkFlow
            cmdInsert.Parameters.Add(parameterIDWorkFlow)

            Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            parameterCreatedByUsersID.Value = CreatedByUsersID
            cmdInsert.Parameters.Add(parameterCreatedByUsersID)

            Dim parameterCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            parameterCreatedDate.Value = CreatedDate
            cmdInsert.Parameters.Add(parameterCreatedDate)

            Dim parameterCompanyID As New SqlParameter("@CompanyID", SqlDbType.Int, 4)
            parameterCompanyID.Value = CompanyID
            cmdInsert.Parameters.Add(parameterCompanyID)

            Dim parameterWorkType As New SqlParameter("@WorkType", SqlDbType.Int, 4)
            parameterWorkType.Value = WorkType
            cmdInsert.Parameters.Add(parameterWorkType)

            Dim parameterWorkOrder As New SqlParameter("@WorkOrder", SqlDbType.Int, 4)
            parameterWorkOrder.Value = WorkOrder
            cmdInsert.Parameters.Add(parameterWorkOrder)

            Dim parameterDisableCompleted As New SqlParameter("@DisableCompleted", SqlDbType.Int, 4)
            parameterDisableCompleted.Value = DisableCompleted
            cmdInsert.Parameters.Add(parameterDisableCompleted)

            ' Title uses the same 200-character size as in AddWorkFlow, so insert and update cut
            ' long titles at the same point.
            Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            parameterTitle.Value = Title
            cmdInsert.Parameters.Add(parameterTitle)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    Public Function FlipWorkFlowRelease(ByVal IDWorkFlow As Integer) As Integer
        ' Holds the Release value read from the output parameter, or 0 after a failure.
        Dim intLastUpdated As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_FlipWorkFlowRelease", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            parameterIDWorkFlow.Value = IDWorkFlow
            cmdUpdate.Parameters.Add(parameterIDWorkFlow)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' Only the ID is sent, with no Release value. The new value comes back through this
            ' output after execution.
            parameterRelease.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterRelease)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return new Release value to calling code
            intLastUpdated = CType(parameterRelease.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intLastUpdated = 0
        End Try
        Return intLastUpdated    'Return Results
    End Function
    Public Function CopyWorkFlow(ByVal IDWorkFlow As Integer) As Integer
        Dim intNewID As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_CopyWorkFlow", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            parameterIDWorkFlow.Value = IDWorkFlow
            cmdUpdate.Parameters.Add(parameterIDWorkFlow)

            Dim parameterNewIDWorkFlow As New SqlParameter("@New_IDWorkFlow", SqlDbType.Int, 4)
            parameterNewIDWorkFlow.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterNewIDWorkFlow)

            'Execute COPY SProc
            objConnection.Open()
            ' The output is read only after this call. An output left as DBNull fails the CType
            ' below and yields 0.
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return ID of the copy to calling code
            intNewID = CType(parameterNewIDWorkFlow.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewID = 0
        End Try
        Return intNewID    'Return Results
    End Function

    ''' <summary>
    ''' Returns an open SqlDataReader over all WorkFlow rows for the caller to walk. This method
    ''' never closes the connection it opened, so the caller owns the reader and must close it.
    ''' GetWorkFlowDS returns the same rows as disconnected data.
    ''' </summary>
    Public Function GetWorkFlowSR() As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetWorkFlow", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Execute reader
            objConnection.Open()
            ' ExecuteReaderOrClose receives a command whose connection is already open. The caller
            ' gets Nothing when anything here throws and RaiseError does not rethrow.
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Loads all WorkFlow rows into a DataSet through a data adapter. GetWorkFlowOBJ reads the
    ''' first table of this result, so every column name it casts must be present here.
    ''' </summary>
    Public Function GetWorkFlowDS() As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetWorkFlow", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet
            ' Fill manages the connection itself because it was never opened. Tables(0) holds the
            ' procedure's first result set, even when that set has no rows.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()


            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' The blank one-table DataSet keeps GetWorkFlowOBJ working on failure: it sees zero
            ' rows and returns Nothing instead of failing on Tables(0).
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function
    ''' <summary>
    ''' Reader form of the single-row fetch. It uses the same procedure and parameter as
    ''' GetSingleWorkFlowOBJ, but the caller gets the open reader and must call Read and Close
    ''' itself. No SingleRow or CloseConnection behaviour is requested here.
    ''' </summary>
    Public Function GetSingleWorkFlow(ByVal IDWorkFlow As Integer) As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkFlow", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkFlow As New SqlParameter("@IDWorkFlow", SqlDbType.Int, 4)
            parameterIDWorkFlow.Value = IDWorkFlow
            cmdGet.Parameters.Add(parameterIDWorkFlow)

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes one WorkUser by ID under the same result rule as DeleteWorkFlow: True unless an
    ''' exception was caught, whether or not a row matched. False follows a published error; with
    ''' ThrowErrors set, the caller sees whatever RaiseError does.
    ''' </summary>
    Public Function DeleteWorkUser(ByVal IDWorkUser As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdDelete As SqlCommand = New SqlCommand("nortatra_DeleteWorkUser", objConnection)

            'Set CommandType to StoredProcedure
            cmdDelete.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            parameterIDWorkUser.Value = IDWorkUser
            cmdDelete.Parameters.Add(parameterIDWorkUser)

            'Execute DELETE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdDelete)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    ''' <summary>
    ''' Runs the same loop as SaveAllWorkFlow over WorkUser items. It returns -1 for a Nothing array
    ''' and otherwise the number of dirty items whose SaveWorkUser returned an ID above 0. Example:
    ''' an array of four clean items returns 0 without touching the database.
    ''' </summary>
    Public Function SaveAllWorkUser(ByRef objWorkUser() As beldaVan.Transport.WorkUser) As Integer
        If objWorkUser Is Nothing Then Return -1 'no records to save
        Dim objWorkUserRow As beldaVan.Transport.WorkUser
        Dim RowCount As Integer = 0
        Try
            ' A Nothing element stops the loop at that index when its IsDirty is read. The count
            ' of earlier successes is still returned once the error has been handled.
            For Each objWorkUserRow In objWorkUser
                If objWorkUserRow.IsDirty Then
                    If SaveWorkUser(objWorkUserRow) > 0 Then
                        RowCount += 1
                    End If
                End If
            Next
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return RowCount
    End Function

    ''' <summary>
    ''' Reads one WorkUser row into a new Transport.WorkUser, column by column. It returns Nothing
    ''' when no row matches or when any column cannot be cast, for example a NotifyBody stored as
    ''' NULL.
    ''' </summary>
    Public Function GetSingleWorkUserOBJ(ByVal IDWorkUser As Integer) As beldaVan.Transport.WorkUser
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkUser", objConnection)
            Dim objWorkUser As beldaVan.Transport.WorkUser

            'Set CommandType to StoredProcedure
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            parameterIDWorkUser.Value = IDWorkUser
            cmdGet.Parameters.Add(parameterIDWorkUser)
            ' Opened here because the reader needs an open connection. From ExecuteReader on, the
            ' reader's CloseConnection flag takes over closing it.
            objConnection.Open()
            Dim drResults As SqlDataReader
            Try
                drResults = cmdGet.ExecuteReader(CommandBehavior.CloseConnection Or CommandBehavior.SingleRow)
            Catch
                ' Closes the connection directly only on the path where no reader was created to
                ' do so.
                objConnection.Close()
                Throw
            End Try

            'Read Single Row and load Current Details
            If Not drResults Is Nothing Then
                Try
                    ' At most the first row is read; any further rows the procedure returns are
                    ' ignored.
                    If drResults.Read() Then

                        'Create new instance of WorkUser Object
                        objWorkUser = New beldaVan.Transport.WorkUser()

                        'Read the Data Into Object
                        objWorkUser.IDWorkUser = CType(drResults("IDWorkUser"), Integer)
                        objWorkUser.WorkListID = CType(drResults("WorkListID"), Integer)
                        objWorkUser.UsersID = CType(drResults("UsersID"), Integer)
                        objWorkUser.WorkAccess = CType(drResults("WorkAccess"), Integer)
                        objWorkUser.WorkNotify = CType(drResults("WorkNotify"), Integer)
                        objWorkUser.NotifyContact = CType(drResults("NotifyContact"), Integer)
                        ' NotifySubject and NotifyBody are cast to String, which throws on DBNull
                        ' rather than giving an empty string. A NULL in either column therefore
                        ' makes the whole method return Nothing.
                        objWorkUser.NotifySubject = CType(drResults("NotifySubject"), String)
                        objWorkUser.NotifyBody = CType(drResults("NotifyBody"), String)
                        objWorkUser.Release = CType(drResults("Release"), Integer)
                        ' LastUpdated is read here but never written from the object; AddWorkUser
                        ' and UpdateWorkUser always send today's date.
                        objWorkUser.LastUpdated = CType(drResults("LastUpdated"), Date)

                    End If
                Finally
                    ' Because of CloseConnection, closing the reader here also closes the
                    ' connection, whether or not the column copy succeeded.
                    drResults.Close()
                End Try
            End If


            'Return Object to calling code
            Return objWorkUser
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the WorkUser row as a DataSet, which keeps NULL columns as DBNull instead of
    ''' failing. On error the caller gets a DataSet whose only table is empty and named blank.
    ''' </summary>
    Public Function GetSingleWorkUserDS(ByVal IDWorkUser As Integer) As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetSingleWorkUser", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            parameterIDWorkUser.Value = IDWorkUser
            daGet.SelectCommand.Parameters.Add(parameterIDWorkUser)

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet()
            ' Fill opens the closed connection for the call and closes it again, so the Close that
            ' follows finds it already closed.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()

            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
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
    ''' Sends a WorkUser to AddWorkUser when its IDWorkUser is 0 or negative, and to UpdateWorkUser
    ''' otherwise. Example: IDWorkUser -1 is treated as new; if AddWorkUser returns 12, the object
    ''' now holds 12 and 12 is returned. An existing ID of 12 whose update raises an exception
    ''' returns 0, while the object keeps 12.
    ''' </summary>
    Public Function SaveWorkUser(ByRef objWorkUser As beldaVan.Transport.WorkUser) As Integer
        Dim IDWorkUser As Integer = 0
        If objWorkUser Is Nothing Then Return IDWorkUser 'no object to save
        Try
            If objWorkUser.IDWorkUser <= 0 Then
                ' Arguments are positional and several are Integers, so swapping two of them would
                ' still compile; the order must match AddWorkUser's parameter list.
                IDWorkUser = AddWorkUser(objWorkUser.WorkListID, objWorkUser.UsersID, objWorkUser.WorkAccess, objWorkUser.WorkNotify, objWorkUser.NotifyContact, objWorkUser.NotifySubject, objWorkUser.NotifyBody, objWorkUser.Release)
                ' Overwrites the ID even with 0 from a failed insert, which leaves the object
                ' treated as new on the next save.
                objWorkUser.IDWorkUser = IDWorkUser
            Else
                If UpdateWorkUser(objWorkUser.IDWorkUser, objWorkUser.WorkListID, objWorkUser.UsersID, objWorkUser.WorkAccess, objWorkUser.WorkNotify, objWorkUser.NotifyContact, objWorkUser.NotifySubject, objWorkUser.NotifyBody, objWorkUser.Release) Then 'object updated successfully
                    IDWorkUser = objWorkUser.IDWorkUser
                End If
            End If
            'Return the ID of saved object to calling code
            Return IDWorkUser
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Turns each row of GetWorkUserDS into a WorkUser through its ten-argument constructor. Zero
    ''' rows, including the blank table that GetWorkUserDS returns on failure, produce Nothing
    ''' rather than an empty array.
    ''' </summary>
    Public Function GetWorkUserOBJ() As beldaVan.Transport.WorkUser()
        Try

            'Get current data
            Dim dsWorkUserList As DataSet = GetWorkUserDS()

            'Create new dataview and load current data
            Dim dvWorkUserList As DataView = New DataView(dsWorkUserList.Tables(0))
            Dim drvLiWorkUser As DataRowView
            Dim objWorkUser() As beldaVan.Transport.WorkUser

            'Loop through records and create new WorkUser Object
            If dvWorkUserList.Count > 0 Then
                ' Sizes the array to exactly the row count, for example 0 To 4 for five rows.
                ' iLoop fills the slots in the view's order, which without a Sort is the table's
                ' order.
                ReDim Preserve objWorkUser(0 To dvWorkUserList.Count - 1) : Dim iLoop As Integer = 0
                For Each drvLiWorkUser In dvWorkUserList
                    ' A DBNull in any column makes its cast throw, so one bad row discards the
                    ' whole array and the method returns Nothing.
                    objWorkUser(iLoop) = New beldaVan.Transport.WorkUser(CType(drvLiWorkUser("IDWorkUser"), Integer), CType(drvLiWorkUser("WorkListID"), Integer), CType(drvLiWorkUser("UsersID"), Integer), CType(drvLiWorkUser("WorkAccess"), Integer), CType(drvLiWorkUser("WorkNotify"), Integer), CType(drvLiWorkUser("NotifyContact"), Integer), CType(drvLiWorkUser("NotifySubject"), String), CType(drvLiWorkUser("NotifyBody"), String), CType(drvLiWorkUser("Release"), Integer), CType(drvLiWorkUser("LastUpdated"), Date))
                    iLoop += 1
                Next
                Return objWorkUser
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    Public Function AddWorkUser(ByVal WorkListID As Integer, ByVal UsersID As Integer, ByVal WorkAccess As Integer, ByVal WorkNotify As Integer, ByVal NotifyContact As Integer, ByVal NotifySubject As String, ByVal NotifyBody As String, ByVal Release As Integer) As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_AddWorkUser", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            ' Output direction: no value is sent in, and the ID comes back here once the procedure
            ' has run.
            parameterIDWorkUser.Direction = ParameterDirection.Output
            cmdInsert.Parameters.Add(parameterIDWorkUser)

            Dim parameterWorkListID As New SqlParameter("@WorkListID", SqlDbType.Int, 4)
            parameterWorkListID.Value = WorkListID
            cmdInsert.Parameters.Add(parameterWorkListID)

            Dim parameterUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            cmdInsert.Parameters.Add(parameterUsersID)

            Dim parameterWorkAccess As New SqlParameter("@WorkAccess", SqlDbType.Int, 4)
            parameterWorkAccess.Value = WorkAccess
            cmdInsert.Parameters.Add(parameterWorkAccess)

            Dim parameterWorkNotify As New SqlParameter("@WorkNotify", SqlDbType.Int, 4)
            parameterWorkNotify.Value = WorkNotify
            cmdInsert.Parameters.Add(parameterWorkNotify)

            Dim parameterNotifyContact As New SqlParameter("@NotifyContact", SqlDbType.Int, 4)
            parameterNotifyContact.Value = NotifyContact
            cmdInsert.Parameters.Add(parameterNotifyContact)

            ' Size 400 limits NotifySubject to 400 characters as sent; SqlClient cuts longer text.
            Dim parameterNotifySubject As New SqlParameter("@NotifySubject", SqlDbType.NVarChar, 400)
            parameterNotifySubject.Value = NotifySubject
            cmdInsert.Parameters.Add(parameterNotifySubject)

            ' NotifyBody is sized at 4000, the largest fixed NVarChar length SQL Server accepts,
            ' so a longer body is cut to 4000 characters.
            Dim parameterNotifyBody As New SqlParameter("@NotifyBody", SqlDbType.NVarChar, 4000)
            parameterNotifyBody.Value = NotifyBody
            cmdInsert.Parameters.Add(parameterNotifyBody)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Every insert stores today's date at 00:00 as LastUpdated, not the current time.
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            'Execute INSERT SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)

            'Return ID of newly created object
            Return CType(parameterIDWorkUser.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every WorkUser field for the given ID and returns True unless an exception was
    ''' caught. Rows affected are not checked, and LastUpdated is always set to today's date rather
    ''' than to the object's value.
    ''' </summary>
    Public Function UpdateWorkUser(ByVal IDWorkUser As Integer, ByVal WorkListID As Integer, ByVal UsersID As Integer, ByVal WorkAccess As Integer, ByVal WorkNotify As Integer, ByVal NotifyContact As Integer, ByVal NotifySubject As String, ByVal NotifyBody As String, ByVal Release As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_UpdateWorkUser", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            ' Here @IDWorkUser is an input that selects the row; in AddWorkUser the same name is
            ' an output.
            parameterIDWorkUser.Value = IDWorkUser
            cmdInsert.Parameters.Add(parameterIDWorkUser)

            Dim parameterWorkListID As New SqlParameter("@WorkListID", SqlDbType.Int, 4)
            parameterWorkListID.Value = WorkListID
            cmdInsert.Parameters.Add(parameterWorkListID)

            Dim parameterUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            parameterUsersID.Value = UsersID
            cmdInsert.Parameters.Add(parameterUsersID)

            Dim parameterWorkAccess As New SqlParameter("@WorkAccess", SqlDbType.Int, 4)
            parameterWorkAccess.Value = WorkAccess
            cmdInsert.Parameters.Add(parameterWorkAccess)

            Dim parameterWorkNotify As New SqlParameter("@WorkNotify", SqlDbType.Int, 4)
            parameterWorkNotify.Value = WorkNotify
            cmdInsert.Parameters.Add(parameterWorkNotify)

            Dim parameterNotifyContact As New SqlParameter("@NotifyContact", SqlDbType.Int, 4)
            parameterNotifyContact.Value = NotifyContact
            cmdInsert.Parameters.Add(parameterNotifyContact)

            ' The subject and body sizes match AddWorkUser, so insert and update cut long
            ' notification text at the same lengths.
            Dim parameterNotifySubject As New SqlParameter("@NotifySubject", SqlDbType.NVarChar, 400)
            parameterNotifySubject.Value = NotifySubject
            cmdInsert.Parameters.Add(parameterNotifySubject)

            Dim parameterNotifyBody As New SqlParameter("@NotifyBody", SqlDbType.NVarChar, 4000)
            parameterNotifyBody.Value = NotifyBody
            cmdInsert.Parameters.Add(parameterNotifyBody)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    Public Function FlipWorkUserRelease(ByVal IDWorkUser As Integer) As Integer
        Dim intLastUpdated As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_FlipWorkUserRelease", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            parameterIDWorkUser.Value = IDWorkUser
            cmdUpdate.Parameters.Add(parameterIDWorkUser)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' Output direction, so no Release value is sent. The value read after execution is
            ' whatever the procedure assigned; CType fails on DBNull, which turns the result into
            ' 0.
            parameterRelease.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterRelease)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return new Release value to calling code
            intLastUpdated = CType(parameterRelease.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intLastUpdated = 0
        End Try
        Return intLastUpdated    'Return Results
    End Function
    Public Function CopyWorkUser(ByVal IDWorkUser As Integer) As Integer
        Dim intNewID As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_CopyWorkUser", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            parameterIDWorkUser.Value = IDWorkUser
            cmdUpdate.Parameters.Add(parameterIDWorkUser)

            Dim parameterNewIDWorkUser As New SqlParameter("@New_IDWorkUser", SqlDbType.Int, 4)
            parameterNewIDWorkUser.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterNewIDWorkUser)

            'Execute COPY SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return ID of the copy to calling code
            intNewID = CType(parameterNewIDWorkUser.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewID = 0
        End Try
        Return intNewID    'Return Results
    End Function

    ''' <summary>
    ''' Gives the caller an open reader over every WorkUser row. This method does not close the
    ''' connection it opened, so the caller must close the reader when done. After a caught failure
    ''' the result is Nothing, so test it before calling Read.
    ''' </summary>
    Public Function GetWorkUserSR() As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetWorkUser", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills a DataSet with all WorkUser rows. GetWorkUserOBJ relies on the first table here
    ''' carrying every column it casts by name.
    ''' </summary>
    Public Function GetWorkUserDS() As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetWorkUser", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet
            ' The adapter opens and closes the connection around Fill, since the connection starts
            ' closed.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()


            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' The fallback has one empty blank table, so Tables(0) still exists for GetWorkUserOBJ
            ' and any similar caller.
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function
    ''' <summary>
    ''' Returns the open reader from the single-WorkUser procedure. The caller must call Read and
    ''' Close, and the row is not copied into an object as GetSingleWorkUserOBJ does.
    ''' </summary>
    Public Function GetSingleWorkUser(ByVal IDWorkUser As Integer) As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkUser", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkUser As New SqlParameter("@IDWorkUser", SqlDbType.Int, 4)
            parameterIDWorkUser.Value = IDWorkUser
            cmdGet.Parameters.Add(parameterIDWorkUser)

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes one WorkStep by ID. True means no exception was caught, not that a row was removed.
    ''' </summary>
    Public Function DeleteWorkStep(ByVal IDWorkStep As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdDelete As SqlCommand = New SqlCommand("nortatra_DeleteWorkStep", objConnection)

            'Set CommandType to StoredProcedure
            cmdDelete.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            cmdDelete.Parameters.Add(parameterIDWorkStep)

            'Execute DELETE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdDelete)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    ''' <summary>
    ''' Saves each dirty WorkStep through SaveWorkStep and returns how many came back with an ID
    ''' above 0, or -1 for a Nothing array. Example: two dirty steps, one new that is inserted as 8
    ''' and one existing whose update fails, return 1.
    ''' </summary>
    Public Function SaveAllWorkStep(ByRef objWorkStep() As beldaVan.Transport.WorkStep) As Integer
        If objWorkStep Is Nothing Then Return -1 'no records to save
        Dim objWorkStepRow As beldaVan.Transport.WorkStep
        Dim RowCount As Integer = 0
        Try
            For Each objWorkStepRow In objWorkStep
                ' Clean items are never sent to the database, so the count covers dirty items
                ' only.
                If objWorkStepRow.IsDirty Then
                    If SaveWorkStep(objWorkStepRow) > 0 Then
                        RowCount += 1
                    End If
                End If
            Next
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return RowCount
    End Function

    ''' <summary>
    ''' Loads one WorkStep row into a new Transport.WorkStep and returns it. It returns Nothing when
    ''' no row matches or any step fails.
    ''' </summary>
    Public Function GetSingleWorkStepOBJ(ByVal IDWorkStep As Integer) As beldaVan.Transport.WorkStep
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkStep", objConnection)
            Dim objWorkStep As beldaVan.Transport.WorkStep

            'Set CommandType to StoredProcedure
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            cmdGet.Parameters.Add(parameterIDWorkStep)
            objConnection.Open()
            Dim drResults As SqlDataReader
            Try
                ' CloseConnection lets the single Close in the Finally below release both the
                ' reader and the connection.
                drResults = cmdGet.ExecuteReader(CommandBehavior.CloseConnection Or CommandBehavior.SingleRow)
            Catch
                ' Reached only if ExecuteReader throws; without this Close the opened connection
                ' would stay open with no reader to close it.
                objConnection.Close()
                Throw
            End Try

            'Read Single Row and load Current Details
            If Not drResults Is Nothing Then
                Try
                    If drResults.Read() Then

                        'Create new instance of WorkStep Object
                        objWorkStep = New beldaVan.Transport.WorkStep()

                        'Read the Data Into Object
                        objWorkStep.IDWorkStep = CType(drResults("IDWorkStep"), Integer)
                        objWorkStep.WorkListID = CType(drResults("WorkListID"), Integer)
                        objWorkStep.WorkType = CType(drResults("WorkType"), Integer)
                        objWorkStep.WorkItemID = CType(drResults("WorkItemID"), Integer)
                        ' iNotes and eNotes are cast to String, so a NULL in either column throws
                        ' and the method returns Nothing.
                        objWorkStep.iNotes = CType(drResults("iNotes"), String)
                        objWorkStep.eNotes = CType(drResults("eNotes"), String)
                        objWorkStep.Release = CType(drResults("Release"), Integer)
                        objWorkStep.LastUpdated = CType(drResults("LastUpdated"), Date)
                        objWorkStep.IsChecked = CType(drResults("IsChecked"), Integer)
                        ' CompleteDate is cast to Date, so this method cannot load a row whose
                        ' CompleteDate is NULL and returns Nothing for it. GetSingleWorkStepDS
                        ' returns the same row with DBNull instead.
                        objWorkStep.CompleteDate = CType(drResults("CompleteDate"), Date)
                        objWorkStep.CompleteUsersID = CType(drResults("CompleteUsersID"), Integer)

                    End If
                Finally
                    drResults.Close()
                End Try
            End If


            'Return Object to calling code
            Return objWorkStep
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fetches the single WorkStep row into a DataSet, which tolerates NULL columns such as an
    ''' empty CompleteDate. On failure it returns a DataSet with one empty table named blank.
    ''' </summary>
    Public Function GetSingleWorkStepDS(ByVal IDWorkStep As Integer) As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetSingleWorkStep", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            daGet.SelectCommand.Parameters.Add(parameterIDWorkStep)

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet()
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()

            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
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
    ''' Inserts a WorkStep whose IDWorkStep is 0 or less and updates one with a positive ID,
    ''' returning the saved ID or 0. Example: an existing step with ID 30 whose UpdateWorkStep
    ''' returns True gives 30. A Nothing object gives 0 without touching the database.
    ''' </summary>
    Public Function SaveWorkStep(ByRef objWorkStep As beldaVan.Transport.WorkStep) As Integer
        Dim IDWorkStep As Integer = 0
        If objWorkStep Is Nothing Then Return IDWorkStep 'no object to save
        Try
            If objWorkStep.IDWorkStep <= 0 Then
                ' AddWorkStep also takes the completion fields, so a new step can be stored
                ' already checked, with a CompleteDate and CompleteUsersID.
                IDWorkStep = AddWorkStep(objWorkStep.WorkListID, objWorkStep.WorkType, objWorkStep.WorkItemID, objWorkStep.iNotes, objWorkStep.eNotes, objWorkStep.Release, objWorkStep.IsChecked, objWorkStep.CompleteDate, objWorkStep.CompleteUsersID)
                objWorkStep.IDWorkStep = IDWorkStep
            Else
                If UpdateWorkStep(objWorkStep.IDWorkStep, objWorkStep.WorkListID, objWorkStep.WorkType, objWorkStep.WorkItemID, objWorkStep.iNotes, objWorkStep.eNotes, objWorkStep.Release, objWorkStep.IsChecked, objWorkStep.CompleteDate, objWorkStep.CompleteUsersID) Then 'object updated successfully
                    IDWorkStep = objWorkStep.IDWorkStep
                End If
            End If
            'Return the ID of saved object to calling code
            Return IDWorkStep
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Converts every row of GetWorkStepDS into a WorkStep through its eleven-argument constructor.
    ''' No rows, or a failed GetWorkStepDS, give Nothing.
    ''' </summary>
    Public Function GetWorkStepOBJ() As beldaVan.Transport.WorkStep()
        Try

            'Get current data
            Dim dsWorkStepList As DataSet = GetWorkStepDS()

            'Create new dataview and load current data
            Dim dvWorkStepList As DataView = New DataView(dsWorkStepList.Tables(0))
            Dim drvLiWorkStep As DataRowView
            Dim objWorkStep() As beldaVan.Transport.WorkStep

            'Loop through records and create new WorkStep Object
            If dvWorkStepList.Count > 0 Then
                ' For example, a result of four rows gives an array 0 To 3.
                ReDim Preserve objWorkStep(0 To dvWorkStepList.Count - 1) : Dim iLoop As Integer = 0
                For Each drvLiWorkStep In dvWorkStepList
                    ' A single row with a NULL CompleteDate, or a NULL in any other column, makes
                    ' its cast throw, and the whole method then returns Nothing.
                    objWorkStep(iLoop) = New beldaVan.Transport.WorkStep(CType(drvLiWorkStep("IDWorkStep"), Integer), CType(drvLiWorkStep("WorkListID"), Integer), CType(drvLiWorkStep("WorkType"), Integer), CType(drvLiWorkStep("WorkItemID"), Integer), CType(drvLiWorkStep("iNotes"), String), CType(drvLiWorkStep("eNotes"), String), CType(drvLiWorkStep("Release"), Integer), CType(drvLiWorkStep("LastUpdated"), Date), CType(drvLiWorkStep("IsChecked"), Integer), CType(drvLiWorkStep("CompleteDate"), Date), CType(drvLiWorkStep("CompleteUsersID"), Integer))
                    iLoop += 1
                Next
                Return objWorkStep
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    Public Function AddWorkStep(ByVal WorkListID As Integer, ByVal WorkType As Integer, ByVal WorkItemID As Integer, ByVal iNotes As String, ByVal eNotes As String, ByVal Release As Integer, ByVal IsChecked As Integer, ByVal CompleteDate As Date, ByVal CompleteUsersID As Integer) As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_AddWorkStep", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Direction = ParameterDirection.Output
            cmdInsert.Parameters.Add(parameterIDWorkStep)

            Dim parameterWorkListID As New SqlParameter("@WorkListID", SqlDbType.Int, 4)
            parameterWorkListID.Value = WorkListID
            cmdInsert.Parameters.Add(parameterWorkListID)

            Dim parameterWorkType As New SqlParameter("@WorkType", SqlDbType.Int, 4)
            parameterWorkType.Value = WorkType
            cmdInsert.Parameters.Add(parameterWorkType)

            Dim parameterWorkItemID As New SqlParameter("@WorkItemID", SqlDbType.Int, 4)
            parameterWorkItemID.Value = WorkItemID
            cmdInsert.Parameters.Add(parameterWorkItemID)

            ' Both note fields are sized 4000, the NVarChar limit, so longer notes are cut to 4000
            ' characters as sent.
            Dim parameteriNotes As New SqlParameter("@iNotes", SqlDbType.NVarChar, 4000)
            parameteriNotes.Value = iNotes
            cmdInsert.Parameters.Add(parameteriNotes)

            Dim parametereNotes As New SqlParameter("@eNotes", SqlDbType.NVarChar, 4000)
            parametereNotes.Value = eNotes
            cmdInsert.Parameters.Add(parametereNotes)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The timestamp covers the day only, because Date.Today drops the time of day.
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            Dim parameterIsChecked As New SqlParameter("@IsChecked", SqlDbType.Int, 4)
            parameterIsChecked.Value = IsChecked
            cmdInsert.Parameters.Add(parameterIsChecked)

            Dim parameterCompleteDate As New SqlParameter("@CompleteDate", SqlDbType.DateTime, 8)
            ' CompleteDate is sent as given. A Date below the SQL DateTime range, such as the
            ' default value of a Date that was never set, makes the call fail, and the method
            ' returns 0.
            parameterCompleteDate.Value = CompleteDate
            cmdInsert.Parameters.Add(parameterCompleteDate)

            Dim parameterCompleteUsersID As New SqlParameter("@CompleteUsersID", SqlDbType.Int, 4)
            parameterCompleteUsersID.Value = CompleteUsersID
            cmdInsert.Parameters.Add(parameterCompleteUsersID)

            'Execute INSERT SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)

            'Return ID of newly created object
            Return CType(parameterIDWorkStep.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes all WorkStep fields for the given ID, with LastUpdated forced to today's date. It
    ''' returns True unless an exception was caught, without checking that a row matched.
    ''' </summary>
    Public Function UpdateWorkStep(ByVal IDWorkStep As Integer, ByVal WorkListID As Integer, ByVal WorkType As Integer, ByVal WorkItemID As Integer, ByVal iNotes As String, ByVal eNotes As String, ByVal Release As Integer, ByVal IsChecked As Integer, ByVal CompleteDate As Date, ByVal CompleteUsersID As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_UpdateWorkStep", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            cmdInsert.Parameters.Add(parameterIDWorkStep)

            Dim parameterWorkListID As New SqlParameter("@WorkListID", SqlDbType.Int, 4)
            parameterWorkListID.Value = WorkListID
            cmdInsert.Parameters.Add(parameterWorkListID)

            Dim parameterWorkType As New SqlParameter("@WorkType", SqlDbType.Int, 4)
            parameterWorkType.Value = WorkType
            cmdInsert.Parameters.Add(parameterWorkType)

            Dim parameterWorkItemID As New SqlParameter("@WorkItemID", SqlDbType.Int, 4)
            parameterWorkItemID.Value = WorkItemID
            cmdInsert.Parameters.Add(parameterWorkItemID)

            ' The note sizes match AddWorkStep, so both paths cut notes at 4000 characters.
            Dim parameteriNotes As New SqlParameter("@iNotes", SqlDbType.NVarChar, 4000)
            parameteriNotes.Value = iNotes
            cmdInsert.Parameters.Add(parameteriNotes)

            Dim parametereNotes As New SqlParameter("@eNotes", SqlDbType.NVarChar, 4000)
            parametereNotes.Value = eNotes
            cmdInsert.Parameters.Add(parametereNotes)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            Dim parameterIsChecked As New SqlParameter("@IsChecked", SqlDbType.Int, 4)
            parameterIsChecked.Value = IsChecked
            cmdInsert.Parameters.Add(parameterIsChecked)

            Dim parameterCompleteDate As New SqlParameter("@CompleteDate", SqlDbType.DateTime, 8)
            ' The same DateTime range rule as in AddWorkStep applies: a CompleteDate below that
            ' range fails the update, and the method returns False.
            parameterCompleteDate.Value = CompleteDate
            cmdInsert.Parameters.Add(parameterCompleteDate)

            Dim parameterCompleteUsersID As New SqlParameter("@CompleteUsersID", SqlDbType.Int, 4)
            parameterCompleteUsersID.Value = CompleteUsersID
            cmdInsert.Parameters.Add(parameterCompleteUsersID)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    Public Function FlipWorkStepRelease(ByVal IDWorkStep As Integer) As Integer
        Dim intLastUpdated As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_FlipWorkStepRelease", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            cmdUpdate.Parameters.Add(parameterIDWorkStep)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterRelease)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return new Release value to calling code
            intLastUpdated = CType(parameterRelease.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intLastUpdated = 0
        End Try
        Return intLastUpdated    'Return Results
    End Function
    Public Function CopyWorkStep(ByVal IDWorkStep As Integer) As Integer
        Dim intNewID As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_CopyWorkStep", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            cmdUpdate.Parameters.Add(parameterIDWorkStep)

            Dim parameterNewIDWorkStep As New SqlParameter("@New_IDWorkStep", SqlDbType.Int, 4)
            parameterNewIDWorkStep.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterNewIDWorkStep)

            'Execute COPY SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return ID of the copy to calling code
            intNewID = CType(parameterNewIDWorkStep.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewID = 0
        End Try
        Return intNewID    'Return Results
    End Function

    ''' <summary>
    ''' Returns an open reader over all WorkStep rows. The caller owns it and must close it, because
    ''' this method does not close the connection it opened.
    ''' </summary>
    Public Function GetWorkStepSR() As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetWorkStep", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Loads all WorkStep rows into a DataSet for GetWorkStepOBJ and other callers. A failure
    ''' yields the one-table blank DataSet.
    ''' </summary>
    Public Function GetWorkStepDS() As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetWorkStep", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet
            ' Fill opens the connection, runs the procedure and closes it again; Tables(0) is the
            ' first result set.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()


            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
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
    ''' Returns the reader over the single-WorkStep procedure open and unread. The caller calls Read
    ''' for the row and Close afterwards.
    ''' </summary>
    Public Function GetSingleWorkStep(ByVal IDWorkStep As Integer) As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkStep", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkStep As New SqlParameter("@IDWorkStep", SqlDbType.Int, 4)
            parameterIDWorkStep.Value = IDWorkStep
            cmdGet.Parameters.Add(parameterIDWorkStep)

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes one WorkList by ID and returns True unless an exception was caught. Nothing in this
    ''' method itself removes WorkStep or WorkUser rows that carry the same WorkListID.
    ''' </summary>
    Public Function DeleteWorkList(ByVal IDWorkList As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdDelete As SqlCommand = New SqlCommand("nortatra_DeleteWorkList", objConnection)

            'Set CommandType to StoredProcedure
            cmdDelete.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Value = IDWorkList
            cmdDelete.Parameters.Add(parameterIDWorkList)

            'Execute DELETE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdDelete)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    ''' <summary>
    ''' Passes each dirty WorkList to SaveWorkList and counts the positive results; -1 means the
    ''' array itself was Nothing. Example: an array with one dirty new list whose insert returns 0
    ''' gives 0, and that element's IDWorkList is set to 0.
    ''' </summary>
    Public Function SaveAllWorkList(ByRef objWorkList() As beldaVan.Transport.WorkList) As Integer
        If objWorkList Is Nothing Then Return -1 'no records to save
        Dim objWorkListRow As beldaVan.Transport.WorkList
        Dim RowCount As Integer = 0
        Try
            For Each objWorkListRow In objWorkList
                If objWorkListRow.IsDirty Then
                    If SaveWorkList(objWorkListRow) > 0 Then
                        RowCount += 1
                    End If
                End If
            Next
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return RowCount
    End Function

    ''' <summary>
    ''' Copies the twenty-three columns of one WorkList row into a new Transport.WorkList. It
    ''' returns Nothing when no row matches or any column fails its cast.
    ''' </summary>
    Public Function GetSingleWorkListOBJ(ByVal IDWorkList As Integer) As beldaVan.Transport.WorkList
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkList", objConnection)
            Dim objWorkList As beldaVan.Transport.WorkList

            'Set CommandType to StoredProcedure
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Value = IDWorkList
            cmdGet.Parameters.Add(parameterIDWorkList)
            ' Opened before ExecuteReader, which requires an open connection; after that, the
            ' reader closes the connection through CloseConnection.
            objConnection.Open()
            Dim drResults As SqlDataReader
            Try
                drResults = cmdGet.ExecuteReader(CommandBehavior.CloseConnection Or CommandBehavior.SingleRow)
            Catch
                ' This is the only path that closes the connection directly, since no reader
                ' exists to close it.
                objConnection.Close()
                Throw
            End Try

            'Read Single Row and load Current Details
            If Not drResults Is Nothing Then
                Try
                    If drResults.Read() Then

                        'Create new instance of WorkList Object
                        objWorkList = New beldaVan.Transport.WorkList()

                        'Read the Data Into Object
                        objWorkList.IDWorkList = CType(drResults("IDWorkList"), Integer)
                        objWorkList.WorkFlowID = CType(drResults("WorkFlowID"), Integer)
                        objWorkList.wStep = CType(drResults("wStep"), Integer)
                        objWorkList.Title = CType(drResults("Title"), String)
                        objWorkList.Summary = CType(drResults("Summary"), String)
                        ' ToValue, FromValue and Approx are strings, and like every String cast
                        ' here they throw on NULL rather than becoming empty.
                        objWorkList.ToValue = CType(drResults("ToValue"), String)
                        objWorkList.FromValue = CType(drResults("FromValue"), String)
                        objWorkList.Approx = CType(drResults("Approx"), String)
                        objWorkList.Sort = CType(drResults("Sort"), Integer)
                        ' WholeStep is read as Boolean, matching the Bit parameter that
                        ' AddWorkList and UpdateWorkList send for it.
                        objWorkList.WholeStep = CType(drResults("WholeStep"), Boolean)
                        objWorkList.updateRoles = CType(drResults("updateRoles"), String)
                        objWorkList.wrkInternal = CType(drResults("wrkInternal"), Boolean)
                        objWorkList.wrkTabIndex = CType(drResults("wrkTabIndex"), Integer)
                        objWorkList.wrkTabID = CType(drResults("wrkTabID"), Integer)
                        objWorkList.wrkElementsID = CType(drResults("wrkElementsID"), Integer)
                        objWorkList.wrkPortalID = CType(drResults("wrkPortalID"), Integer)
                        objWorkList.wrkURL = CType(drResults("wrkURL"), String)
                        objWorkList.AppendVars = CType(drResults("AppendVars"), String)
                        objWorkList.Release = CType(drResults("Release"), Integer)
                        objWorkList.LastUpdated = CType(drResults("LastUpdated"), Date)
                        objWorkList.listImage = CType(drResults("listImage"), String)
                        objWorkList.listIcon = CType(drResults("listIcon"), String)
                        ' AllowBack is read as Integer, although WholeStep and wrkInternal are
                        ' Booleans; AddWorkList and UpdateWorkList also send it as Int.
                        objWorkList.AllowBack = CType(drResults("AllowBack"), Integer)

                    End If
                Finally
                    drResults.Close()
                End Try
            End If


            'Return Object to calling code
            Return objWorkList
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet form of the single WorkList fetch. NULL columns stay DBNull here, where
    ''' GetSingleWorkListOBJ would fail on them.
    ''' </summary>
    Public Function GetSingleWorkListDS(ByVal IDWorkList As Integer) As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetSingleWorkList", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Value = IDWorkList
            daGet.SelectCommand.Parameters.Add(parameterIDWorkList)

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet()
            ' Fill opens and closes the connection around the procedure call.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()

            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A failure returns one empty table named blank, so Tables(0) still exists.
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Sends a WorkList with IDWorkList 0 or less to AddWorkList and any other to UpdateWorkList,
    ''' returning the saved ID or 0. Example: a new list inserted as ID 9 has 9 written back and
    ''' returned. If UpdateWorkList returns False for ID 9, the result is 0 and 9 stays on the
    ''' object.
    ''' </summary>
    Public Function SaveWorkList(ByRef objWorkList As beldaVan.Transport.WorkList) As Integer
        Dim IDWorkList As Integer = 0
        If objWorkList Is Nothing Then Return IDWorkList 'no object to save
        Try
            If objWorkList.IDWorkList <= 0 Then
                ' Twenty-one positional arguments, several of the same type. Their order must
                ' match AddWorkList exactly, because a swap of two Integers or two Strings still
                ' compiles.
                IDWorkList = AddWorkList(objWorkList.WorkFlowID, objWorkList.wStep, objWorkList.Title, objWorkList.Summary, objWorkList.ToValue, objWorkList.FromValue, objWorkList.Approx, objWorkList.Sort, objWorkList.WholeStep, objWorkList.updateRoles, objWorkList.wrkInternal, objWorkList.wrkTabIndex, objWorkList.wrkTabID, objWorkList.wrkElementsID, objWorkList.wrkPortalID, objWorkList.wrkURL, objWorkList.AppendVars, objWorkList.Release, objWorkList.listImage, objWorkList.listIcon, objWorkList.AllowBack)
                objWorkList.IDWorkList = IDWorkList
            Else
                ' The same order with IDWorkList in front; LastUpdated is absent from both this
                ' call and the insert.
                If UpdateWorkList(objWorkList.IDWorkList, objWorkList.WorkFlowID, objWorkList.wStep, objWorkList.Title, objWorkList.Summary, objWorkList.ToValue, objWorkList.FromValue, objWorkList.Approx, objWorkList.Sort, objWorkList.WholeStep, objWorkList.updateRoles, objWorkList.wrkInternal, objWorkList.wrkTabIndex, objWorkList.wrkTabID, objWorkList.wrkElementsID, objWorkList.wrkPortalID, objWorkList.wrkURL, objWorkList.AppendVars, objWorkList.Release, objWorkList.listImage, objWorkList.listIcon, objWorkList.AllowBack) Then 'object updated successfully
                    IDWorkList = objWorkList.IDWorkList
                End If
            End If
            'Return the ID of saved object to calling code
            Return IDWorkList
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a WorkList array from GetWorkListDS, one object per row, through the
    ''' twenty-three-argument constructor. Nothing stands for no rows, a failed fetch, or a row that
    ''' could not be converted.
    ''' </summary>
    Public Function GetWorkListOBJ() As beldaVan.Transport.WorkList()
        Try

            'Get current data
            Dim dsWorkListList As DataSet = GetWorkListDS()

            'Create new dataview and load current data
            Dim dvWorkListList As DataView = New DataView(dsWorkListList.Tables(0))
            Dim drvLiWorkList As DataRowView
            Dim objWorkList() As beldaVan.Transport.WorkList

            'Loop through records and create new WorkList Object
            If dvWorkListList.Count > 0 Then
                ' Example: seven rows give indices 0 To 6. Preserve has nothing to keep because
                ' the array starts as Nothing.
                ReDim Preserve objWorkList(0 To dvWorkListList.Count - 1) : Dim iLoop As Integer = 0
                For Each drvLiWorkList In dvWorkListList
                    ' The constructor arguments are positional, so any change to the WorkList
                    ' constructor's order must be mirrored here.
                    objWorkList(iLoop) = New beldaVan.Transport.WorkList(CType(drvLiWorkList("IDWorkList"), Integer), CType(drvLiWorkList("WorkFlowID"), Integer), CType(drvLiWorkList("wStep"), Integer), CType(drvLiWorkList("Title"), String), CType(drvLiWorkList("Summary"), String), CType(drvLiWorkList("ToValue"), String), CType(drvLiWorkList("FromValue"), String), CType(drvLiWorkList("Approx"), String), CType(drvLiWorkList("Sort"), Integer), CType(drvLiWorkList("WholeStep"), Boolean), CType(drvLiWorkList("updateRoles"), String), CType(drvLiWorkList("wrkInternal"), Boolean), CType(drvLiWorkList("wrkTabIndex"), Integer), CType(drvLiWorkList("wrkTabID"), Integer), CType(drvLiWorkList("wrkElementsID"), Integer), CType(drvLiWorkList("wrkPortalID"), Integer), CType(drvLiWorkList("wrkURL"), String), CType(drvLiWorkList("AppendVars"), String), CType(drvLiWorkList("Release"), Integer), CType(drvLiWorkList("LastUpdated"), Date), CType(drvLiWorkList("listImage"), String), CType(drvLiWorkList("listIcon"), String), CType(drvLiWorkList("AllowBack"), Integer))
                    iLoop += 1
                Next
                Return objWorkList
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    Public Function AddWorkList(ByVal WorkFlowID As Integer, ByVal wStep As Integer, ByVal Title As String, ByVal Summary As String, ByVal ToValue As String, ByVal FromValue As String, ByVal Approx As String, ByVal Sort As Integer, ByVal WholeStep As Boolean, ByVal updateRoles As String, ByVal wrkInternal As Boolean, ByVal wrkTabIndex As Integer, ByVal wrkTabID As Integer, ByVal wrkElementsID As Integer, ByVal wrkPortalID As Integer, ByVal wrkURL As String, ByVal AppendVars As String, ByVal Release As Integer, ByVal listImage As String, ByVal listIcon As String, ByVal AllowBack As Integer) As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_AddWorkList", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Direction = ParameterDirection.Output
            cmdInsert.Parameters.Add(parameterIDWorkList)

            Dim parameterWorkFlowID As New SqlParameter("@WorkFlowID", SqlDbType.Int, 4)
            parameterWorkFlowID.Value = WorkFlowID
            cmdInsert.Parameters.Add(parameterWorkFlowID)

            Dim parameterwStep As New SqlParameter("@wStep", SqlDbType.Int, 4)
            parameterwStep.Value = wStep
            cmdInsert.Parameters.Add(parameterwStep)

            Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            parameterTitle.Value = Title
            cmdInsert.Parameters.Add(parameterTitle)

            ' Summary and updateRoles are capped at 500 characters, and ToValue, FromValue and
            ' Approx at 50. SqlClient cuts longer values rather than rejecting them.
            Dim parameterSummary As New SqlParameter("@Summary", SqlDbType.NVarChar, 500)
            parameterSummary.Value = Summary
            cmdInsert.Parameters.Add(parameterSummary)

            Dim parameterToValue As New SqlParameter("@ToValue", SqlDbType.NVarChar, 50)
            parameterToValue.Value = ToValue
            cmdInsert.Parameters.Add(parameterToValue)

            Dim parameterFromValue As New SqlParameter("@FromValue", SqlDbType.NVarChar, 50)
            parameterFromValue.Value = FromValue
            cmdInsert.Parameters.Add(parameterFromValue)

            Dim parameterApprox As New SqlParameter("@Approx", SqlDbType.NVarChar, 50)
            parameterApprox.Value = Approx
            cmdInsert.Parameters.Add(parameterApprox)

            Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            parameterSort.Value = Sort
            cmdInsert.Parameters.Add(parameterSort)

            Dim parameterWholeStep As New SqlParameter("@WholeStep", SqlDbType.Bit, 1)
            ' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1 and leaves False as
            ' 0; the Bit parameter gets 0 or 1.
            parameterWholeStep.Value = Math.Abs(CInt(WholeStep))
            cmdInsert.Parameters.Add(parameterWholeStep)

            Dim parameterupdateRoles As New SqlParameter("@updateRoles", SqlDbType.NVarChar, 500)
            parameterupdateRoles.Value = updateRoles
            cmdInsert.Parameters.Add(parameterupdateRoles)

            Dim parameterwrkInternal As New SqlParameter("@wrkInternal", SqlDbType.Bit, 1)
            ' Same conversion as for WholeStep: True becomes -1 through CInt and then 1 through
            ' Math.Abs.
            parameterwrkInternal.Value = Math.Abs(CInt(wrkInternal))
            cmdInsert.Parameters.Add(parameterwrkInternal)

            Dim parameterwrkTabIndex As New SqlParameter("@wrkTabIndex", SqlDbType.Int, 4)
            parameterwrkTabIndex.Value = wrkTabIndex
            cmdInsert.Parameters.Add(parameterwrkTabIndex)

            Dim parameterwrkTabID As New SqlParameter("@wrkTabID", SqlDbType.Int, 4)
            parameterwrkTabID.Value = wrkTabID
            cmdInsert.Parameters.Add(parameterwrkTabID)

            Dim parameterwrkElementsID As New SqlParameter("@wrkElementsID", SqlDbType.Int, 4)
            parameterwrkElementsID.Value = wrkElementsID
            cmdInsert.Parameters.Add(parameterwrkElementsID)

            Dim parameterwrkPortalID As New SqlParameter("@wrkPortalID", SqlDbType.Int, 4)
            parameterwrkPortalID.Value = wrkPortalID
            cmdInsert.Parameters.Add(parameterwrkPortalID)

            ' wrkURL, listImage and listIcon are each capped at 400 characters, and AppendVars at
            ' 150.
            Dim parameterwrkURL As New SqlParameter("@wrkURL", SqlDbType.NVarChar, 400)
            parameterwrkURL.Value = wrkURL
            cmdInsert.Parameters.Add(parameterwrkURL)

            Dim parameterAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            parameterAppendVars.Value = AppendVars
            cmdInsert.Parameters.Add(parameterAppendVars)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is set to today's date with no time part, whatever value the caller's
            ' object holds.
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            Dim parameterlistImage As New SqlParameter("@listImage", SqlDbType.NVarChar, 400)
            parameterlistImage.Value = listImage
            cmdInsert.Parameters.Add(parameterlistImage)

            Dim parameterlistIcon As New SqlParameter("@listIcon", SqlDbType.NVarChar, 400)
            parameterlistIcon.Value = listIcon
            cmdInsert.Parameters.Add(parameterlistIcon)

            Dim parameterAllowBack As New SqlParameter("@AllowBack", SqlDbType.Int, 4)
            parameterAllowBack.Value = AllowBack
            cmdInsert.Parameters.Add(parameterAllowBack)

            'Execute INSERT SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)

            'Return ID of newly created object
            Return CType(parameterIDWorkList.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every WorkList field for the given ID and returns True unless an exception was
    ''' caught. Like the other updates, it sets LastUpdated to today and does not check that a row
    ''' matched.
    ''' </summary>
    Public Function UpdateWorkList(ByVal IDWorkList As Integer, ByVal WorkFlowID As Integer, ByVal wStep As Integer, ByVal Title As String, ByVal Summary As String, ByVal ToValue As String, ByVal FromValue As String, ByVal Approx As String, ByVal Sort As Integer, ByVal WholeStep As Boolean, ByVal updateRoles As String, ByVal wrkInternal As Boolean, ByVal wrkTabIndex As Integer, ByVal wrkTabID As Integer, ByVal wrkElementsID As Integer, ByVal wrkPortalID As Integer, ByVal wrkURL As String, ByVal AppendVars As String, ByVal Release As Integer, ByVal listImage As String, ByVal listIcon As String, ByVal AllowBack As Integer) As Boolean
        Dim bReturn As Boolean = True

        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdInsert As SqlCommand = New SqlCommand("nortatra_UpdateWorkList", objConnection)

            'Set CommandType to StoredProcedure
            cmdInsert.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            ' Here this parameter is an input that selects the row to change; in AddWorkList the
            ' same name is an output.
            parameterIDWorkList.Value = IDWorkList
            cmdInsert.Parameters.Add(parameterIDWorkList)

            Dim parameterWorkFlowID As New SqlParameter("@WorkFlowID", SqlDbType.Int, 4)
            parameterWorkFlowID.Value = WorkFlowID
            cmdInsert.Parameters.Add(parameterWorkFlowID)

            Dim parameterwStep As New SqlParameter("@wStep", SqlDbType.Int, 4)
            parameterwStep.Value = wStep
            cmdInsert.Parameters.Add(parameterwStep)

            Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            parameterTitle.Value = Title
            cmdInsert.Parameters.Add(parameterTitle)

            Dim parameterSummary As New SqlParameter("@Summary", SqlDbType.NVarChar, 500)
            parameterSummary.Value = Summary
            cmdInsert.Parameters.Add(parameterSummary)

            Dim parameterToValue As New SqlParameter("@ToValue", SqlDbType.NVarChar, 50)
            parameterToValue.Value = ToValue
            cmdInsert.Parameters.Add(parameterToValue)

            Dim parameterFromValue As New SqlParameter("@FromValue", SqlDbType.NVarChar, 50)
            parameterFromValue.Value = FromValue
            cmdInsert.Parameters.Add(parameterFromValue)

            Dim parameterApprox As New SqlParameter("@Approx", SqlDbType.NVarChar, 50)
            parameterApprox.Value = Approx
            cmdInsert.Parameters.Add(parameterApprox)

            Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            parameterSort.Value = Sort
            cmdInsert.Parameters.Add(parameterSort)

            Dim parameterWholeStep As New SqlParameter("@WholeStep", SqlDbType.Bit, 1)
            ' Converts Boolean to Bit as in AddWorkList: Math.Abs(CInt(True)) is Math.Abs(-1),
            ' which is 1.
            parameterWholeStep.Value = Math.Abs(CInt(WholeStep))
            cmdInsert.Parameters.Add(parameterWholeStep)

            Dim parameterupdateRoles As New SqlParameter("@updateRoles", SqlDbType.NVarChar, 500)
            parameterupdateRoles.Value = updateRoles
            cmdInsert.Parameters.Add(parameterupdateRoles)

            Dim parameterwrkInternal As New SqlParameter("@wrkInternal", SqlDbType.Bit, 1)
            parameterwrkInternal.Value = Math.Abs(CInt(wrkInternal))
            cmdInsert.Parameters.Add(parameterwrkInternal)

            Dim parameterwrkTabIndex As New SqlParameter("@wrkTabIndex", SqlDbType.Int, 4)
            parameterwrkTabIndex.Value = wrkTabIndex
            cmdInsert.Parameters.Add(parameterwrkTabIndex)

            Dim parameterwrkTabID As New SqlParameter("@wrkTabID", SqlDbType.Int, 4)
            parameterwrkTabID.Value = wrkTabID
            cmdInsert.Parameters.Add(parameterwrkTabID)

            Dim parameterwrkElementsID As New SqlParameter("@wrkElementsID", SqlDbType.Int, 4)
            parameterwrkElementsID.Value = wrkElementsID
            cmdInsert.Parameters.Add(parameterwrkElementsID)

            Dim parameterwrkPortalID As New SqlParameter("@wrkPortalID", SqlDbType.Int, 4)
            parameterwrkPortalID.Value = wrkPortalID
            cmdInsert.Parameters.Add(parameterwrkPortalID)

            ' The string sizes repeat those in AddWorkList, so insert and update cut long values
            ' at the same lengths.
            Dim parameterwrkURL As New SqlParameter("@wrkURL", SqlDbType.NVarChar, 400)
            parameterwrkURL.Value = wrkURL
            cmdInsert.Parameters.Add(parameterwrkURL)

            Dim parameterAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            parameterAppendVars.Value = AppendVars
            cmdInsert.Parameters.Add(parameterAppendVars)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            cmdInsert.Parameters.Add(parameterRelease)

            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Date.Today
            cmdInsert.Parameters.Add(parameterLastUpdated)

            Dim parameterlistImage As New SqlParameter("@listImage", SqlDbType.NVarChar, 400)
            parameterlistImage.Value = listImage
            cmdInsert.Parameters.Add(parameterlistImage)

            Dim parameterlistIcon As New SqlParameter("@listIcon", SqlDbType.NVarChar, 400)
            parameterlistIcon.Value = listIcon
            cmdInsert.Parameters.Add(parameterlistIcon)

            Dim parameterAllowBack As New SqlParameter("@AllowBack", SqlDbType.Int, 4)
            parameterAllowBack.Value = AllowBack
            cmdInsert.Parameters.Add(parameterAllowBack)

            'Execute UPDATE SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdInsert)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            bReturn = False
        End Try

        Return bReturn    'Return Results
    End Function

    Public Function FlipWorkListRelease(ByVal IDWorkList As Integer) As Integer
        Dim intLastUpdated As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_FlipWorkListRelease", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Value = IDWorkList
            cmdUpdate.Parameters.Add(parameterIDWorkList)

            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterRelease)

            'Execute UPDATE SProc
            objConnection.Open()
            ' The output is read only after this call; before execution the parameter holds
            ' nothing from the procedure.
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return new Release value to calling code
            intLastUpdated = CType(parameterRelease.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intLastUpdated = 0
        End Try
        Return intLastUpdated    'Return Results
    End Function
    Public Function CopyWorkList(ByVal IDWorkList As Integer) As Integer
        Dim intNewID As Integer
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdUpdate As SqlCommand = New SqlCommand("nortatra_CopyWorkList", objConnection)

            'Set CommandType to StoredProcedure
            cmdUpdate.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Value = IDWorkList
            cmdUpdate.Parameters.Add(parameterIDWorkList)

            Dim parameterNewIDWorkList As New SqlParameter("@New_IDWorkList", SqlDbType.Int, 4)
            parameterNewIDWorkList.Direction = ParameterDirection.Output
            cmdUpdate.Parameters.Add(parameterNewIDWorkList)

            'Execute COPY SProc
            objConnection.Open()
            ExecuteNonQueryAndClose(cmdUpdate)

            'Return ID of the copy to calling code
            intNewID = CType(parameterNewIDWorkList.Value, Integer)
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewID = 0
        End Try
        Return intNewID    'Return Results
    End Function

    ''' <summary>
    ''' Returns an open reader over every WorkList row. The caller must close it, because this
    ''' method never closes the connection it opened, and must handle a Nothing result after a
    ''' caught failure.
    ''' </summary>
    Public Function GetWorkListSR() As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetWorkList", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Loads all WorkList rows into a DataSet that GetWorkListOBJ converts. On failure the result
    ''' holds only an empty table named blank, which GetWorkListOBJ turns into Nothing.
    ''' </summary>
    Public Function GetWorkListDS() As DataSet
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim daGet As SqlDataAdapter = New SqlDataAdapter("nortatra_GetWorkList", objConnection)

            'Set CommandType to StoredProcedure
            daGet.SelectCommand.CommandType = CommandType.StoredProcedure

            'Execute SqlDataAdapter and save results
            Dim dsGet As DataSet = New DataSet
            ' Fill handles opening and closing, because the connection starts closed.
            daGet.Fill(dsGet)

            'close the database connection
            objConnection.Close()


            'Return Results
            Return dsGet
        Catch ex As Exception
            If MyBase.ThrowErrors Then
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
    ''' Returns the open reader from the single-WorkList procedure without reading it. The caller
    ''' calls Read once for the row and then closes the reader.
    ''' </summary>
    Public Function GetSingleWorkList(ByVal IDWorkList As Integer) As SqlDataReader
        Try
            'Get Database connection
            Dim objConnection As New SqlConnection(MyBase.ConnectionString)

            'Create command to execute stored procedure
            Dim cmdGet As SqlCommand = New SqlCommand("nortatra_GetSingleWorkList", objConnection)
            cmdGet.CommandType = CommandType.StoredProcedure

            'Add Parameters to SPROC
            Dim parameterIDWorkList As New SqlParameter("@IDWorkList", SqlDbType.Int, 4)
            parameterIDWorkList.Value = IDWorkList
            cmdGet.Parameters.Add(parameterIDWorkList)

            'Execute reader
            objConnection.Open()
            Dim dr As SqlDataReader = ExecuteReaderOrClose(cmdGet)

            'Return Results
            Return dr
        Catch ex As Exception
            If MyBase.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
End Class
End Namespace
